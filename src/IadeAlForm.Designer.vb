<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IadeAlForm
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
        Me.lblHeader = New Krypton.Toolkit.KryptonLabel()
        Me.gbBilgi = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblMusteri = New Krypton.Toolkit.KryptonLabel()
        Me.lblMusteriVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblArac = New Krypton.Toolkit.KryptonLabel()
        Me.lblAracVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblTarihler = New Krypton.Toolkit.KryptonLabel()
        Me.lblTarihlerVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblTeslimKm = New Krypton.Toolkit.KryptonLabel()
        Me.lblTeslimKmVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblKmLimit = New Krypton.Toolkit.KryptonLabel()
        Me.lblKmLimitVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblAsimBirim = New Krypton.Toolkit.KryptonLabel()
        Me.lblAsimBirimVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblTeslimYakit = New Krypton.Toolkit.KryptonLabel()
        Me.lblTeslimYakitVal = New Krypton.Toolkit.KryptonLabel()
        Me.gbGiris = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblDonusTarihi = New Krypton.Toolkit.KryptonLabel()
        Me.dtDonus = New Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblDonusKm = New Krypton.Toolkit.KryptonLabel()
        Me.numDonusKm = New Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblIadeYakit = New Krypton.Toolkit.KryptonLabel()
        Me.cbIadeYakit = New Krypton.Toolkit.KryptonComboBox()
        Me.lblNotlar = New Krypton.Toolkit.KryptonLabel()
        Me.txtNotlar = New Krypton.Toolkit.KryptonTextBox()
        Me.gbHesap = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblYapilanKm = New Krypton.Toolkit.KryptonLabel()
        Me.lblYapilanKmVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblAsilanKm = New Krypton.Toolkit.KryptonLabel()
        Me.lblAsilanKmVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblCezaTutari = New Krypton.Toolkit.KryptonLabel()
        Me.lblCezaTutariVal = New Krypton.Toolkit.KryptonLabel()
        Me.lblErkenIade = New Krypton.Toolkit.KryptonLabel()
        Me.lblErkenIadeVal = New Krypton.Toolkit.KryptonLabel()
        Me.chkKistKm = New Krypton.Toolkit.KryptonCheckBox()
        Me.lblKistBilgi = New Krypton.Toolkit.KryptonLabel()
        Me.btnOnayla = New Krypton.Toolkit.KryptonButton()
        Me.btnKontrolTutanagi = New Krypton.Toolkit.KryptonButton()
        Me.btnIptal = New Krypton.Toolkit.KryptonButton()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.gbBilgi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbBilgi.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBilgi.Panel.SuspendLayout()
        CType(Me.gbGiris, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGiris.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGiris.Panel.SuspendLayout()
        CType(Me.gbHesap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbHesap.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbHesap.Panel.SuspendLayout()
        CType(Me.cbIadeYakit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Height = 55
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(820, 55)
        Me.pnlHeader.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.pnlHeader.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(58, Byte), Integer))
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(15, 12)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblHeader.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Values.Text = "ARAC IADE ALMA - KM HESAPLAMA VE YAKIT KARSILASTIRMA"
        '
        'gbBilgi
        '
        Me.gbBilgi.Location = New System.Drawing.Point(20, 70)
        Me.gbBilgi.Name = "gbBilgi"
        Me.gbBilgi.Size = New System.Drawing.Size(380, 310)
        Me.gbBilgi.Values.Heading = "Mevcut Sozlesme Bilgileri"
        '
        'lblMusteri
        '
        Me.lblMusteri.Location = New System.Drawing.Point(15, 15)
        Me.lblMusteri.Values.Text = "Musteri:"
        Me.lblMusteri.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblMusteriVal
        '
        Me.lblMusteriVal.Location = New System.Drawing.Point(120, 15)
        Me.lblMusteriVal.Size = New System.Drawing.Size(240, 20)
        Me.lblMusteriVal.Values.Text = "-"
        '
        'lblArac
        '
        Me.lblArac.Location = New System.Drawing.Point(15, 45)
        Me.lblArac.Values.Text = "Arac / Plaka:"
        Me.lblArac.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblAracVal
        '
        Me.lblAracVal.Location = New System.Drawing.Point(120, 45)
        Me.lblAracVal.Size = New System.Drawing.Size(240, 20)
        Me.lblAracVal.Values.Text = "-"
        '
        'lblTarihler
        '
        Me.lblTarihler.Location = New System.Drawing.Point(15, 75)
        Me.lblTarihler.Values.Text = "Kira Donemi:"
        Me.lblTarihler.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblTarihlerVal
        '
        Me.lblTarihlerVal.Location = New System.Drawing.Point(120, 75)
        Me.lblTarihlerVal.Size = New System.Drawing.Size(240, 20)
        Me.lblTarihlerVal.Values.Text = "-"
        '
        'lblTeslimKm
        '
        Me.lblTeslimKm.Location = New System.Drawing.Point(15, 105)
        Me.lblTeslimKm.Values.Text = "Cikis (Teslim) KM:"
        Me.lblTeslimKm.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblTeslimKmVal
        '
        Me.lblTeslimKmVal.Location = New System.Drawing.Point(150, 105)
        Me.lblTeslimKmVal.Values.Text = "0 KM"
        '
        'lblKmLimit
        '
        Me.lblKmLimit.Location = New System.Drawing.Point(15, 135)
        Me.lblKmLimit.Values.Text = "Sozlesme KM Limiti:"
        Me.lblKmLimit.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblKmLimitVal
        '
        Me.lblKmLimitVal.Location = New System.Drawing.Point(150, 135)
        Me.lblKmLimitVal.Values.Text = "0 KM"
        '
        'lblAsimBirim
        '
        Me.lblAsimBirim.Location = New System.Drawing.Point(15, 165)
        Me.lblAsimBirim.Values.Text = "KM Asim Birim Ucreti:"
        Me.lblAsimBirim.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblAsimBirimVal
        '
        Me.lblAsimBirimVal.Location = New System.Drawing.Point(165, 165)
        Me.lblAsimBirimVal.Values.Text = "0,00 TL"
        '
        'lblTeslimYakit
        '
        Me.lblTeslimYakit.Location = New System.Drawing.Point(15, 205)
        Me.lblTeslimYakit.Values.Text = "Teslim Yakit Seviyesi:"
        Me.lblTeslimYakit.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblTeslimYakitVal
        '
        Me.lblTeslimYakitVal.Location = New System.Drawing.Point(165, 205)
        Me.lblTeslimYakitVal.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTeslimYakitVal.StateCommon.ShortText.Color1 = System.Drawing.Color.DarkBlue
        Me.lblTeslimYakitVal.Values.Text = "-"
        Me.gbBilgi.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMusteri, Me.lblMusteriVal, Me.lblArac, Me.lblAracVal, Me.lblTarihler, Me.lblTarihlerVal, Me.lblTeslimKm, Me.lblTeslimKmVal, Me.lblKmLimit, Me.lblKmLimitVal, Me.lblAsimBirim, Me.lblAsimBirimVal, Me.lblTeslimYakit, Me.lblTeslimYakitVal})
        '
        'gbGiris
        '
        Me.gbGiris.Location = New System.Drawing.Point(415, 70)
        Me.gbGiris.Name = "gbGiris"
        Me.gbGiris.Size = New System.Drawing.Size(385, 310)
        Me.gbGiris.Values.Heading = "Iade Giris Bilgileri"
        '
        'lblDonusTarihi
        '
        Me.lblDonusTarihi.Location = New System.Drawing.Point(15, 15)
        Me.lblDonusTarihi.Values.Text = "Iade Tarihi:"
        '
        'dtDonus
        '
        Me.dtDonus.Location = New System.Drawing.Point(135, 12)
        Me.dtDonus.Size = New System.Drawing.Size(220, 25)
        '
        'lblDonusKm
        '
        Me.lblDonusKm.Location = New System.Drawing.Point(15, 55)
        Me.lblDonusKm.Values.Text = "Donus Kilometresi:"
        Me.lblDonusKm.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'numDonusKm
        '
        Me.numDonusKm.Location = New System.Drawing.Point(135, 52)
        Me.numDonusKm.Size = New System.Drawing.Size(220, 26)
        Me.numDonusKm.Maximum = New Decimal(New Integer() {2000000, 0, 0, 0})
        '
        'lblIadeYakit
        '
        Me.lblIadeYakit.Location = New System.Drawing.Point(15, 95)
        Me.lblIadeYakit.Values.Text = "Iade Yakit Seviyesi:"
        Me.lblIadeYakit.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'cbIadeYakit
        '
        Me.cbIadeYakit.Location = New System.Drawing.Point(135, 92)
        Me.cbIadeYakit.Size = New System.Drawing.Size(220, 26)
        Me.cbIadeYakit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbIadeYakit.Items.AddRange(New Object() {"Full / Dolu Depo", "7/8 Depo", "3/4 Depo", "1/2 Depo (Yarım)", "3/8 Depo", "1/4 Depo (Çeyrek)", "1/8 Depo", "Rezerv / Boş Depo"})
        '
        'lblNotlar
        '
        Me.lblNotlar.Location = New System.Drawing.Point(15, 135)
        Me.lblNotlar.Values.Text = "Ekspertiz / Hasar Notu:"
        '
        'txtNotlar
        '
        Me.txtNotlar.Location = New System.Drawing.Point(15, 158)
        Me.txtNotlar.Multiline = True
        Me.txtNotlar.Size = New System.Drawing.Size(340, 100)
        Me.txtNotlar.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.gbGiris.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDonusTarihi, Me.dtDonus, Me.lblDonusKm, Me.numDonusKm, Me.lblIadeYakit, Me.cbIadeYakit, Me.lblNotlar, Me.txtNotlar})
        '
        'gbHesap
        '
        Me.gbHesap.Location = New System.Drawing.Point(20, 395)
        Me.gbHesap.Name = "gbHesap"
        Me.gbHesap.Size = New System.Drawing.Size(780, 168)
        Me.gbHesap.Values.Heading = "Otomatik Operasyonel ve Finansal Hesaplama"
        '
        'lblYapilanKm
        '
        Me.lblYapilanKm.Location = New System.Drawing.Point(20, 15)
        Me.lblYapilanKm.Values.Text = "Yapilan Toplam KM:"
        '
        'lblYapilanKmVal
        '
        Me.lblYapilanKmVal.Location = New System.Drawing.Point(175, 15)
        Me.lblYapilanKmVal.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblYapilanKmVal.Values.Text = "0 KM"
        '
        'lblAsilanKm
        '
        Me.lblAsilanKm.Location = New System.Drawing.Point(20, 50)
        Me.lblAsilanKm.Values.Text = "Asilan KM Miktari:"
        '
        'lblAsilanKmVal
        '
        Me.lblAsilanKmVal.Location = New System.Drawing.Point(175, 50)
        Me.lblAsilanKmVal.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblAsilanKmVal.Values.Text = "0 KM"
        '
        'lblCezaTutari
        '
        Me.lblCezaTutari.Location = New System.Drawing.Point(420, 15)
        Me.lblCezaTutari.Values.Text = "KM Asim Cezasi Tutari:"
        '
        'lblCezaTutariVal
        '
        Me.lblCezaTutariVal.Location = New System.Drawing.Point(580, 12)
        Me.lblCezaTutariVal.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblCezaTutariVal.StateCommon.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.lblCezaTutariVal.Values.Text = "0,00 TL"
        '
        'lblErkenIade
        '
        Me.lblErkenIade.Location = New System.Drawing.Point(420, 50)
        Me.lblErkenIade.Values.Text = "Sozlesme Gun Durumu:"
        '
        'lblErkenIadeVal
        '
        Me.lblErkenIadeVal.Location = New System.Drawing.Point(580, 50)
        Me.lblErkenIadeVal.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblErkenIadeVal.Values.Text = "Zamaninda Teslim"
        '
        'chkKistKm
        '
        Me.chkKistKm.Checked = True
        Me.chkKistKm.Location = New System.Drawing.Point(20, 85)
        Me.chkKistKm.Name = "chkKistKm"
        Me.chkKistKm.Size = New System.Drawing.Size(700, 22)
        Me.chkKistKm.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.chkKistKm.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.chkKistKm.Values.Text = "Erken İade Kıstelyevm Uygula (Kullanılan gün süresine göre oransal KM limiti)"
        '
        'lblKistBilgi
        '
        Me.lblKistBilgi.Location = New System.Drawing.Point(20, 112)
        Me.lblKistBilgi.Name = "lblKistBilgi"
        Me.lblKistBilgi.Size = New System.Drawing.Size(740, 20)
        Me.lblKistBilgi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Italic)
        Me.lblKistBilgi.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblKistBilgi.Values.Text = "Sözleşme süresinden önce yapılan iadelerde, sadece aracın kullanıldığı gün kadar " & _
    "KM hakkı tanınır."
        Me.gbHesap.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblYapilanKm, Me.lblYapilanKmVal, Me.lblAsilanKm, Me.lblAsilanKmVal, Me.lblCezaTutari, Me.lblCezaTutariVal, Me.lblErkenIade, Me.lblErkenIadeVal, Me.chkKistKm, Me.lblKistBilgi})
        '
        'btnOnayla
        '
        Me.btnOnayla.Location = New System.Drawing.Point(20, 575)
        Me.btnOnayla.Name = "btnOnayla"
        Me.btnOnayla.Size = New System.Drawing.Size(280, 45)
        Me.btnOnayla.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnOnayla.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.btnOnayla.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnOnayla.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnOnayla.Values.Text = "Iadeyi Onayla ve Sozlesmeyi Kapat"
        '
        'btnKontrolTutanagi
        '
        Me.btnKontrolTutanagi.Location = New System.Drawing.Point(315, 575)
        Me.btnKontrolTutanagi.Name = "btnKontrolTutanagi"
        Me.btnKontrolTutanagi.Size = New System.Drawing.Size(230, 45)
        Me.btnKontrolTutanagi.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnKontrolTutanagi.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnKontrolTutanagi.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKontrolTutanagi.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnKontrolTutanagi.Values.Text = "Kontrol Tutanagini Ac / Yazdir"
        '
        'btnIptal
        '
        Me.btnIptal.Location = New System.Drawing.Point(660, 575)
        Me.btnIptal.Name = "btnIptal"
        Me.btnIptal.Size = New System.Drawing.Size(140, 45)
        Me.btnIptal.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnIptal.Values.Text = "Vazgec"
        '
        'IadeAlForm
        '
        Me.ClientSize = New System.Drawing.Size(820, 638)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnIptal, Me.btnKontrolTutanagi, Me.btnOnayla, Me.gbHesap, Me.gbGiris, Me.gbBilgi, Me.pnlHeader})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IadeAlForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LanrinorDijital Otomasyon - Araç İade ve KM Hesaplama"
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.gbBilgi.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBilgi.Panel.ResumeLayout(False)
        Me.gbBilgi.Panel.PerformLayout()
        CType(Me.gbBilgi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBilgi.ResumeLayout(False)
        CType(Me.gbGiris.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGiris.Panel.ResumeLayout(False)
        Me.gbGiris.Panel.PerformLayout()
        CType(Me.gbGiris, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGiris.ResumeLayout(False)
        CType(Me.gbHesap.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbHesap.Panel.ResumeLayout(False)
        Me.gbHesap.Panel.PerformLayout()
        CType(Me.gbHesap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbHesap.ResumeLayout(False)
        CType(Me.cbIadeYakit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblHeader As Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbBilgi As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblMusteri As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMusteriVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblArac As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAracVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTarihler As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTarihlerVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTeslimKm As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTeslimKmVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblKmLimit As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblKmLimitVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAsimBirim As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAsimBirimVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTeslimYakit As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTeslimYakitVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbGiris As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblDonusTarihi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtDonus As Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblDonusKm As Krypton.Toolkit.KryptonLabel
    Friend WithEvents numDonusKm As Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblIadeYakit As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbIadeYakit As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblNotlar As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtNotlar As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbHesap As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblYapilanKm As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblYapilanKmVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAsilanKm As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAsilanKmVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCezaTutari As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCezaTutariVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblErkenIade As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblErkenIadeVal As Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkKistKm As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblKistBilgi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnOnayla As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKontrolTutanagi As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnIptal As Krypton.Toolkit.KryptonButton
End Class
