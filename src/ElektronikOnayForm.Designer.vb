Imports Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElektronikOnayForm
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblBilgi = New Krypton.Toolkit.KryptonLabel()
        Me.txtTelefon = New Krypton.Toolkit.KryptonTextBox()
        Me.btnSmsGonder = New Krypton.Toolkit.KryptonButton()
        Me.lblKod = New Krypton.Toolkit.KryptonLabel()
        Me.txtKod = New Krypton.Toolkit.KryptonTextBox()
        Me.lblKodCerceve = New Krypton.Toolkit.KryptonLabel()
        Me.txtKodCerceve = New Krypton.Toolkit.KryptonTextBox()
        Me.btnOnayla = New Krypton.Toolkit.KryptonButton()
        Me.lblSayac = New Krypton.Toolkit.KryptonLabel()
        Me.lblSozlesmeDetay = New Krypton.Toolkit.KryptonLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblSozlesmeDetay
        '
        Me.lblSozlesmeDetay.Location = New System.Drawing.Point(20, 10)
        Me.lblSozlesmeDetay.Name = "lblSozlesmeDetay"
        Me.lblSozlesmeDetay.Size = New System.Drawing.Size(360, 80)
        Me.lblSozlesmeDetay.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSozlesmeDetay.Values.Text = "Sözleşme Bilgileri Yükleniyor..."
        '
        'lblBilgi
        '
        Me.lblBilgi.Location = New System.Drawing.Point(20, 100)
        Me.lblBilgi.Name = "lblBilgi"
        Me.lblBilgi.Size = New System.Drawing.Size(120, 20)
        Me.lblBilgi.Values.Text = "Müşteri Telefonu:"
        '
        'txtTelefon
        '
        Me.txtTelefon.Location = New System.Drawing.Point(20, 125)
        Me.txtTelefon.Name = "txtTelefon"
        Me.txtTelefon.Size = New System.Drawing.Size(210, 27)
        '
        'btnSmsGonder
        '
        Me.btnSmsGonder.Location = New System.Drawing.Point(245, 123)
        Me.btnSmsGonder.Name = "btnSmsGonder"
        Me.btnSmsGonder.Size = New System.Drawing.Size(135, 30)
        Me.btnSmsGonder.Values.Text = "SMS Gönder"
        '
        'lblKod
        '
        Me.lblKod.Location = New System.Drawing.Point(20, 175)
        Me.lblKod.Name = "lblKod"
        Me.lblKod.Size = New System.Drawing.Size(165, 20)
        Me.lblKod.Values.Text = "1. Kira Sözleşmesi Kodu:"
        '
        'txtKod
        '
        Me.txtKod.Location = New System.Drawing.Point(20, 198)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.Size = New System.Drawing.Size(165, 35)
        Me.txtKod.StateCommon.Content.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold)
        Me.txtKod.MaxLength = 6
        Me.txtKod.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblKodCerceve
        '
        Me.lblKodCerceve.Location = New System.Drawing.Point(205, 175)
        Me.lblKodCerceve.Name = "lblKodCerceve"
        Me.lblKodCerceve.Size = New System.Drawing.Size(175, 20)
        Me.lblKodCerceve.Values.Text = "2. Çerçeve Sözleşmesi Kodu:"
        '
        'txtKodCerceve
        '
        Me.txtKodCerceve.Location = New System.Drawing.Point(205, 198)
        Me.txtKodCerceve.Name = "txtKodCerceve"
        Me.txtKodCerceve.Size = New System.Drawing.Size(175, 35)
        Me.txtKodCerceve.StateCommon.Content.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold)
        Me.txtKodCerceve.MaxLength = 6
        Me.txtKodCerceve.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnOnayla
        '
        Me.btnOnayla.Location = New System.Drawing.Point(20, 248)
        Me.btnOnayla.Name = "btnOnayla"
        Me.btnOnayla.Size = New System.Drawing.Size(360, 38)
        Me.btnOnayla.StateCommon.Back.Color1 = System.Drawing.Color.Green
        Me.btnOnayla.StateCommon.Back.Color2 = System.Drawing.Color.DarkGreen
        Me.btnOnayla.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnOnayla.Values.Text = "Sözleşmeleri Onayla"
        Me.btnOnayla.Enabled = False
        '
        'lblSayac
        '
        Me.lblSayac.Location = New System.Drawing.Point(20, 295)
        Me.lblSayac.Name = "lblSayac"
        Me.lblSayac.Size = New System.Drawing.Size(360, 22)
        Me.lblSayac.StateCommon.ShortText.Color1 = System.Drawing.Color.Red
        Me.lblSayac.Values.Text = ""
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'ElektronikOnayForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 340)
        Me.Controls.Add(Me.lblSozlesmeDetay)
        Me.Controls.Add(Me.lblSayac)
        Me.Controls.Add(Me.btnOnayla)
        Me.Controls.Add(Me.txtKodCerceve)
        Me.Controls.Add(Me.lblKodCerceve)
        Me.Controls.Add(Me.txtKod)
        Me.Controls.Add(Me.lblKod)
        Me.Controls.Add(Me.btnSmsGonder)
        Me.Controls.Add(Me.txtTelefon)
        Me.Controls.Add(Me.lblBilgi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ElektronikOnayForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Elektronik Sözleşme Onayı (OTP)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblBilgi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTelefon As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSmsGonder As Krypton.Toolkit.KryptonButton
    Friend WithEvents lblKod As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKod As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblKodCerceve As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKodCerceve As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnOnayla As Krypton.Toolkit.KryptonButton
    Friend WithEvents lblSayac As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSozlesmeDetay As Krypton.Toolkit.KryptonLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
