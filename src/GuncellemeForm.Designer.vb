<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuncellemeForm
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

    Private Sub InitializeComponent()
        Me.pnlHeader = New Krypton.Toolkit.KryptonPanel()
        Me.lblTitle = New Krypton.Toolkit.KryptonLabel()
        Me.lblSubtitle = New Krypton.Toolkit.KryptonLabel()
        Me.lblBilgi = New Krypton.Toolkit.KryptonLabel()
        Me.txtSurumNotlari = New Krypton.Toolkit.KryptonRichTextBox()
        Me.lblDurum = New Krypton.Toolkit.KryptonLabel()
        Me.pbIlerleme = New System.Windows.Forms.ProgressBar()
        Me.lblAltBilgi = New Krypton.Toolkit.KryptonLabel()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Controls.Add(Me.lblSubtitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Height = 70
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(540, 70)
        Me.pnlHeader.StateCommon.Color1 = System.Drawing.Color.FromArgb(20, 90, 50)
        Me.pnlHeader.StateCommon.Color2 = System.Drawing.Color.FromArgb(14, 43, 82)
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(20, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.StateCommon.ShortText.Color1 = System.Drawing.Color.White
        Me.lblTitle.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Values.Text = "LORLERIO DİJİTAL OTOMASYON"
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Location = New System.Drawing.Point(22, 38)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(240, 195, 48)
        Me.lblSubtitle.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSubtitle.Values.Text = "Otomatik Sistem Güncellemesi (Zorunlu)"
        '
        'lblBilgi
        '
        Me.lblBilgi.Location = New System.Drawing.Point(22, 85)
        Me.lblBilgi.Name = "lblBilgi"
        Me.lblBilgi.Size = New System.Drawing.Size(496, 24)
        Me.lblBilgi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblBilgi.Values.Text = "Yeni bir sürüm mevcut. Güncelleme zorunludur."
        '
        'txtSurumNotlari
        '
        Me.txtSurumNotlari.Location = New System.Drawing.Point(26, 120)
        Me.txtSurumNotlari.Name = "txtSurumNotlari"
        Me.txtSurumNotlari.ReadOnly = True
        Me.txtSurumNotlari.Size = New System.Drawing.Size(480, 120)
        Me.txtSurumNotlari.StateCommon.Back.Color1 = System.Drawing.Color.WhiteSmoke
        Me.txtSurumNotlari.StateCommon.Content.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSurumNotlari.Text = "Sürüm notları yükleniyor..."
        '
        'lblDurum
        '
        Me.lblDurum.Location = New System.Drawing.Point(22, 255)
        Me.lblDurum.Name = "lblDurum"
        Me.lblDurum.Size = New System.Drawing.Size(496, 20)
        Me.lblDurum.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblDurum.Values.Text = "Sunucuya bağlanılıyor, indirme başlıyor..."
        '
        'pbIlerleme
        '
        Me.pbIlerleme.Location = New System.Drawing.Point(26, 280)
        Me.pbIlerleme.Name = "pbIlerleme"
        Me.pbIlerleme.Size = New System.Drawing.Size(480, 25)
        Me.pbIlerleme.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'lblAltBilgi
        '
        Me.lblAltBilgi.Location = New System.Drawing.Point(22, 310)
        Me.lblAltBilgi.Name = "lblAltBilgi"
        Me.lblAltBilgi.Size = New System.Drawing.Size(496, 20)
        Me.lblAltBilgi.StateCommon.ShortText.Color1 = System.Drawing.Color.Gray
        Me.lblAltBilgi.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblAltBilgi.Values.Text = "İndirme bitince program kapanacak ve yeni sürüm otomatik olarak kurulacaktır."
        '
        'GuncellemeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(540, 350)
        Me.Controls.Add(Me.lblAltBilgi)
        Me.Controls.Add(Me.pbIlerleme)
        Me.Controls.Add(Me.lblDurum)
        Me.Controls.Add(Me.txtSurumNotlari)
        Me.Controls.Add(Me.lblBilgi)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GuncellemeForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Güncelleme İndiriliyor..."
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents pnlHeader As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblTitle As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSubtitle As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBilgi As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSurumNotlari As Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents lblDurum As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pbIlerleme As System.Windows.Forms.ProgressBar
    Friend WithEvents lblAltBilgi As Krypton.Toolkit.KryptonLabel
End Class
