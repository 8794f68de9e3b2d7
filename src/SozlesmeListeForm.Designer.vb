<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SozlesmeListeForm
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
        Me.btnTabTumu = New Krypton.Toolkit.KryptonCheckButton()
        Me.btnTabAktif = New Krypton.Toolkit.KryptonCheckButton()
        Me.btnTabBeklemede = New Krypton.Toolkit.KryptonCheckButton()
        Me.btnTabBiten = New Krypton.Toolkit.KryptonCheckButton()
        Me.btnTabIptal = New Krypton.Toolkit.KryptonCheckButton()
        Me.lblArama = New Krypton.Toolkit.KryptonLabel()
        Me.txtArama = New Krypton.Toolkit.KryptonTextBox()
        Me.btnIade = New Krypton.Toolkit.KryptonButton()
        Me.btnKiraSozlesmesi = New Krypton.Toolkit.KryptonButton()
        Me.btnCerceveSozlesmesi = New Krypton.Toolkit.KryptonButton()
        Me.btnHerIkiSozlesme = New Krypton.Toolkit.KryptonButton()
        Me.btnYenile = New Krypton.Toolkit.KryptonButton()
        Me.btnSozlesmeSil = New Krypton.Toolkit.KryptonButton()
        Me.lblBilgi = New Krypton.Toolkit.KryptonLabel()
        Me.dgv = New Krypton.Toolkit.KryptonDataGridView()
        Me.btnTeslimTutanagi = New Krypton.Toolkit.KryptonButton()
        Me.btnKabisBildir = New Krypton.Toolkit.KryptonButton()
        Me.btnKabisPortal = New Krypton.Toolkit.KryptonButton()
        Me.btnKabisKopyala = New Krypton.Toolkit.KryptonButton()
        Me.btnKabisManuel = New Krypton.Toolkit.KryptonButton()
        Me.pnlTop.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Height = 135
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.pnlTop.Controls.Add(Me.btnTabTumu)
        Me.pnlTop.Controls.Add(Me.btnTabAktif)
        Me.pnlTop.Controls.Add(Me.btnTabBeklemede)
        Me.pnlTop.Controls.Add(Me.btnTabBiten)
        Me.pnlTop.Controls.Add(Me.btnTabIptal)
        Me.pnlTop.Controls.Add(Me.lblArama)
        Me.pnlTop.Controls.Add(Me.txtArama)
        Me.pnlTop.Controls.Add(Me.lblBilgi)
        Me.pnlTop.Controls.Add(Me.btnKabisManuel)
        Me.pnlTop.Controls.Add(Me.btnKabisKopyala)
        Me.pnlTop.Controls.Add(Me.btnKabisPortal)
        Me.pnlTop.Controls.Add(Me.btnSozlesmeSil)
        Me.pnlTop.Controls.Add(Me.btnYenile)
        Me.pnlTop.Controls.Add(Me.btnKabisBildir)
        Me.pnlTop.Controls.Add(Me.btnTeslimTutanagi)
        Me.pnlTop.Controls.Add(Me.btnHerIkiSozlesme)
        Me.pnlTop.Controls.Add(Me.btnCerceveSozlesmesi)
        Me.pnlTop.Controls.Add(Me.btnKiraSozlesmesi)
        Me.pnlTop.Controls.Add(Me.btnIade)
        '
        'btnIade
        '
        Me.btnIade.Location = New System.Drawing.Point(15, 8)
        Me.btnIade.Name = "btnIade"
        Me.btnIade.Size = New System.Drawing.Size(145, 36)
        Me.btnIade.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(30, 132, 73)
        Me.btnIade.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(22, 106, 58)
        Me.btnIade.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnIade.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnIade.Values.Text = "Seçili Aracı İade Al"
        '
        'btnKiraSozlesmesi
        '
        Me.btnKiraSozlesmesi.Location = New System.Drawing.Point(168, 8)
        Me.btnKiraSozlesmesi.Name = "btnKiraSozlesmesi"
        Me.btnKiraSozlesmesi.Size = New System.Drawing.Size(165, 36)
        Me.btnKiraSozlesmesi.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(41, 128, 185)
        Me.btnKiraSozlesmesi.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(31, 97, 141)
        Me.btnKiraSozlesmesi.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKiraSozlesmesi.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnKiraSozlesmesi.Values.Text = "1. Kira Sözleşmesi"
        '
        'btnCerceveSozlesmesi
        '
        Me.btnCerceveSozlesmesi.Location = New System.Drawing.Point(341, 8)
        Me.btnCerceveSozlesmesi.Name = "btnCerceveSozlesmesi"
        Me.btnCerceveSozlesmesi.Size = New System.Drawing.Size(165, 36)
        Me.btnCerceveSozlesmesi.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(52, 73, 94)
        Me.btnCerceveSozlesmesi.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(44, 62, 80)
        Me.btnCerceveSozlesmesi.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnCerceveSozlesmesi.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCerceveSozlesmesi.Values.Text = "2. Çerçeve Sözleşmesi"
        '
        'btnHerIkiSozlesme
        '
        Me.btnHerIkiSozlesme.Location = New System.Drawing.Point(514, 8)
        Me.btnHerIkiSozlesme.Name = "btnHerIkiSozlesme"
        Me.btnHerIkiSozlesme.Size = New System.Drawing.Size(155, 36)
        Me.btnHerIkiSozlesme.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(142, 68, 173)
        Me.btnHerIkiSozlesme.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(115, 45, 145)
        Me.btnHerIkiSozlesme.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnHerIkiSozlesme.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnHerIkiSozlesme.Values.Text = "İki Sözleşmeyi Aç"
        '
        'btnTeslimTutanagi
        '
        Me.btnTeslimTutanagi.Location = New System.Drawing.Point(677, 8)
        Me.btnTeslimTutanagi.Name = "btnTeslimTutanagi"
        Me.btnTeslimTutanagi.Size = New System.Drawing.Size(155, 36)
        Me.btnTeslimTutanagi.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(211, 84, 0)
        Me.btnTeslimTutanagi.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(160, 64, 0)
        Me.btnTeslimTutanagi.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnTeslimTutanagi.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnTeslimTutanagi.Values.Text = "Teslim Tutanağı"
        '
        'btnKabisBildir
        '
        Me.btnKabisBildir.Location = New System.Drawing.Point(840, 8)
        Me.btnKabisBildir.Name = "btnKabisBildir"
        Me.btnKabisBildir.Size = New System.Drawing.Size(185, 36)
        Me.btnKabisBildir.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(22, 160, 133)
        Me.btnKabisBildir.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(17, 122, 101)
        Me.btnKabisBildir.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKabisBildir.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnKabisBildir.Values.Text = "KABİS'e Otomatik Gönder"
        '
        'btnYenile
        '
        Me.btnYenile.Location = New System.Drawing.Point(15, 48)
        Me.btnYenile.Name = "btnYenile"
        Me.btnYenile.Size = New System.Drawing.Size(85, 34)
        Me.btnYenile.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnYenile.Values.Text = "Yenile"
        '
        'btnSozlesmeSil
        '
        Me.btnSozlesmeSil.Location = New System.Drawing.Point(108, 48)
        Me.btnSozlesmeSil.Name = "btnSozlesmeSil"
        Me.btnSozlesmeSil.Size = New System.Drawing.Size(125, 34)
        Me.btnSozlesmeSil.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(192, 57, 43)
        Me.btnSozlesmeSil.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(146, 43, 33)
        Me.btnSozlesmeSil.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnSozlesmeSil.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSozlesmeSil.Values.Text = "Sözleşmeyi Sil"
        '
        'btnKabisPortal
        '
        Me.btnKabisPortal.Location = New System.Drawing.Point(241, 48)
        Me.btnKabisPortal.Name = "btnKabisPortal"
        Me.btnKabisPortal.Size = New System.Drawing.Size(155, 34)
        Me.btnKabisPortal.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(52, 73, 94)
        Me.btnKabisPortal.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(44, 62, 80)
        Me.btnKabisPortal.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKabisPortal.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnKabisPortal.Values.Text = "KABİS Portalı (EGM)"
        '
        'btnKabisKopyala
        '
        Me.btnKabisKopyala.Location = New System.Drawing.Point(404, 48)
        Me.btnKabisKopyala.Name = "btnKabisKopyala"
        Me.btnKabisKopyala.Size = New System.Drawing.Size(170, 34)
        Me.btnKabisKopyala.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(22, 160, 133)
        Me.btnKabisKopyala.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(17, 122, 101)
        Me.btnKabisKopyala.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKabisKopyala.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnKabisKopyala.Values.Text = "KABİS Bilgisini Kopyala"
        '
        'btnKabisManuel
        '
        Me.btnKabisManuel.Location = New System.Drawing.Point(582, 48)
        Me.btnKabisManuel.Name = "btnKabisManuel"
        Me.btnKabisManuel.Size = New System.Drawing.Size(165, 34)
        Me.btnKabisManuel.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(39, 174, 96)
        Me.btnKabisManuel.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(30, 132, 73)
        Me.btnKabisManuel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnKabisManuel.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnKabisManuel.Values.Text = "Bildirildi Olarak İşaretle"
        '
        'btnEOnay
        '
        Me.btnEOnay = New Krypton.Toolkit.KryptonButton()
        Me.btnEOnay.Location = New System.Drawing.Point(755, 48)
        Me.btnEOnay.Name = "btnEOnay"
        Me.btnEOnay.Size = New System.Drawing.Size(155, 34)
        Me.btnEOnay.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(0, 102, 204)
        Me.btnEOnay.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(0, 76, 153)
        Me.btnEOnay.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnEOnay.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnEOnay.Values.Text = "E-Onay Al (SMS)"
        Me.pnlTop.Controls.Add(Me.btnEOnay)
        '
        'btnTabTumu
        '
        Me.btnTabTumu.Location = New System.Drawing.Point(15, 95)
        Me.btnTabTumu.Size = New System.Drawing.Size(100, 30)
        Me.btnTabTumu.Values.Text = "Tüm Sözleşmeler"
        Me.btnTabTumu.Checked = False
        '
        'btnTabAktif
        '
        Me.btnTabAktif.Checked = True
        Me.btnTabAktif.Location = New System.Drawing.Point(120, 95)
        Me.btnTabAktif.Size = New System.Drawing.Size(100, 30)
        Me.btnTabAktif.Values.Text = "Aktif"
        '
        'btnTabBeklemede
        '
        Me.btnTabBeklemede.Location = New System.Drawing.Point(225, 95)
        Me.btnTabBeklemede.Size = New System.Drawing.Size(120, 30)
        Me.btnTabBeklemede.Values.Text = "Bekleme / Onaylı"
        '
        'btnTabBiten
        '
        Me.btnTabBiten.Location = New System.Drawing.Point(350, 95)
        Me.btnTabBiten.Size = New System.Drawing.Size(100, 30)
        Me.btnTabBiten.Values.Text = "Biten"
        '
        'btnTabIptal
        '
        Me.btnTabIptal.Location = New System.Drawing.Point(455, 95)
        Me.btnTabIptal.Size = New System.Drawing.Size(100, 30)
        Me.btnTabIptal.Values.Text = "İptal Edilenler"
        '
        'lblArama
        '
        Me.lblArama.Location = New System.Drawing.Point(700, 95)
        Me.lblArama.Values.Text = "Sözleşme Ara (Plaka, Firma, Durum):"
        '
        'txtArama
        '
        Me.txtArama.Location = New System.Drawing.Point(920, 95)
        Me.txtArama.Size = New System.Drawing.Size(250, 30)
        '
        'lblBilgi
        '
        Me.lblBilgi.Location = New System.Drawing.Point(920, 54)
        Me.lblBilgi.Name = "lblBilgi"
        Me.lblBilgi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.lblBilgi.Values.Text = "Yeşil: Aktif | Gri: İade"
        '
        'dgv
        '
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.ReadOnly = True
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv.ColumnHeadersHeight = 35
        Me.dgv.StateCommon.DataCell.Content.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.dgv.StateCommon.HeaderColumn.Content.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        '
        'SozlesmeListeForm
        '
        Me.ClientSize = New System.Drawing.Size(1500, 600)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "SozlesmeListeForm"
        Me.Text = "LanrinorDijital Otomasyon - Sozlesme Yonetim Listesi"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnTabTumu As Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnTabAktif As Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnTabBeklemede As Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnTabBiten As Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnTabIptal As Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents lblArama As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtArama As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnIade As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKiraSozlesmesi As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCerceveSozlesmesi As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnHerIkiSozlesme As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTeslimTutanagi As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnYenile As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSozlesmeSil As Krypton.Toolkit.KryptonButton
    Friend WithEvents lblBilgi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnKabisBildir As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKabisPortal As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKabisKopyala As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnKabisManuel As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEOnay As Krypton.Toolkit.KryptonButton
    Friend WithEvents dgv As Krypton.Toolkit.KryptonDataGridView
End Class
