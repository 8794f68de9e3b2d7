<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TalepForm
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
        Me.lblSlogan = New Krypton.Toolkit.KryptonLabel()
        Me.gbForm = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblAdSoyad = New Krypton.Toolkit.KryptonLabel()
        Me.txtAdSoyad = New Krypton.Toolkit.KryptonTextBox()
        Me.lblFirma = New Krypton.Toolkit.KryptonLabel()
        Me.txtFirma = New Krypton.Toolkit.KryptonTextBox()
        Me.lblTelefon = New Krypton.Toolkit.KryptonLabel()
        Me.txtTelefon = New Krypton.Toolkit.KryptonTextBox()
        Me.lblEmail = New Krypton.Toolkit.KryptonLabel()
        Me.txtEmail = New Krypton.Toolkit.KryptonTextBox()
        Me.lblKonu = New Krypton.Toolkit.KryptonLabel()
        Me.cbKonu = New Krypton.Toolkit.KryptonComboBox()
        Me.lblMesaj = New Krypton.Toolkit.KryptonLabel()
        Me.txtMesaj = New Krypton.Toolkit.KryptonTextBox()
        Me.btnGonder = New Krypton.Toolkit.KryptonButton()
        Me.btnIptal = New Krypton.Toolkit.KryptonButton()
        Me.lblBilgiAlt = New Krypton.Toolkit.KryptonLabel()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.gbForm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbForm.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbForm.Panel.SuspendLayout()
        CType(Me.cbKonu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblLogo)
        Me.pnlHeader.Controls.Add(Me.lblSlogan)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Height = 80
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(640, 80)
        Me.pnlHeader.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.pnlHeader.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        '
        'lblLogo
        '
        Me.lblLogo.Location = New System.Drawing.Point(20, 12)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblLogo.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblLogo.Values.Text = "ÖZEL İSTEK & DESTEK TALEBİ"
        '
        'lblSlogan
        '
        Me.lblSlogan.Location = New System.Drawing.Point(22, 48)
        Me.lblSlogan.Name = "lblSlogan"
        Me.lblSlogan.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblSlogan.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblSlogan.Values.Text = "Özel yazılım, yeni modül veya teknik destek taleplerinizi bize doğrudan iletin."
        '
        'gbForm
        '
        Me.gbForm.Location = New System.Drawing.Point(20, 95)
        Me.gbForm.Name = "gbForm"
        Me.gbForm.Size = New System.Drawing.Size(600, 380)
        Me.gbForm.Values.Heading = "Talep Bilgileri"
        '
        'lblAdSoyad
        '
        Me.lblAdSoyad.Location = New System.Drawing.Point(15, 15)
        Me.lblAdSoyad.Name = "lblAdSoyad"
        Me.lblAdSoyad.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblAdSoyad.Values.Text = "Ad Soyad / Yetkili: *"
        '
        'txtAdSoyad
        '
        Me.txtAdSoyad.Location = New System.Drawing.Point(160, 12)
        Me.txtAdSoyad.Name = "txtAdSoyad"
        Me.txtAdSoyad.Size = New System.Drawing.Size(410, 27)
        '
        'lblFirma
        '
        Me.lblFirma.Location = New System.Drawing.Point(15, 52)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblFirma.Values.Text = "Firma Adı:"
        '
        'txtFirma
        '
        Me.txtFirma.Location = New System.Drawing.Point(160, 49)
        Me.txtFirma.Name = "txtFirma"
        Me.txtFirma.Size = New System.Drawing.Size(410, 27)
        '
        'lblTelefon
        '
        Me.lblTelefon.Location = New System.Drawing.Point(15, 89)
        Me.lblTelefon.Name = "lblTelefon"
        Me.lblTelefon.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblTelefon.Values.Text = "Telefon No: *"
        '
        'txtTelefon
        '
        Me.txtTelefon.Location = New System.Drawing.Point(160, 86)
        Me.txtTelefon.Name = "txtTelefon"
        Me.txtTelefon.Size = New System.Drawing.Size(410, 27)
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(15, 126)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblEmail.Values.Text = "E-Posta Adresi: *"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(160, 123)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(410, 27)
        '
        'lblKonu
        '
        Me.lblKonu.Location = New System.Drawing.Point(15, 163)
        Me.lblKonu.Name = "lblKonu"
        Me.lblKonu.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblKonu.Values.Text = "Talep Türü / Konu: *"
        '
        'cbKonu
        '
        Me.cbKonu.Location = New System.Drawing.Point(160, 160)
        Me.cbKonu.Name = "cbKonu"
        Me.cbKonu.Size = New System.Drawing.Size(410, 27)
        Me.cbKonu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKonu.Items.AddRange(New Object() {"Özel Yazılım / Yeni Modül Talebi", "Firma İhtiyacına Özel Entegrasyon", "Web Sitesi / API Bağlantı İsteği", "Teknik Destek & Yardım Talebi", "Öneri & Geri Bildirim", "Hata Bildirimi", "Diğer"})
        '
        'lblMesaj
        '
        Me.lblMesaj.Location = New System.Drawing.Point(15, 200)
        Me.lblMesaj.Name = "lblMesaj"
        Me.lblMesaj.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblMesaj.Values.Text = "İstek & Açıklama: *"
        '
        'txtMesaj
        '
        Me.txtMesaj.Location = New System.Drawing.Point(160, 197)
        Me.txtMesaj.Multiline = True
        Me.txtMesaj.Name = "txtMesaj"
        Me.txtMesaj.Size = New System.Drawing.Size(410, 140)
        Me.txtMesaj.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gbForm.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblAdSoyad, Me.txtAdSoyad, Me.lblFirma, Me.txtFirma, Me.lblTelefon, Me.txtTelefon, Me.lblEmail, Me.txtEmail, Me.lblKonu, Me.cbKonu, Me.lblMesaj, Me.txtMesaj})
        '
        'btnGonder
        '
        Me.btnGonder.Location = New System.Drawing.Point(180, 490)
        Me.btnGonder.Name = "btnGonder"
        Me.btnGonder.Size = New System.Drawing.Size(260, 46)
        Me.btnGonder.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnGonder.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.btnGonder.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnGonder.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnGonder.Values.Text = "🚀 TALEBİ GÖNDER"
        '
        'btnIptal
        '
        Me.btnIptal.Location = New System.Drawing.Point(460, 490)
        Me.btnIptal.Name = "btnIptal"
        Me.btnIptal.Size = New System.Drawing.Size(160, 46)
        Me.btnIptal.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnIptal.Values.Text = "Kapat"
        '
        'lblBilgiAlt
        '
        Me.lblBilgiAlt.Location = New System.Drawing.Point(20, 550)
        Me.lblBilgiAlt.Name = "lblBilgiAlt"
        Me.lblBilgiAlt.Size = New System.Drawing.Size(600, 20)
        Me.lblBilgiAlt.StateCommon.ShortText.Color1 = System.Drawing.Color.Gray
        Me.lblBilgiAlt.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblBilgiAlt.Values.Text = "Talebiniz otomatik olarak destek@ornekfirma.example adresine iletilecektir."
        '
        'TalepForm
        '
        Me.ClientSize = New System.Drawing.Size(640, 580)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblBilgiAlt, Me.btnIptal, Me.btnGonder, Me.gbForm, Me.pnlHeader})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TalepForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LanrinorDijital - Özel İstek ve Destek Talebi"
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.gbForm.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbForm.Panel.ResumeLayout(False)
        Me.gbForm.Panel.PerformLayout()
        CType(Me.gbForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbForm.ResumeLayout(False)
        CType(Me.cbKonu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlHeader As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblLogo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSlogan As Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbForm As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblAdSoyad As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAdSoyad As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblFirma As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFirma As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTelefon As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTelefon As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblEmail As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtEmail As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblKonu As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbKonu As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMesaj As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtMesaj As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnGonder As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnIptal As Krypton.Toolkit.KryptonButton
    Friend WithEvents lblBilgiAlt As Krypton.Toolkit.KryptonLabel
End Class
