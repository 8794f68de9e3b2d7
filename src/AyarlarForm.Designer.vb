<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AyarlarForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlHeader = New Krypton.Toolkit.KryptonPanel()
        Me.lblHeader = New Krypton.Toolkit.KryptonLabel()
        Me.gbFirma = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblFirmaAdi = New Krypton.Toolkit.KryptonLabel()
        Me.txtFirmaAdi = New Krypton.Toolkit.KryptonTextBox()
        Me.lblTelefon = New Krypton.Toolkit.KryptonLabel()
        Me.txtTelefon = New Krypton.Toolkit.KryptonTextBox()
        Me.lblEmail = New Krypton.Toolkit.KryptonLabel()
        Me.txtEmail = New Krypton.Toolkit.KryptonTextBox()
        Me.gbSms = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblUsercode = New Krypton.Toolkit.KryptonLabel()
        Me.txtUsercode = New Krypton.Toolkit.KryptonTextBox()
        Me.lblPassword = New Krypton.Toolkit.KryptonLabel()
        Me.txtPassword = New Krypton.Toolkit.KryptonTextBox()
        Me.lblTitle = New Krypton.Toolkit.KryptonLabel()
        Me.txtTitle = New Krypton.Toolkit.KryptonTextBox()
        Me.gbKabis = New Krypton.Toolkit.KryptonGroupBox()
        Me.chkKabisAktif = New Krypton.Toolkit.KryptonCheckBox()
        Me.lblKabisKullanici = New Krypton.Toolkit.KryptonLabel()
        Me.txtKabisKullanici = New Krypton.Toolkit.KryptonTextBox()
        Me.lblKabisSifre = New Krypton.Toolkit.KryptonLabel()
        Me.txtKabisSifre = New Krypton.Toolkit.KryptonTextBox()
        Me.lblKabisSirketKodu = New Krypton.Toolkit.KryptonLabel()
        Me.txtKabisSirketKodu = New Krypton.Toolkit.KryptonTextBox()
        Me.lblKabisWsUrl = New Krypton.Toolkit.KryptonLabel()
        Me.txtKabisWsUrl = New Krypton.Toolkit.KryptonTextBox()
        Me.btnKabisTest = New Krypton.Toolkit.KryptonButton()
        Me.btnKabisPortalAc = New Krypton.Toolkit.KryptonButton()
        Me.btnFirmaKaydet = New Krypton.Toolkit.KryptonButton()
        Me.btnKullaniciYonetim = New Krypton.Toolkit.KryptonButton()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.gbFirma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbFirma.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFirma.Panel.SuspendLayout()
        CType(Me.gbSms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSms.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSms.Panel.SuspendLayout()
        CType(Me.gbKabis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbKabis.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbKabis.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Height = 55
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(950, 55)
        Me.pnlHeader.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.pnlHeader.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(58, Byte), Integer))
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(20, 14)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblHeader.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Values.Text = "FİRMA VE SMS ENTEGRASYON AYARLARI"
        '
        'gbFirma
        '
        Me.gbFirma.Location = New System.Drawing.Point(30, 75)
        Me.gbFirma.Name = "gbFirma"
        Me.gbFirma.Size = New System.Drawing.Size(430, 430)
        Me.gbFirma.Values.Heading = "Kiralayan Firma ve Sözleşme Bilgileri"
        '
        'lblFirmaAdi
        '
        Me.lblFirmaAdi.Location = New System.Drawing.Point(15, 10)
        Me.lblFirmaAdi.Values.Text = "Firma Ünvanı (Sözleşmedeki Kiralayan):"
        Me.lblFirmaAdi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'txtFirmaAdi
        '
        Me.txtFirmaAdi.Location = New System.Drawing.Point(15, 32)
        Me.txtFirmaAdi.Size = New System.Drawing.Size(390, 27)
        Me.txtFirmaAdi.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblYetkili
        '
        Me.lblYetkili = New Krypton.Toolkit.KryptonLabel()
        Me.lblYetkili.Location = New System.Drawing.Point(15, 65)
        Me.lblYetkili.Values.Text = "Firma Yetkilisi (Ad Soyad):"
        Me.lblYetkili.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'txtYetkili
        '
        Me.txtYetkili = New Krypton.Toolkit.KryptonTextBox()
        Me.txtYetkili.Location = New System.Drawing.Point(15, 87)
        Me.txtYetkili.Size = New System.Drawing.Size(390, 27)
        '
        'lblVergiDairesi
        '
        Me.lblVergiDairesi = New Krypton.Toolkit.KryptonLabel()
        Me.lblVergiDairesi.Location = New System.Drawing.Point(15, 120)
        Me.lblVergiDairesi.Values.Text = "Vergi Dairesi:"
        Me.lblVergiDairesi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'txtVergiDairesi
        '
        Me.txtVergiDairesi = New Krypton.Toolkit.KryptonTextBox()
        Me.txtVergiDairesi.Location = New System.Drawing.Point(15, 142)
        Me.txtVergiDairesi.Size = New System.Drawing.Size(190, 27)
        '
        'lblVergiNo
        '
        Me.lblVergiNo = New Krypton.Toolkit.KryptonLabel()
        Me.lblVergiNo.Location = New System.Drawing.Point(215, 120)
        Me.lblVergiNo.Values.Text = "Vergi / TC No:"
        Me.lblVergiNo.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'txtVergiNo
        '
        Me.txtVergiNo = New Krypton.Toolkit.KryptonTextBox()
        Me.txtVergiNo.Location = New System.Drawing.Point(215, 142)
        Me.txtVergiNo.Size = New System.Drawing.Size(190, 27)
        '
        'lblAdres
        '
        Me.lblAdres = New Krypton.Toolkit.KryptonLabel()
        Me.lblAdres.Location = New System.Drawing.Point(15, 175)
        Me.lblAdres.Values.Text = "Firma Tebligat Adresi:"
        Me.lblAdres.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'txtAdres
        '
        Me.txtAdres = New Krypton.Toolkit.KryptonTextBox()
        Me.txtAdres.Location = New System.Drawing.Point(15, 197)
        Me.txtAdres.Multiline = True
        Me.txtAdres.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAdres.Size = New System.Drawing.Size(390, 55)
        '
        'lblTelefon
        '
        Me.lblTelefon.Location = New System.Drawing.Point(15, 260)
        Me.lblTelefon.Values.Text = "İletişim Telefonu:"
        Me.lblTelefon.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'txtTelefon
        '
        Me.txtTelefon.Location = New System.Drawing.Point(15, 282)
        Me.txtTelefon.Size = New System.Drawing.Size(390, 27)
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(15, 315)
        Me.lblEmail.Values.Text = "E-Posta Adresi:"
        Me.lblEmail.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(15, 337)
        Me.txtEmail.Size = New System.Drawing.Size(390, 27)
        '
        'gbFirma
        '
        Me.gbFirma.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblFirmaAdi, Me.txtFirmaAdi, Me.lblYetkili, Me.txtYetkili, Me.lblVergiDairesi, Me.txtVergiDairesi, Me.lblVergiNo, Me.txtVergiNo, Me.lblAdres, Me.txtAdres, Me.lblTelefon, Me.txtTelefon, Me.lblEmail, Me.txtEmail})
        '
        'gbSms
        '
        Me.gbSms.Location = New System.Drawing.Point(480, 75)
        Me.gbSms.Name = "gbSms"
        Me.gbSms.Size = New System.Drawing.Size(440, 230)
        Me.gbSms.Values.Heading = "NetGSM SMS Entegrasyonu"
        '
        'lblUsercode
        '
        Me.lblUsercode.Location = New System.Drawing.Point(15, 8)
        Me.lblUsercode.Values.Text = "NetGSM Kullanıcı Kodu (UserCode):"
        Me.lblUsercode.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtUsercode
        '
        Me.txtUsercode.Location = New System.Drawing.Point(15, 28)
        Me.txtUsercode.Size = New System.Drawing.Size(390, 27)
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(15, 58)
        Me.lblPassword.Values.Text = "NetGSM Şifre (Password):"
        Me.lblPassword.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(15, 78)
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(390, 27)
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(15, 108)
        Me.lblTitle.Values.Text = "NetGSM Mesaj Başlığı (Header):"
        Me.lblTitle.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(15, 128)
        Me.txtTitle.Size = New System.Drawing.Size(390, 27)
        '
        'gbSms
        '
        Me.gbSms.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUsercode, Me.txtUsercode, Me.lblPassword, Me.txtPassword, Me.lblTitle, Me.txtTitle})
        '
        'gbKabis
        '
        Me.gbKabis.Location = New System.Drawing.Point(480, 275)
        Me.gbKabis.Name = "gbKabis"
        Me.gbKabis.Size = New System.Drawing.Size(440, 230)
        Me.gbKabis.Values.Heading = "KABİS (EGM Kiralık Araç Bildirim Sistemi) Ayarları"
        '
        'chkKabisAktif
        '
        Me.chkKabisAktif.Location = New System.Drawing.Point(15, 5)
        Me.chkKabisAktif.Values.Text = "KABİS Entegrasyonu Aktif (Sözleşmede Bildir)"
        Me.chkKabisAktif.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblKabisKullanici
        '
        Me.lblKabisKullanici.Location = New System.Drawing.Point(15, 30)
        Me.lblKabisKullanici.Values.Text = "KABİS Kullanıcı Adı:"
        Me.lblKabisKullanici.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtKabisKullanici
        '
        Me.txtKabisKullanici.Location = New System.Drawing.Point(15, 50)
        Me.txtKabisKullanici.Size = New System.Drawing.Size(190, 27)
        '
        'lblKabisSifre
        '
        Me.lblKabisSifre.Location = New System.Drawing.Point(215, 30)
        Me.lblKabisSifre.Values.Text = "KABİS Şifre:"
        Me.lblKabisSifre.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtKabisSifre
        '
        Me.txtKabisSifre.Location = New System.Drawing.Point(215, 50)
        Me.txtKabisSifre.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtKabisSifre.Size = New System.Drawing.Size(190, 27)
        '
        'lblKabisSirketKodu
        '
        Me.lblKabisSirketKodu.Location = New System.Drawing.Point(15, 80)
        Me.lblKabisSirketKodu.Values.Text = "KABİS Şirket / Kurum Kodu:"
        Me.lblKabisSirketKodu.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtKabisSirketKodu
        '
        Me.txtKabisSirketKodu.Location = New System.Drawing.Point(15, 100)
        Me.txtKabisSirketKodu.Size = New System.Drawing.Size(390, 27)
        '
        'lblKabisWsUrl
        '
        Me.lblKabisWsUrl.Location = New System.Drawing.Point(15, 130)
        Me.lblKabisWsUrl.Values.Text = "KABİS Web Servis Adresi (URL):"
        Me.lblKabisWsUrl.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtKabisWsUrl
        '
        Me.txtKabisWsUrl.Location = New System.Drawing.Point(15, 150)
        Me.txtKabisWsUrl.Size = New System.Drawing.Size(390, 27)
        Me.txtKabisWsUrl.Text = "https://arackiralama.egm.gov.tr"
        '
        'btnKabisTest
        '
        Me.btnKabisTest.Location = New System.Drawing.Point(15, 184)
        Me.btnKabisTest.Name = "btnKabisTest"
        Me.btnKabisTest.Size = New System.Drawing.Size(190, 32)
        Me.btnKabisTest.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnKabisTest.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnKabisTest.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKabisTest.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        Me.btnKabisTest.Values.Text = "KABİS Bağlantı Testi"
        '
        'btnKabisPortalAc
        '
        Me.btnKabisPortalAc.Location = New System.Drawing.Point(215, 184)
        Me.btnKabisPortalAc.Name = "btnKabisPortalAc"
        Me.btnKabisPortalAc.Size = New System.Drawing.Size(190, 32)
        Me.btnKabisPortalAc.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.btnKabisPortalAc.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.btnKabisPortalAc.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKabisPortalAc.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        Me.btnKabisPortalAc.Values.Text = "KABİS Portalı (EGM)"
        '
        'gbKabis
        '
        Me.gbKabis.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkKabisAktif, Me.lblKabisKullanici, Me.txtKabisKullanici, Me.lblKabisSifre, Me.txtKabisSifre, Me.lblKabisSirketKodu, Me.txtKabisSirketKodu, Me.lblKabisWsUrl, Me.txtKabisWsUrl, Me.btnKabisTest, Me.btnKabisPortalAc})
        '
        'btnFirmaKaydet
        '
        Me.btnFirmaKaydet.Location = New System.Drawing.Point(30, 525)
        Me.btnFirmaKaydet.Name = "btnFirmaKaydet"
        Me.btnFirmaKaydet.Size = New System.Drawing.Size(260, 48)
        Me.btnFirmaKaydet.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnFirmaKaydet.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.btnFirmaKaydet.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnFirmaKaydet.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnFirmaKaydet.Values.Text = "Ayarları Kaydet"
        '
        'btnKullaniciYonetim
        '
        Me.btnKullaniciYonetim = New Krypton.Toolkit.KryptonButton()
        Me.btnKullaniciYonetim.Location = New System.Drawing.Point(310, 525)
        Me.btnKullaniciYonetim.Name = "btnKullaniciYonetim"
        Me.btnKullaniciYonetim.Size = New System.Drawing.Size(280, 48)
        Me.btnKullaniciYonetim.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnKullaniciYonetim.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnKullaniciYonetim.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKullaniciYonetim.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnKullaniciYonetim.Values.Text = "👤 Kullanıcı ve Şifre Yönetimi"
        '
        'AyarlarForm
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(950, 600)
        Me.Controls.Add(Me.btnKullaniciYonetim)
        Me.Controls.Add(Me.btnFirmaKaydet)
        Me.Controls.Add(Me.gbKabis)
        Me.Controls.Add(Me.gbSms)
        Me.Controls.Add(Me.gbFirma)
        Me.Controls.Add(Me.pnlHeader)
        Me.Name = "AyarlarForm"
        Me.Text = "LanrinorDijital Otomasyon - Firma ve Sistem Ayarları"
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.gbFirma.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFirma.Panel.ResumeLayout(False)
        Me.gbFirma.Panel.PerformLayout()
        CType(Me.gbFirma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSms.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSms.Panel.ResumeLayout(False)
        Me.gbSms.Panel.PerformLayout()
        CType(Me.gbSms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbKabis.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbKabis.Panel.ResumeLayout(False)
        Me.gbKabis.Panel.PerformLayout()
        CType(Me.gbKabis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblHeader As Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbFirma As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblFirmaAdi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFirmaAdi As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblYetkili As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtYetkili As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblVergiDairesi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVergiDairesi As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblVergiNo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVergiNo As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAdres As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAdres As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTelefon As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTelefon As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblEmail As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtEmail As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbSms As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblUsercode As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtUsercode As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblPassword As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPassword As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTitle As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTitle As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbKabis As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents chkKabisAktif As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblKabisKullanici As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKabisKullanici As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblKabisSifre As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKabisSifre As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblKabisSirketKodu As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKabisSirketKodu As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblKabisWsUrl As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKabisWsUrl As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnFirmaKaydet As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKullaniciYonetim As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKabisTest As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKabisPortalAc As Krypton.Toolkit.KryptonButton
End Class
