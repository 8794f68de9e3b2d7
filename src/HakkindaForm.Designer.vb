Imports Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HakkindaForm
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
        Me.gbDetay = New Krypton.Toolkit.KryptonGroupBox()
        Me.lblSurum = New Krypton.Toolkit.KryptonLabel()
        Me.lblGelistirici = New Krypton.Toolkit.KryptonLabel()
        Me.lblAciklama = New Krypton.Toolkit.KryptonLabel()
        Me.lblIletisim = New Krypton.Toolkit.KryptonLabel()
        Me.lblWeb = New Krypton.Toolkit.KryptonLabel()
        Me.lblUcretsiz = New Krypton.Toolkit.KryptonLabel()
        Me.btnWebSite = New Krypton.Toolkit.KryptonButton()
        Me.btnTalepGonder = New Krypton.Toolkit.KryptonButton()
        Me.btnTamam = New Krypton.Toolkit.KryptonButton()
        Me.lblTelif = New Krypton.Toolkit.KryptonLabel()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.gbDetay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbDetay.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDetay.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblLogo)
        Me.pnlHeader.Controls.Add(Me.lblSlogan)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Height = 90
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(650, 90)
        Me.pnlHeader.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.pnlHeader.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        '
        'lblLogo
        '
        Me.lblLogo.Location = New System.Drawing.Point(25, 15)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblLogo.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblLogo.Values.Text = "LORLERIO DİJİTAL"
        '
        'lblSlogan
        '
        Me.lblSlogan.Location = New System.Drawing.Point(27, 52)
        Me.lblSlogan.Name = "lblSlogan"
        Me.lblSlogan.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblSlogan.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSlogan.Values.Text = "Dijital Yazılım & Otomasyon Teknolojileri"
        '
        'gbDetay
        '
        Me.gbDetay.Location = New System.Drawing.Point(25, 105)
        Me.gbDetay.Name = "gbDetay"
        Me.gbDetay.Size = New System.Drawing.Size(600, 265)
        Me.gbDetay.Values.Heading = "Yazılım ve Firma Bilgileri"
        '
        'gbDetay.Panel
        '
        Me.gbDetay.Panel.Controls.Add(Me.lblSurum)
        Me.gbDetay.Panel.Controls.Add(Me.lblGelistirici)
        Me.gbDetay.Panel.Controls.Add(Me.lblAciklama)
        Me.gbDetay.Panel.Controls.Add(Me.lblIletisim)
        Me.gbDetay.Panel.Controls.Add(Me.lblWeb)
        Me.gbDetay.Panel.Controls.Add(Me.lblUcretsiz)
        '
        'lblSurum
        '
        Me.lblSurum.Location = New System.Drawing.Point(20, 12)
        Me.lblSurum.Name = "lblSurum"
        Me.lblSurum.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSurum.Values.Text = "Yazılım: LanrinorDijital Otomasyon v1.0.4"
        '
        'lblGelistirici
        '
        Me.lblGelistirici.Location = New System.Drawing.Point(20, 40)
        Me.lblGelistirici.Name = "lblGelistirici"
        Me.lblGelistirici.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblGelistirici.Values.Text = "Geliştirici: Lanrinor Dijital - Tortalor Dorrovia"
        '
        'lblAciklama
        '
        Me.lblAciklama.Location = New System.Drawing.Point(20, 68)
        Me.lblAciklama.Name = "lblAciklama"
        Me.lblAciklama.Size = New System.Drawing.Size(550, 42)
        Me.lblAciklama.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblAciklama.Values.Text = "Profesyonel Filo Yönetimi, Operasyonel Araç Kiralama, Sözleşme & Protokol" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Üretimi, Otomatik KM Aşım Hesaplama ve Müşteri Takip" &
    " Sistemi."
        '
        'lblIletisim
        '
        Me.lblIletisim.Location = New System.Drawing.Point(20, 118)
        Me.lblIletisim.Name = "lblIletisim"
        Me.lblIletisim.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblIletisim.Values.Text = "Destek & İletişim: 0555 000 00 00  |  destek@bilmatdijital.example"
        '
        'lblWeb
        '
        Me.lblWeb.Location = New System.Drawing.Point(20, 146)
        Me.lblWeb.Name = "lblWeb"
        Me.lblWeb.StateCommon.ShortText.Color1 = System.Drawing.Color.DarkBlue
        Me.lblWeb.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Underline)
        Me.lblWeb.Values.Text = "Web Sitesi: https://bilmatdijital.example"
        Me.lblWeb.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'lblUcretsiz
        '
        Me.lblUcretsiz.Location = New System.Drawing.Point(20, 178)
        Me.lblUcretsiz.Name = "lblUcretsiz"
        Me.lblUcretsiz.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.lblUcretsiz.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblUcretsiz.Values.Text = "🎁 BU PROGRAM LORLERIO DİJİTAL TARAFINDAN" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   TÜM KULLAN" &
    "ICILARA TAMAMEN ÜCRETSİZ OLARAK SAĞLANMAKTADIR."
        '
        'btnWebSite
        '
        Me.btnWebSite.Location = New System.Drawing.Point(25, 385)
        Me.btnWebSite.Name = "btnWebSite"
        Me.btnWebSite.Size = New System.Drawing.Size(235, 44)
        Me.btnWebSite.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnWebSite.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnWebSite.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnWebSite.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnWebSite.Values.Text = "🌐 Web Sitesi (bilmatdijital.example)"
        '
        'btnTalepGonder
        '
        Me.btnTalepGonder.Location = New System.Drawing.Point(270, 385)
        Me.btnTalepGonder.Name = "btnTalepGonder"
        Me.btnTalepGonder.Size = New System.Drawing.Size(235, 44)
        Me.btnTalepGonder.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnTalepGonder.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.btnTalepGonder.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTalepGonder.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnTalepGonder.Values.Text = "💡 Özel İstek / Talep Gönder"
        '
        'btnTamam
        '
        Me.btnTamam.Location = New System.Drawing.Point(515, 385)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(110, 44)
        Me.btnTamam.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnTamam.Values.Text = "Kapat"
        '
        'lblTelif
        '
        Me.lblTelif.Location = New System.Drawing.Point(25, 445)
        Me.lblTelif.Name = "lblTelif"
        Me.lblTelif.Size = New System.Drawing.Size(600, 20)
        Me.lblTelif.StateCommon.ShortText.Color1 = System.Drawing.Color.Gray
        Me.lblTelif.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblTelif.Values.Text = "© 2026 Lanrinor Dijital. Tüm Hakları Saklıdır. Yazılım ve Tasarım: Lanrinor Dijital."
        '
        'HakkindaForm
        '
        Me.ClientSize = New System.Drawing.Size(650, 480)
        Me.Controls.Add(Me.lblTelif)
        Me.Controls.Add(Me.btnTamam)
        Me.Controls.Add(Me.btnTalepGonder)
        Me.Controls.Add(Me.btnWebSite)
        Me.Controls.Add(Me.gbDetay)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HakkindaForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LanrinorDijital Otomasyon - Hakkında"
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.gbDetay.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDetay.Panel.ResumeLayout(False)
        Me.gbDetay.Panel.PerformLayout()
        CType(Me.gbDetay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDetay.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlHeader As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblLogo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSlogan As Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbDetay As Krypton.Toolkit.KryptonGroupBox
    Friend WithEvents lblSurum As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblGelistirici As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAciklama As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblIletisim As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblWeb As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUcretsiz As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnWebSite As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTalepGonder As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTamam As Krypton.Toolkit.KryptonButton
    Friend WithEvents lblTelif As Krypton.Toolkit.KryptonLabel
End Class
