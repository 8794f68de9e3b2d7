<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OzetPaneliForm
    Inherits Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.pnlBos = New Krypton.Toolkit.KryptonPanel()
        Me.lblBosBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.lblBosArac = New Krypton.Toolkit.KryptonLabel()
        Me.pnlDolu = New Krypton.Toolkit.KryptonPanel()
        Me.lblDoluBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.lblDoluArac = New Krypton.Toolkit.KryptonLabel()
        Me.pnlSozlesme = New Krypton.Toolkit.KryptonPanel()
        Me.lblSozlesmeBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.lblSozlesme = New Krypton.Toolkit.KryptonLabel()
        Me.pnlSms = New Krypton.Toolkit.KryptonPanel()
        Me.lblSmsBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.lblSms = New Krypton.Toolkit.KryptonLabel()
        Me.btnYenile = New Krypton.Toolkit.KryptonButton()
        Me.SuspendLayout()
        '
        'pnlBos
        '
        Me.pnlBos.Location = New System.Drawing.Point(30, 30)
        Me.pnlBos.Size = New System.Drawing.Size(200, 120)
        Me.pnlBos.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.pnlBos.Controls.Add(Me.lblBosBaslik)
        Me.pnlBos.Controls.Add(Me.lblBosArac)
        '
        'lblBosBaslik
        '
        Me.lblBosBaslik.Location = New System.Drawing.Point(10, 10)
        Me.lblBosBaslik.Values.Text = "BOŞTAKİ ARAÇLAR"
        Me.lblBosBaslik.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblBosBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        '
        'lblBosArac
        '
        Me.lblBosArac.Location = New System.Drawing.Point(10, 40)
        Me.lblBosArac.Values.Text = "0"
        Me.lblBosArac.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblBosArac.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 36.0!, System.Drawing.FontStyle.Bold)
        '
        'pnlDolu
        '
        Me.pnlDolu.Location = New System.Drawing.Point(250, 30)
        Me.pnlDolu.Size = New System.Drawing.Size(200, 120)
        Me.pnlDolu.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.pnlDolu.Controls.Add(Me.lblDoluBaslik)
        Me.pnlDolu.Controls.Add(Me.lblDoluArac)
        '
        'lblDoluBaslik
        '
        Me.lblDoluBaslik.Location = New System.Drawing.Point(10, 10)
        Me.lblDoluBaslik.Values.Text = "KİRADAKİ ARAÇLAR"
        Me.lblDoluBaslik.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblDoluBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        '
        'lblDoluArac
        '
        Me.lblDoluArac.Location = New System.Drawing.Point(10, 40)
        Me.lblDoluArac.Values.Text = "0"
        Me.lblDoluArac.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblDoluArac.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 36.0!, System.Drawing.FontStyle.Bold)
        '
        'pnlSozlesme
        '
        Me.pnlSozlesme.Location = New System.Drawing.Point(30, 170)
        Me.pnlSozlesme.Size = New System.Drawing.Size(200, 120)
        Me.pnlSozlesme.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.pnlSozlesme.Controls.Add(Me.lblSozlesmeBaslik)
        Me.pnlSozlesme.Controls.Add(Me.lblSozlesme)
        '
        'lblSozlesmeBaslik
        '
        Me.lblSozlesmeBaslik.Location = New System.Drawing.Point(10, 10)
        Me.lblSozlesmeBaslik.Values.Text = "AKTİF SÖZLEŞMELER"
        Me.lblSozlesmeBaslik.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblSozlesmeBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        '
        'lblSozlesme
        '
        Me.lblSozlesme.Location = New System.Drawing.Point(10, 40)
        Me.lblSozlesme.Values.Text = "0"
        Me.lblSozlesme.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblSozlesme.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 36.0!, System.Drawing.FontStyle.Bold)
        '
        'pnlSms
        '
        Me.pnlSms.Location = New System.Drawing.Point(250, 170)
        Me.pnlSms.Size = New System.Drawing.Size(200, 120)
        Me.pnlSms.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(155, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.pnlSms.Controls.Add(Me.lblSmsBaslik)
        Me.pnlSms.Controls.Add(Me.lblSms)
        '
        'lblSmsBaslik
        '
        Me.lblSmsBaslik.Location = New System.Drawing.Point(10, 10)
        Me.lblSmsBaslik.Values.Text = "KALAN SMS HAKKI"
        Me.lblSmsBaslik.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblSmsBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        '
        'lblSms
        '
        Me.lblSms.Location = New System.Drawing.Point(10, 40)
        Me.lblSms.Values.Text = "-"
        Me.lblSms.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblSms.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold)
        '
        'btnYenile
        '
        Me.btnYenile.Location = New System.Drawing.Point(30, 310)
        Me.btnYenile.Size = New System.Drawing.Size(420, 40)
        Me.btnYenile.Values.Text = "Verileri Yenile"
        Me.btnYenile.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        '
        'OzetPaneliForm
        '
        Me.ClientSize = New System.Drawing.Size(500, 400)
        Me.Controls.Add(Me.pnlBos)
        Me.Controls.Add(Me.pnlDolu)
        Me.Controls.Add(Me.pnlSozlesme)
        Me.Controls.Add(Me.pnlSms)
        Me.Controls.Add(Me.btnYenile)
        Me.Text = "Özet Paneli"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBos As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblBosBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBosArac As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlDolu As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblDoluBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDoluArac As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlSozlesme As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblSozlesmeBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSozlesme As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlSms As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblSmsBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSms As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnYenile As Krypton.Toolkit.KryptonButton
End Class
