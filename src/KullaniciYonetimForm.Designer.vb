<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class KullaniciYonetimForm
    Inherits Krypton.Toolkit.KryptonForm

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
        Me.dgvKullanicilar = New Krypton.Toolkit.KryptonDataGridView()
        Me.gbDetay = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblKullanici = New Krypton.Toolkit.KryptonLabel()
        Me.txtKullanici = New Krypton.Toolkit.KryptonTextBox()
        Me.lblSifre = New Krypton.Toolkit.KryptonLabel()
        Me.txtSifre = New Krypton.Toolkit.KryptonTextBox()
        Me.lblAdSoyad = New Krypton.Toolkit.KryptonLabel()
        Me.txtAdSoyad = New Krypton.Toolkit.KryptonTextBox()
        Me.lblYetki = New Krypton.Toolkit.KryptonLabel()
        Me.cbYetki = New Krypton.Toolkit.KryptonComboBox()
        Me.btnEkle = New Krypton.Toolkit.KryptonButton()
        Me.btnGuncelle = New Krypton.Toolkit.KryptonButton()
        Me.btnSil = New Krypton.Toolkit.KryptonButton()
        Me.btnKapat = New Krypton.Toolkit.KryptonButton()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.dgvKullanicilar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbDetay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbDetay.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDetay.Panel.SuspendLayout()
        CType(Me.cbYetki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Height = 55
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(680, 55)
        Me.pnlHeader.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.pnlHeader.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(15, 12)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblHeader.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Values.Text = "KULLANICI VE ŞİFRE YÖNETİMİ"
        '
        'dgvKullanicilar
        '
        Me.dgvKullanicilar.Location = New System.Drawing.Point(15, 70)
        Me.dgvKullanicilar.Name = "dgvKullanicilar"
        Me.dgvKullanicilar.Size = New System.Drawing.Size(650, 160)
        Me.dgvKullanicilar.ReadOnly = True
        Me.dgvKullanicilar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvKullanicilar.MultiSelect = False
        '
        'gbDetay
        '
        Me.gbDetay.Location = New System.Drawing.Point(15, 240)
        Me.gbDetay.Name = "gbDetay"
        Me.gbDetay.Size = New System.Drawing.Size(650, 175)
        Me.gbDetay.Values.Heading = "Kullanıcı Bilgileri Düzenleme / Yeni Ekleme"
        '
        'lblKullanici
        '
        Me.lblKullanici.Location = New System.Drawing.Point(15, 15)
        Me.lblKullanici.Name = "lblKullanici"
        Me.lblKullanici.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblKullanici.Values.Text = "Kullanıcı Adı:"
        '
        'txtKullanici
        '
        Me.txtKullanici.Location = New System.Drawing.Point(120, 12)
        Me.txtKullanici.Name = "txtKullanici"
        Me.txtKullanici.Size = New System.Drawing.Size(180, 27)
        '
        'lblSifre
        '
        Me.lblSifre.Location = New System.Drawing.Point(330, 15)
        Me.lblSifre.Name = "lblSifre"
        Me.lblSifre.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblSifre.Values.Text = "Şifre:"
        '
        'txtSifre
        '
        Me.txtSifre.Location = New System.Drawing.Point(420, 12)
        Me.txtSifre.Name = "txtSifre"
        Me.txtSifre.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtSifre.Size = New System.Drawing.Size(180, 27)
        '
        'lblAdSoyad
        '
        Me.lblAdSoyad.Location = New System.Drawing.Point(15, 55)
        Me.lblAdSoyad.Name = "lblAdSoyad"
        Me.lblAdSoyad.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblAdSoyad.Values.Text = "Ad Soyad:"
        '
        'txtAdSoyad
        '
        Me.txtAdSoyad.Location = New System.Drawing.Point(120, 52)
        Me.txtAdSoyad.Name = "txtAdSoyad"
        Me.txtAdSoyad.Size = New System.Drawing.Size(180, 27)
        '
        'lblYetki
        '
        Me.lblYetki.Location = New System.Drawing.Point(330, 55)
        Me.lblYetki.Name = "lblYetki"
        Me.lblYetki.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblYetki.Values.Text = "Yetki / Rol:"
        '
        'cbYetki
        '
        Me.cbYetki.Location = New System.Drawing.Point(420, 52)
        Me.cbYetki.Name = "cbYetki"
        Me.cbYetki.Size = New System.Drawing.Size(180, 27)
        Me.cbYetki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbYetki.Items.AddRange(New Object() {"Yonetici", "Kullanici"})
        '
        'btnEkle
        '
        Me.btnEkle.Location = New System.Drawing.Point(15, 95)
        Me.btnEkle.Name = "btnEkle"
        Me.btnEkle.Size = New System.Drawing.Size(185, 40)
        Me.btnEkle.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnEkle.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnEkle.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnEkle.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnEkle.Values.Text = "➕ Yeni Kullanıcı Ekle"
        '
        'btnGuncelle
        '
        Me.btnGuncelle.Location = New System.Drawing.Point(215, 95)
        Me.btnGuncelle.Name = "btnGuncelle"
        Me.btnGuncelle.Size = New System.Drawing.Size(195, 40)
        Me.btnGuncelle.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnGuncelle.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.btnGuncelle.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnGuncelle.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnGuncelle.Values.Text = "💾 Bilgileri / Şifreyi Güncelle"
        '
        'btnSil
        '
        Me.btnSil.Location = New System.Drawing.Point(425, 95)
        Me.btnSil.Name = "btnSil"
        Me.btnSil.Size = New System.Drawing.Size(175, 40)
        Me.btnSil.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSil.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.btnSil.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnSil.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnSil.Values.Text = "🗑️ Kullanıcıyı Sil"
        '
        'gbDetay.Panel children
        '
        Me.gbDetay.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblKullanici, Me.txtKullanici, Me.lblSifre, Me.txtSifre, Me.lblAdSoyad, Me.txtAdSoyad, Me.lblYetki, Me.cbYetki, Me.btnEkle, Me.btnGuncelle, Me.btnSil})
        '
        'btnKapat
        '
        Me.btnKapat.Location = New System.Drawing.Point(515, 425)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(150, 38)
        Me.btnKapat.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnKapat.Values.Text = "Kapat"
        '
        'KullaniciYonetimForm
        '
        Me.ClientSize = New System.Drawing.Size(680, 475)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnKapat, Me.gbDetay, Me.dgvKullanicilar, Me.pnlHeader})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KullaniciYonetimForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LanrinorDijital Otomasyon - Kullanıcı ve Şifre Yönetimi"
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.dgvKullanicilar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbDetay.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDetay.Panel.ResumeLayout(False)
        Me.gbDetay.Panel.PerformLayout()
        CType(Me.gbDetay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDetay.ResumeLayout(False)
        CType(Me.cbYetki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblHeader As Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgvKullanicilar As Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbDetay As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblKullanici As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtKullanici As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSifre As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSifre As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAdSoyad As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAdSoyad As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblYetki As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbYetki As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnEkle As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnGuncelle As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSil As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKapat As Krypton.Toolkit.KryptonButton
End Class
