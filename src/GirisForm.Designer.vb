<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GirisForm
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
        Me.pnlHeader = New Krypton.Toolkit.KryptonPanel()
        Me.lblLogo = New Krypton.Toolkit.KryptonLabel()
        Me.lblAltBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.gbGiris = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblKullanici = New Krypton.Toolkit.KryptonLabel()
        Me.txtKullanici = New Krypton.Toolkit.KryptonTextBox()
        Me.lblSifre = New Krypton.Toolkit.KryptonLabel()
        Me.txtSifre = New Krypton.Toolkit.KryptonTextBox()
        Me.pnlDemoInfo = New Krypton.Toolkit.KryptonPanel()
        Me.lblDemoInfo = New Krypton.Toolkit.KryptonLabel()
        Me.btnGiris = New Krypton.Toolkit.KryptonButton()
        Me.btnCikis = New Krypton.Toolkit.KryptonButton()
        Me.btnSifreIslem = New Krypton.Toolkit.KryptonButton()
        Me.lblTelif = New Krypton.Toolkit.KryptonLabel()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.gbGiris, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGiris.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGiris.Panel.SuspendLayout()
        CType(Me.pnlDemoInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDemoInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblLogo)
        Me.pnlHeader.Controls.Add(Me.lblAltBaslik)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Height = 85
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(460, 85)
        Me.pnlHeader.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.pnlHeader.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        '
        'lblLogo
        '
        Me.lblLogo.Location = New System.Drawing.Point(20, 15)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblLogo.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblLogo.Values.Text = "LORLERIO DİJİTAL"
        '
        'lblAltBaslik
        '
        Me.lblAltBaslik.Location = New System.Drawing.Point(22, 50)
        Me.lblAltBaslik.Name = "lblAltBaslik"
        Me.lblAltBaslik.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblAltBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblAltBaslik.Values.Text = "Filo Kiralama ve Otomasyon Sistemi"
        '
        'gbGiris
        '
        Me.gbGiris.Location = New System.Drawing.Point(30, 105)
        Me.gbGiris.Name = "gbGiris"
        Me.gbGiris.Size = New System.Drawing.Size(400, 180)
        Me.gbGiris.Values.Heading = "Kullanıcı Girişi"
        '
        'lblKullanici
        '
        Me.lblKullanici.Location = New System.Drawing.Point(20, 20)
        Me.lblKullanici.Name = "lblKullanici"
        Me.lblKullanici.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblKullanici.Values.Text = "Kullanıcı Adı:"
        '
        'txtKullanici
        '
        Me.txtKullanici.Location = New System.Drawing.Point(140, 18)
        Me.txtKullanici.Name = "txtKullanici"
        Me.txtKullanici.Size = New System.Drawing.Size(225, 27)
        Me.txtKullanici.StateCommon.Content.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtKullanici.Text = "admin"
        '
        'lblSifre
        '
        Me.lblSifre.Location = New System.Drawing.Point(20, 65)
        Me.lblSifre.Name = "lblSifre"
        Me.lblSifre.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSifre.Values.Text = "Şifre:"
        '
        'txtSifre
        '
        Me.txtSifre.Location = New System.Drawing.Point(140, 63)
        Me.txtSifre.Name = "txtSifre"
        Me.txtSifre.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtSifre.Size = New System.Drawing.Size(225, 27)
        Me.txtSifre.StateCommon.Content.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtSifre.Text = "1234"
        '
        'pnlDemoInfo
        '
        Me.pnlDemoInfo.Controls.Add(Me.lblDemoInfo)
        Me.pnlDemoInfo.Location = New System.Drawing.Point(20, 110)
        Me.pnlDemoInfo.Name = "pnlDemoInfo"
        Me.pnlDemoInfo.Size = New System.Drawing.Size(345, 32)
        Me.pnlDemoInfo.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.pnlDemoInfo.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(238, Byte), Integer))
        '
        'lblDemoInfo
        '
        Me.lblDemoInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDemoInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblDemoInfo.Name = "lblDemoInfo"
        Me.lblDemoInfo.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.lblDemoInfo.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblDemoInfo.Values.Text = "Varsayılan Giriş: admin / 1234  (Tamamen Ücretsiz)"
        '
        'gbGiris.Panel controls
        '
        Me.gbGiris.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblKullanici, Me.txtKullanici, Me.lblSifre, Me.txtSifre, Me.pnlDemoInfo})
        '
        'btnGiris
        '
        Me.btnGiris.Location = New System.Drawing.Point(30, 305)
        Me.btnGiris.Name = "btnGiris"
        Me.btnGiris.Size = New System.Drawing.Size(240, 44)
        Me.btnGiris.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnGiris.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.btnGiris.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnGiris.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnGiris.Values.Text = "GİRİŞ YAP"
        '
        'btnCikis
        '
        Me.btnCikis.Location = New System.Drawing.Point(285, 305)
        Me.btnCikis.Name = "btnCikis"
        Me.btnCikis.Size = New System.Drawing.Size(145, 44)
        Me.btnCikis.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnCikis.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.btnCikis.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnCikis.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCikis.Values.Text = "Çıkış"
        '
        'btnSifreIslem
        '
        Me.btnSifreIslem.Location = New System.Drawing.Point(30, 360)
        Me.btnSifreIslem.Name = "btnSifreIslem"
        Me.btnSifreIslem.Size = New System.Drawing.Size(400, 34)
        Me.btnSifreIslem.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnSifreIslem.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.btnSifreIslem.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.btnSifreIslem.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSifreIslem.Values.Text = "⚙" & Global.Microsoft.VisualBasic.ChrW(&HFE0F) & " Kullanıcı Adı veya Şifre Değiştir / Kullanıcı Ekle"
        '
        'lblTelif
        '
        Me.lblTelif.Location = New System.Drawing.Point(30, 405)
        Me.lblTelif.Name = "lblTelif"
        Me.lblTelif.Size = New System.Drawing.Size(400, 20)
        Me.lblTelif.StateCommon.ShortText.Color1 = System.Drawing.Color.Gray
        Me.lblTelif.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblTelif.Values.Text = "© 2026 Lanrinor Dijital - destek@ornekfirma.example"
        '
        'GirisForm
        '
        Me.AcceptButton = Me.btnGiris
        Me.CancelButton = Me.btnCikis
        Me.ClientSize = New System.Drawing.Size(460, 435)
        Me.Controls.Add(Me.lblTelif)
        Me.Controls.Add(Me.btnSifreIslem)
        Me.Controls.Add(Me.btnCikis)
        Me.Controls.Add(Me.btnGiris)
        Me.Controls.Add(Me.gbGiris)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GirisForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanrinorDijital Otomasyon - Giriş"
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.gbGiris.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGiris.Panel.ResumeLayout(False)
        Me.gbGiris.Panel.PerformLayout()
        CType(Me.gbGiris, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGiris.ResumeLayout(False)
        CType(Me.pnlDemoInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDemoInfo.ResumeLayout(False)
        Me.pnlDemoInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlHeader As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblLogo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAltBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbGiris As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblKullanici As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKullanici As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSifre As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSifre As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents pnlDemoInfo As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblDemoInfo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnGiris As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCikis As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSifreIslem As Krypton.Toolkit.KryptonButton
    Friend WithEvents lblTelif As Krypton.Toolkit.KryptonLabel
End Class
