<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnaForm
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
        Me.pnlMenu = New Krypton.Toolkit.KryptonPanel()
        Me.pnlTop = New Krypton.Toolkit.KryptonPanel()
        Me.pnlContent = New Krypton.Toolkit.KryptonPanel()
        Me.lblLogo = New Krypton.Toolkit.KryptonLabel()
        Me.btnAnasayfa = New Krypton.Toolkit.KryptonButton()
        Me.btnAraclar = New Krypton.Toolkit.KryptonButton()
        Me.btnMusteriler = New Krypton.Toolkit.KryptonButton()
        Me.btnSozlesmeler = New Krypton.Toolkit.KryptonButton()
        Me.btnSozlesmeOlustur = New Krypton.Toolkit.KryptonButton()
        Me.btnAyarlar = New Krypton.Toolkit.KryptonButton()
        Me.lblBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.btnGuncelle = New Krypton.Toolkit.KryptonButton()
        Me.btnHakkinda = New Krypton.Toolkit.KryptonButton()
        Me.btnTalep = New Krypton.Toolkit.KryptonButton()
        CType(Me.pnlMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMenu.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.pnlContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnGuncelle)
        Me.pnlMenu.Controls.Add(Me.btnHakkinda)
        Me.pnlMenu.Controls.Add(Me.btnAyarlar)
        Me.pnlMenu.Controls.Add(Me.btnTalep)
        Me.pnlMenu.Controls.Add(Me.btnSozlesmeOlustur)
        Me.pnlMenu.Controls.Add(Me.btnSozlesmeler)
        Me.pnlMenu.Controls.Add(Me.btnMusteriler)
        Me.pnlMenu.Controls.Add(Me.btnAraclar)
        Me.pnlMenu.Controls.Add(Me.btnAnasayfa)
        Me.pnlMenu.Controls.Add(Me.lblLogo)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(250, 700)
        Me.pnlMenu.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblBaslik)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(250, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(950, 60)
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(73, Byte), Integer))
        '
        'pnlContent
        '
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(250, 60)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(950, 640)
        Me.pnlContent.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        '
        'lblLogo
        '
        Me.lblLogo.AutoSize = False
        Me.lblLogo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLogo.Location = New System.Drawing.Point(0, 0)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(250, 60)
        Me.lblLogo.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblLogo.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblLogo.Values.Text = "LORLERIO DİJİTAL"
        '
        'btnAnasayfa
        '
        Me.btnAnasayfa.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnAnasayfa.Height = 50
        Me.btnAnasayfa.Name = "btnAnasayfa"
        Me.btnAnasayfa.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnAnasayfa.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnAnasayfa.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnAnasayfa.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnAnasayfa.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnAnasayfa.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnAnasayfa.Values.Text = "ANASAYFA"
        '
        'btnAraclar
        '
        Me.btnAraclar.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnAraclar.Height = 50
        Me.btnAraclar.Name = "btnAraclar"
        Me.btnAraclar.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnAraclar.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnAraclar.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnAraclar.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnAraclar.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnAraclar.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnAraclar.Values.Text = "Arac Yonetimi"
        '
        'btnMusteriler
        '
        Me.btnMusteriler.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnMusteriler.Height = 50
        Me.btnMusteriler.Name = "btnMusteriler"
        Me.btnMusteriler.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnMusteriler.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnMusteriler.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnMusteriler.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnMusteriler.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnMusteriler.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnMusteriler.Values.Text = "Musteri Yonetimi"
        '
        'btnSozlesmeler
        '
        Me.btnSozlesmeler.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnSozlesmeler.Height = 50
        Me.btnSozlesmeler.Name = "btnSozlesmeler"
        Me.btnSozlesmeler.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnSozlesmeler.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnSozlesmeler.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnSozlesmeler.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnSozlesmeler.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnSozlesmeler.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnSozlesmeler.Values.Text = "Sozlesme Listesi"
        '
        'btnSozlesmeOlustur
        '
        Me.btnSozlesmeOlustur.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnSozlesmeOlustur.Height = 50
        Me.btnSozlesmeOlustur.Name = "btnSozlesmeOlustur"
        Me.btnSozlesmeOlustur.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnSozlesmeOlustur.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnSozlesmeOlustur.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnSozlesmeOlustur.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnSozlesmeOlustur.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnSozlesmeOlustur.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnSozlesmeOlustur.Values.Text = "Sozlesme Olustur"
        '
        'btnAyarlar
        '
        Me.btnAyarlar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnAyarlar.Height = 50
        Me.btnAyarlar.Name = "btnAyarlar"
        Me.btnAyarlar.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnAyarlar.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnAyarlar.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnAyarlar.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnAyarlar.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnAyarlar.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnAyarlar.Values.Text = "Firma ve Ayarlar"
        '
        'lblBaslik
        '
        Me.lblBaslik.AutoSize = False
        Me.lblBaslik.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBaslik.Location = New System.Drawing.Point(0, 0)
        Me.lblBaslik.Name = "lblBaslik"
        Me.lblBaslik.Size = New System.Drawing.Size(950, 60)
        Me.lblBaslik.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblBaslik.Values.Text = "  LORLERIO DİJİTAL OTOMASYON"
        '
        'btnGuncelle
        '
        Me.btnGuncelle.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnGuncelle.Height = 45
        Me.btnGuncelle.Name = "btnGuncelle"
        Me.btnGuncelle.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnGuncelle.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnGuncelle.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnGuncelle.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnGuncelle.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnGuncelle.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnGuncelle.Values.Text = "Guncelleme Kontrol"
        '
        'btnHakkinda
        '
        Me.btnHakkinda.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnHakkinda.Height = 45
        Me.btnHakkinda.Name = "btnHakkinda"
        Me.btnHakkinda.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnHakkinda.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.btnHakkinda.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnHakkinda.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnHakkinda.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnHakkinda.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnHakkinda.Values.Text = "Hakkımızda"
        '
        'btnTalep
        '
        Me.btnTalep.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnTalep.Height = 50
        Me.btnTalep.Name = "btnTalep"
        Me.btnTalep.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnTalep.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.btnTalep.StateCommon.Border.Color1 = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnTalep.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Bottom
        Me.btnTalep.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnTalep.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnTalep.Values.Text = "💡 Özel İstek / Destek"
        '
        'AnaForm
        '
        Me.ClientSize = New System.Drawing.Size(1200, 700)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlMenu)
        Me.Name = "AnaForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanrinorDijital Otomasyon"
        CType(Me.pnlMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMenu.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        CType(Me.pnlContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMenu As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblLogo As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnAnasayfa As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAraclar As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnMusteriler As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSozlesmeler As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSozlesmeOlustur As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAyarlar As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTalep As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnHakkinda As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnGuncelle As Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlTop As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlContent As Krypton.Toolkit.KryptonPanel
End Class
