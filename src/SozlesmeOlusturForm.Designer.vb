<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SozlesmeOlusturForm
    Inherits System.Windows.Forms.Form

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
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.lblMusteri = New Krypton.Toolkit.KryptonLabel()
        Me.cbMusteri = New Krypton.Toolkit.KryptonComboBox()
        Me.lblArac = New Krypton.Toolkit.KryptonLabel()
        Me.cbArac = New Krypton.Toolkit.KryptonComboBox()
        Me.lblTeslimKm = New Krypton.Toolkit.KryptonLabel()
        Me.numTeslimKm = New Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblSasiNo = New Krypton.Toolkit.KryptonLabel()
        Me.txtSasiNo = New Krypton.Toolkit.KryptonTextBox()
        Me.lblSozlesmeNo = New Krypton.Toolkit.KryptonLabel()
        Me.txtSozlesmeNo = New Krypton.Toolkit.KryptonTextBox()
        Me.lblTeslimYakit = New Krypton.Toolkit.KryptonLabel()
        Me.cbTeslimYakit = New Krypton.Toolkit.KryptonComboBox()
        Me.lblVizeTarihi = New Krypton.Toolkit.KryptonLabel()
        Me.dtVizeTarihi = New Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblKiraTipi = New Krypton.Toolkit.KryptonLabel()
        Me.cbKiraTipi = New Krypton.Toolkit.KryptonComboBox()
        Me.lblSure = New Krypton.Toolkit.KryptonLabel()
        Me.numSure = New Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblBaslangic = New Krypton.Toolkit.KryptonLabel()
        Me.dtBaslangic = New Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblBitis = New Krypton.Toolkit.KryptonLabel()
        Me.dtBitis = New Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblKmLimiti = New Krypton.Toolkit.KryptonLabel()
        Me.numKmLimiti = New Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblAsimBedeli = New Krypton.Toolkit.KryptonLabel()
        Me.txtAsimBedeli = New Krypton.Toolkit.KryptonTextBox()
        Me.lblKiraBedeli = New Krypton.Toolkit.KryptonLabel()
        Me.txtKiraBedeli = New Krypton.Toolkit.KryptonTextBox()
        Me.lblToplamTutar = New Krypton.Toolkit.KryptonLabel()
        Me.txtToplamTutar = New Krypton.Toolkit.KryptonTextBox()
        Me.lblNotlar = New Krypton.Toolkit.KryptonLabel()
        Me.txtNotlar = New Krypton.Toolkit.KryptonTextBox()
        Me.btnKaydet = New Krypton.Toolkit.KryptonButton()
        Me.btnTeslimTutanagi = New Krypton.Toolkit.KryptonButton()
        Me.btnTemizle = New Krypton.Toolkit.KryptonButton()
        Me.chkKabisBildir = New Krypton.Toolkit.KryptonCheckBox()
        Me.pnlTop.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        CType(Me.cbMusteri, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbArac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTeslimYakit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbKiraTipi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Height = 55
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblBaslik)
        '
        'lblBaslik
        '
        Me.lblBaslik.Location = New System.Drawing.Point(20, 12)
        Me.lblBaslik.Name = "lblBaslik"
        Me.lblBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblBaslik.Values.Text = "YENİ KİRA SÖZLEŞMESİ VE ARAÇ TESLİM PROTOKOLÜ"
        '
        'pnlContent
        '
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlContent.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMusteri, Me.cbMusteri, Me.lblArac, Me.cbArac, Me.lblTeslimKm, Me.numTeslimKm, Me.lblSasiNo, Me.txtSasiNo, Me.lblSozlesmeNo, Me.txtSozlesmeNo, Me.lblTeslimYakit, Me.cbTeslimYakit, Me.lblVizeTarihi, Me.dtVizeTarihi, Me.lblKiraTipi, Me.cbKiraTipi, Me.lblSure, Me.numSure, Me.lblBaslangic, Me.dtBaslangic, Me.lblBitis, Me.dtBitis, Me.lblKmLimiti, Me.numKmLimiti, Me.lblAsimBedeli, Me.txtAsimBedeli, Me.lblKiraBedeli, Me.txtKiraBedeli, Me.lblToplamTutar, Me.txtToplamTutar, Me.lblNotlar, Me.txtNotlar, Me.chkKabisBildir, Me.btnKaydet, Me.btnTeslimTutanagi, Me.btnTemizle})
        '
        'lblMusteri
        '
        Me.lblMusteri.Location = New System.Drawing.Point(20, 15)
        Me.lblMusteri.Values.Text = "Kiralayan Müşteri / Firma:"
        Me.lblMusteri.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'cbMusteri
        '
        Me.cbMusteri.Location = New System.Drawing.Point(20, 38)
        Me.cbMusteri.Size = New System.Drawing.Size(280, 27)
        Me.cbMusteri.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblArac
        '
        Me.lblArac.Location = New System.Drawing.Point(20, 75)
        Me.lblArac.Values.Text = "Kiralanacak Araç (Boştakiler):"
        Me.lblArac.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'cbArac
        '
        Me.cbArac.Location = New System.Drawing.Point(20, 98)
        Me.cbArac.Size = New System.Drawing.Size(280, 27)
        Me.cbArac.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblTeslimKm
        '
        Me.lblTeslimKm.Location = New System.Drawing.Point(20, 135)
        Me.lblTeslimKm.Values.Text = "Teslim Edilen KM (Çıkış KM):"
        '
        'numTeslimKm
        '
        Me.numTeslimKm.Location = New System.Drawing.Point(20, 158)
        Me.numTeslimKm.Size = New System.Drawing.Size(280, 26)
        Me.numTeslimKm.Maximum = New Decimal(New Integer() {2000000, 0, 0, 0})
        Me.numTeslimKm.ThousandsSeparator = True
        '
        'lblSasiNo
        '
        Me.lblSasiNo.Location = New System.Drawing.Point(20, 195)
        Me.lblSasiNo.Values.Text = "Şasi / Motor No:"
        '
        'txtSasiNo
        '
        Me.txtSasiNo.Location = New System.Drawing.Point(20, 218)
        Me.txtSasiNo.Size = New System.Drawing.Size(280, 27)
        Me.txtSasiNo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblSozlesmeNo
        '
        Me.lblSozlesmeNo.Location = New System.Drawing.Point(20, 255)
        Me.lblSozlesmeNo.Values.Text = "Sözleşme / Protokol No:"
        '
        'txtSozlesmeNo
        '
        Me.txtSozlesmeNo.Location = New System.Drawing.Point(20, 278)
        Me.txtSozlesmeNo.Size = New System.Drawing.Size(280, 27)
        Me.txtSozlesmeNo.Text = "2026-11"
        Me.txtSozlesmeNo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblTeslimYakit
        '
        Me.lblTeslimYakit.Location = New System.Drawing.Point(20, 315)
        Me.lblTeslimYakit.Values.Text = "Teslim Edilen Yakıt (Depo Mazot):"
        Me.lblTeslimYakit.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'cbTeslimYakit
        '
        Me.cbTeslimYakit.Location = New System.Drawing.Point(20, 338)
        Me.cbTeslimYakit.Size = New System.Drawing.Size(280, 27)
        Me.cbTeslimYakit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTeslimYakit.Items.AddRange(New Object() {"Full / Dolu Depo", "7/8 Depo", "3/4 Depo", "1/2 Depo (Yarım)", "3/8 Depo", "1/4 Depo (Çeyrek)", "1/8 Depo", "Rezerv / Boş Depo"})
        Me.cbTeslimYakit.SelectedIndex = 0
        '
        'lblVizeTarihi
        '
        Me.lblVizeTarihi.Location = New System.Drawing.Point(20, 375)
        Me.lblVizeTarihi.Values.Text = "Araç Muayene (Vize) Bitiş (Araçtan Otomatik):"
        Me.lblVizeTarihi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'dtVizeTarihi
        '
        Me.dtVizeTarihi.Location = New System.Drawing.Point(20, 398)
        Me.dtVizeTarihi.Size = New System.Drawing.Size(280, 25)
        Me.dtVizeTarihi.Enabled = False
        '
        'lblKiraTipi
        '
        Me.lblKiraTipi.Location = New System.Drawing.Point(340, 15)
        Me.lblKiraTipi.Values.Text = "Kiralama Periyodu:"
        Me.lblKiraTipi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'cbKiraTipi
        '
        Me.cbKiraTipi.Location = New System.Drawing.Point(340, 38)
        Me.cbKiraTipi.Size = New System.Drawing.Size(280, 27)
        Me.cbKiraTipi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKiraTipi.Items.AddRange(New Object() {"Aylık", "Yıllık", "Günlük"})
        Me.cbKiraTipi.SelectedIndex = 0
        '
        'lblSure
        '
        Me.lblSure.Location = New System.Drawing.Point(340, 75)
        Me.lblSure.Values.Text = "Kira Süresi (Adet):"
        Me.lblSure.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'numSure
        '
        Me.numSure.Location = New System.Drawing.Point(340, 98)
        Me.numSure.Size = New System.Drawing.Size(280, 26)
        Me.numSure.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSure.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.numSure.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'lblBaslangic
        '
        Me.lblBaslangic.Location = New System.Drawing.Point(340, 135)
        Me.lblBaslangic.Values.Text = "Başlangıç Tarihi:"
        '
        'dtBaslangic
        '
        Me.dtBaslangic.Location = New System.Drawing.Point(340, 158)
        Me.dtBaslangic.Size = New System.Drawing.Size(280, 25)
        '
        'lblBitis
        '
        Me.lblBitis.Location = New System.Drawing.Point(340, 195)
        Me.lblBitis.Values.Text = "Bitiş Tarihi (Otomatik):"
        Me.lblBitis.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'dtBitis
        '
        Me.dtBitis.Location = New System.Drawing.Point(340, 218)
        Me.dtBitis.Size = New System.Drawing.Size(280, 25)
        '
        'lblKmLimiti
        '
        Me.lblKmLimiti.Location = New System.Drawing.Point(340, 255)
        Me.lblKmLimiti.Values.Text = "Araç KM Limiti:"
        '
        'numKmLimiti
        '
        Me.numKmLimiti.Location = New System.Drawing.Point(340, 278)
        Me.numKmLimiti.Size = New System.Drawing.Size(280, 26)
        Me.numKmLimiti.Maximum = New Decimal(New Integer() {500000, 0, 0, 0})
        Me.numKmLimiti.ThousandsSeparator = True
        Me.numKmLimiti.Value = New Decimal(New Integer() {10000, 0, 0, 0})
        '
        'lblAsimBedeli
        '
        Me.lblAsimBedeli.Location = New System.Drawing.Point(340, 315)
        Me.lblAsimBedeli.Values.Text = "KM Aşım Bedeli (KDV Hariç / KM):"
        '
        'txtAsimBedeli
        '
        Me.txtAsimBedeli.Location = New System.Drawing.Point(340, 338)
        Me.txtAsimBedeli.Size = New System.Drawing.Size(280, 27)
        Me.txtAsimBedeli.Text = "13,60"
        Me.txtAsimBedeli.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblKiraBedeli
        '
        Me.lblKiraBedeli.Location = New System.Drawing.Point(660, 15)
        Me.lblKiraBedeli.Values.Text = "Birim Kira Bedeli (TL / KDV Hariç):"
        Me.lblKiraBedeli.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtKiraBedeli
        '
        Me.txtKiraBedeli.Location = New System.Drawing.Point(660, 38)
        Me.txtKiraBedeli.Size = New System.Drawing.Size(280, 27)
        Me.txtKiraBedeli.Text = "35.000,00"
        Me.txtKiraBedeli.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblToplamTutar
        '
        Me.lblToplamTutar.Location = New System.Drawing.Point(660, 75)
        Me.lblToplamTutar.Values.Text = "Toplam Kira Tutarı (TL / KDV Hariç):"
        Me.lblToplamTutar.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        '
        'txtToplamTutar
        '
        Me.txtToplamTutar.Location = New System.Drawing.Point(660, 98)
        Me.txtToplamTutar.Size = New System.Drawing.Size(280, 27)
        Me.txtToplamTutar.Text = "420000"
        Me.txtToplamTutar.ReadOnly = True
        Me.txtToplamTutar.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.txtToplamTutar.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblNotlar
        '
        Me.lblNotlar.Location = New System.Drawing.Point(660, 135)
        Me.lblNotlar.Values.Text = "Ek Notlar & Vize Takip Beyanı:"
        '
        'txtNotlar
        '
        Me.txtNotlar.Location = New System.Drawing.Point(660, 158)
        Me.txtNotlar.Multiline = True
        Me.txtNotlar.Size = New System.Drawing.Size(280, 120)
        Me.txtNotlar.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'chkKabisBildir
        '
        Me.chkKabisBildir.Location = New System.Drawing.Point(660, 285)
        Me.chkKabisBildir.Name = "chkKabisBildir"
        Me.chkKabisBildir.Size = New System.Drawing.Size(280, 25)
        Me.chkKabisBildir.Checked = True
        Me.chkKabisBildir.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkKabisBildir.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.chkKabisBildir.Values.Text = "KABİS'e Bildir (EGM Araç Bildirimi)"
        '
        'btnKaydet
        '
        Me.btnKaydet.Location = New System.Drawing.Point(660, 318)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(280, 46)
        Me.btnKaydet.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnKaydet.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.btnKaydet.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKaydet.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnKaydet.Values.Text = "SÖZLEŞMEYİ KAYDET VE BAS"
        '
        'btnTeslimTutanagi
        '
        Me.btnTeslimTutanagi.Location = New System.Drawing.Point(660, 370)
        Me.btnTeslimTutanagi.Name = "btnTeslimTutanagi"
        Me.btnTeslimTutanagi.Size = New System.Drawing.Size(280, 36)
        Me.btnTeslimTutanagi.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnTeslimTutanagi.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnTeslimTutanagi.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnTeslimTutanagi.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnTeslimTutanagi.Values.Text = "Araç Teslim Tutanağını Aç (Check-List)"
        '
        'btnTemizle
        '
        Me.btnTemizle.Location = New System.Drawing.Point(660, 412)
        Me.btnTemizle.Name = "btnTemizle"
        Me.btnTemizle.Size = New System.Drawing.Size(280, 30)
        Me.btnTemizle.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnTemizle.Values.Text = "Form Alanlarını Temizle"
        '
        'SozlesmeOlusturForm
        '
        Me.ClientSize = New System.Drawing.Size(980, 520)
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "SozlesmeOlusturForm"
        Me.Text = "LanrinorDijital Otomasyon - Sözleşme Oluştur"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.cbMusteri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbArac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTeslimYakit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbKiraTipi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents lblMusteri As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbMusteri As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblArac As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbArac As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblTeslimKm As Krypton.Toolkit.KryptonLabel
    Friend WithEvents numTeslimKm As Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblSasiNo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSasiNo As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSozlesmeNo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSozlesmeNo As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTeslimYakit As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbTeslimYakit As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblVizeTarihi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtVizeTarihi As Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblKiraTipi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbKiraTipi As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblSure As Krypton.Toolkit.KryptonLabel
    Friend WithEvents numSure As Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblBaslangic As Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtBaslangic As Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblBitis As Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtBitis As Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblKmLimiti As Krypton.Toolkit.KryptonLabel
    Friend WithEvents numKmLimiti As Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblAsimBedeli As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAsimBedeli As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblKiraBedeli As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKiraBedeli As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblToplamTutar As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtToplamTutar As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblNotlar As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtNotlar As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnKaydet As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTeslimTutanagi As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTemizle As Krypton.Toolkit.KryptonButton
    Friend WithEvents chkKabisBildir As Krypton.Toolkit.KryptonCheckBox
End Class
