<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AracForm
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
        Me.lblPlaka = New Krypton.Toolkit.KryptonLabel()
        Me.txtPlaka = New Krypton.Toolkit.KryptonTextBox()
        Me.lblMarka = New Krypton.Toolkit.KryptonLabel()
        Me.txtMarka = New Krypton.Toolkit.KryptonTextBox()
        Me.lblModel = New Krypton.Toolkit.KryptonLabel()
        Me.txtModel = New Krypton.Toolkit.KryptonTextBox()
        Me.lblYil = New Krypton.Toolkit.KryptonLabel()
        Me.numYil = New Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblKm = New Krypton.Toolkit.KryptonLabel()
        Me.numKm = New Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblYakit = New Krypton.Toolkit.KryptonLabel()
        Me.cbYakit = New Krypton.Toolkit.KryptonComboBox()
        Me.lblVize = New Krypton.Toolkit.KryptonLabel()
        Me.dtVize = New Krypton.Toolkit.KryptonDateTimePicker()
        Me.chkGps = New Krypton.Toolkit.KryptonCheckBox()
        Me.chkHasar = New Krypton.Toolkit.KryptonCheckBox()
        Me.chkKlasik = New Krypton.Toolkit.KryptonCheckBox()
        Me.chkTicari = New Krypton.Toolkit.KryptonCheckBox()
        Me.btnKaydet = New Krypton.Toolkit.KryptonButton()
        Me.btnTemizle = New Krypton.Toolkit.KryptonButton()
        Me.btnSil = New Krypton.Toolkit.KryptonButton()
        Me.lblArama = New Krypton.Toolkit.KryptonLabel()
        Me.txtArama = New Krypton.Toolkit.KryptonTextBox()
        Me.dgv = New Krypton.Toolkit.KryptonDataGridView()
        Me.pnlTop.SuspendLayout()
        CType(Me.cbYakit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblBaslik)
        Me.pnlTop.Controls.Add(Me.lblPlaka)
        Me.pnlTop.Controls.Add(Me.txtPlaka)
        Me.pnlTop.Controls.Add(Me.lblMarka)
        Me.pnlTop.Controls.Add(Me.txtMarka)
        Me.pnlTop.Controls.Add(Me.lblModel)
        Me.pnlTop.Controls.Add(Me.txtModel)
        Me.pnlTop.Controls.Add(Me.lblYil)
        Me.pnlTop.Controls.Add(Me.numYil)
        Me.pnlTop.Controls.Add(Me.lblKm)
        Me.pnlTop.Controls.Add(Me.numKm)
        Me.pnlTop.Controls.Add(Me.lblYakit)
        Me.pnlTop.Controls.Add(Me.cbYakit)
        Me.pnlTop.Controls.Add(Me.lblVize)
        Me.pnlTop.Controls.Add(Me.dtVize)
        Me.pnlTop.Controls.Add(Me.chkGps)
        Me.pnlTop.Controls.Add(Me.chkHasar)
        Me.pnlTop.Controls.Add(Me.chkKlasik)
        Me.pnlTop.Controls.Add(Me.chkTicari)
        Me.pnlTop.Controls.Add(Me.btnKaydet)
        Me.pnlTop.Controls.Add(Me.btnTemizle)
        Me.pnlTop.Controls.Add(Me.btnSil)
        Me.pnlTop.Controls.Add(Me.lblArama)
        Me.pnlTop.Controls.Add(Me.txtArama)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Height = 220
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        '
        'lblBaslik
        '
        Me.lblBaslik.Location = New System.Drawing.Point(20, 10)
        Me.lblBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBaslik.Values.Text = "YENİ ARAÇ EKLE"
        '
        'lblPlaka
        '
        Me.lblPlaka.Location = New System.Drawing.Point(20, 50)
        Me.lblPlaka.Values.Text = "Plaka:"
        '
        'txtPlaka
        '
        Me.txtPlaka.Location = New System.Drawing.Point(120, 46)
        Me.txtPlaka.Size = New System.Drawing.Size(200, 27)
        Me.txtPlaka.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblMarka
        '
        Me.lblMarka.Location = New System.Drawing.Point(20, 85)
        Me.lblMarka.Values.Text = "Marka:"
        '
        'txtMarka
        '
        Me.txtMarka.Location = New System.Drawing.Point(120, 81)
        Me.txtMarka.Size = New System.Drawing.Size(200, 27)
        Me.txtMarka.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblModel
        '
        Me.lblModel.Location = New System.Drawing.Point(20, 120)
        Me.lblModel.Values.Text = "Model:"
        '
        'txtModel
        '
        Me.txtModel.Location = New System.Drawing.Point(120, 116)
        Me.txtModel.Size = New System.Drawing.Size(200, 27)
        Me.txtModel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblYil
        '
        Me.lblYil.Location = New System.Drawing.Point(20, 155)
        Me.lblYil.Values.Text = "Yıl:"
        '
        'numYil
        '
        Me.numYil.Location = New System.Drawing.Point(120, 151)
        Me.numYil.Minimum = 1900
        Me.numYil.Maximum = 2100
        Me.numYil.Value = System.DateTime.Now.Year
        Me.numYil.Size = New System.Drawing.Size(200, 26)
        '
        'lblKm
        '
        Me.lblKm.Location = New System.Drawing.Point(20, 190)
        Me.lblKm.Values.Text = "Geliş KM:"
        '
        'numKm
        '
        Me.numKm.Location = New System.Drawing.Point(120, 186)
        Me.numKm.Maximum = 2000000
        Me.numKm.Size = New System.Drawing.Size(200, 26)
        '
        'lblYakit
        '
        Me.lblYakit.Location = New System.Drawing.Point(350, 50)
        Me.lblYakit.Values.Text = "Yakıt Tipi:"
        '
        'cbYakit
        '
        Me.cbYakit.Location = New System.Drawing.Point(450, 46)
        Me.cbYakit.Size = New System.Drawing.Size(200, 25)
        Me.cbYakit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbYakit.Items.AddRange(New Object() {"DİZEL", "BENZİN", "LPG", "ELEKTRİK", "HİBRİT"})
        Me.cbYakit.SelectedIndex = 0
        '
        'lblVize
        '
        Me.lblVize.Location = New System.Drawing.Point(350, 85)
        Me.lblVize.Values.Text = "Vize Bitiş:"
        '
        'dtVize
        '
        Me.dtVize.Location = New System.Drawing.Point(450, 81)
        Me.dtVize.Size = New System.Drawing.Size(200, 25)
        '
        'chkGps
        '
        Me.chkGps.Location = New System.Drawing.Point(350, 120)
        Me.chkGps.Values.Text = "Araçta GPS Cihazı Var"
        '
        'chkHasar
        '
        Me.chkHasar.Location = New System.Drawing.Point(350, 150)
        Me.chkHasar.Values.Text = "Ağır Hasar Kayıtlı"
        '
        'chkKlasik
        '
        Me.chkKlasik.Location = New System.Drawing.Point(350, 180)
        Me.chkKlasik.Values.Text = "Klasik Araç"
        '
        'chkTicari
        '
        Me.chkTicari.Location = New System.Drawing.Point(470, 180)
        Me.chkTicari.Values.Text = "Ticari Araç"
        '
        'btnKaydet
        '
        Me.btnKaydet.Location = New System.Drawing.Point(680, 46)
        Me.btnKaydet.Size = New System.Drawing.Size(120, 35)
        Me.btnKaydet.Values.Text = "Kaydet"
        '
        'btnTemizle
        '
        Me.btnTemizle.Location = New System.Drawing.Point(680, 86)
        Me.btnTemizle.Size = New System.Drawing.Size(120, 35)
        Me.btnTemizle.Values.Text = "Temizle"
        '
        'btnSil
        '
        Me.btnSil.Location = New System.Drawing.Point(680, 126)
        Me.btnSil.Size = New System.Drawing.Size(120, 35)
        Me.btnSil.Values.Text = "Seçili Aracı Sil"
        '
        'lblArama
        '
        Me.lblArama.Location = New System.Drawing.Point(820, 46)
        Me.lblArama.Values.Text = "Araç Ara (Plaka, Marka, Model):"
        '
        'txtArama
        '
        Me.txtArama.Location = New System.Drawing.Point(820, 70)
        Me.txtArama.Size = New System.Drawing.Size(250, 30)
        '
        'dgv
        '
        Me.btnSil.StateCommon.Back.Color1 = System.Drawing.Color.LightCoral
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.ReadOnly = True
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        '
        'AracForm
        '
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "AracForm"
        Me.Text = "LanrinorDijital Otomasyon - Araç Yönetimi"
        Me.pnlTop.ResumeLayout(False)
        CType(Me.cbYakit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPlaka As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPlaka As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblMarka As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtMarka As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblModel As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtModel As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblYil As Krypton.Toolkit.KryptonLabel
    Friend WithEvents numYil As Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblKm As Krypton.Toolkit.KryptonLabel
    Friend WithEvents numKm As Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblYakit As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cbYakit As Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblVize As Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtVize As Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents chkGps As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkHasar As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkKlasik As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkTicari As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnKaydet As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTemizle As Krypton.Toolkit.KryptonButton
    Friend WithEvents dgv As Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnSil As Krypton.Toolkit.KryptonButton
    Friend WithEvents lblArama As Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtArama As Krypton.Toolkit.KryptonTextBox
End Class
