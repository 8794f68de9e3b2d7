Imports Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MusteriForm
    Inherits System.Windows.Forms.Form

    'Form Kendi `Dispose` metodunu geçersiz kılıyor ve bileşen listesini temizliyor.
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

    'Windows Form Tasarımcısı için gerekli
    Private components As System.ComponentModel.IContainer

    'NOT: Aşağıdaki yordam Windows Form Tasarımcısı için gerekli
    'Windows Form Tasarımcısı kullanılarak değiştirilebilir.  
    'Kod düzenleyicisini kullanarak değiştirmeyin.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblBaslik = New KryptonLabel()
        Me.lblFirma = New KryptonLabel()
        Me.txtFirma = New KryptonTextBox()
        Me.lblVergiDairesi = New KryptonLabel()
        Me.txtVergiDairesi = New KryptonTextBox()
        Me.lblVergiNo = New KryptonLabel()
        Me.txtVergiNo = New KryptonTextBox()
        Me.lblYetkili = New KryptonLabel()
        Me.txtYetkili = New KryptonTextBox()
        Me.lblTelefon = New KryptonLabel()
        Me.txtTelefon = New KryptonTextBox()
        Me.lblEmail = New KryptonLabel()
        Me.txtEmail = New KryptonTextBox()
        Me.lblAdres = New KryptonLabel()
        Me.txtAdres = New KryptonTextBox()
        Me.btnKaydet = New KryptonButton()
        Me.btnTemizle = New KryptonButton()
        Me.btnSil = New KryptonButton()
        Me.lblArama = New KryptonLabel()
        Me.txtArama = New KryptonTextBox()
        Me.dgv = New KryptonDataGridView()
        Me.pnlTop.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Height = 220
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblBaslik)
        Me.pnlTop.Controls.Add(Me.lblFirma)
        Me.pnlTop.Controls.Add(Me.txtFirma)
        Me.pnlTop.Controls.Add(Me.lblVergiDairesi)
        Me.pnlTop.Controls.Add(Me.txtVergiDairesi)
        Me.pnlTop.Controls.Add(Me.lblVergiNo)
        Me.pnlTop.Controls.Add(Me.txtVergiNo)
        Me.pnlTop.Controls.Add(Me.lblYetkili)
        Me.pnlTop.Controls.Add(Me.txtYetkili)
        Me.pnlTop.Controls.Add(Me.lblTelefon)
        Me.pnlTop.Controls.Add(Me.txtTelefon)
        Me.pnlTop.Controls.Add(Me.lblEmail)
        Me.pnlTop.Controls.Add(Me.txtEmail)
        Me.pnlTop.Controls.Add(Me.lblAdres)
        Me.pnlTop.Controls.Add(Me.txtAdres)
        Me.pnlTop.Controls.Add(Me.btnKaydet)
        Me.pnlTop.Controls.Add(Me.btnTemizle)
        Me.pnlTop.Controls.Add(Me.btnSil)
        Me.pnlTop.Controls.Add(Me.lblArama)
        Me.pnlTop.Controls.Add(Me.txtArama)
        '
        'lblBaslik
        '
        Me.lblBaslik.Values.Text = "YENİ MÜŞTERİ EKLE"
        Me.lblBaslik.Location = New System.Drawing.Point(20, 10)
        Me.lblBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        '
        'lblFirma
        '
        Me.lblFirma.Values.Text = "Firma/Kişi Adı:"
        Me.lblFirma.Location = New System.Drawing.Point(20, 50)
        '
        'txtFirma
        '
        Me.txtFirma.Location = New System.Drawing.Point(120, 46)
        Me.txtFirma.Size = New System.Drawing.Size(200, 27)
        Me.txtFirma.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblVergiDairesi
        '
        Me.lblVergiDairesi.Values.Text = "Vergi Dairesi:"
        Me.lblVergiDairesi.Location = New System.Drawing.Point(20, 90)
        '
        'txtVergiDairesi
        '
        Me.txtVergiDairesi.Location = New System.Drawing.Point(120, 86)
        Me.txtVergiDairesi.Size = New System.Drawing.Size(200, 27)
        Me.txtVergiDairesi.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblVergiNo
        '
        Me.lblVergiNo.Values.Text = "Vergi/TC No:"
        Me.lblVergiNo.Location = New System.Drawing.Point(20, 130)
        '
        'txtVergiNo
        '
        Me.txtVergiNo.Location = New System.Drawing.Point(120, 126)
        Me.txtVergiNo.Size = New System.Drawing.Size(200, 27)
        Me.txtVergiNo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblYetkili
        '
        Me.lblYetkili.Values.Text = "Yetkili:"
        Me.lblYetkili.Location = New System.Drawing.Point(350, 50)
        '
        'txtYetkili
        '
        Me.txtYetkili.Location = New System.Drawing.Point(430, 46)
        Me.txtYetkili.Size = New System.Drawing.Size(200, 27)
        Me.txtYetkili.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblTelefon
        '
        Me.lblTelefon.Values.Text = "Telefon:"
        Me.lblTelefon.Location = New System.Drawing.Point(350, 90)
        '
        'txtTelefon
        '
        Me.txtTelefon.Location = New System.Drawing.Point(430, 86)
        Me.txtTelefon.Size = New System.Drawing.Size(200, 27)
        Me.txtTelefon.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'lblEmail
        '
        Me.lblEmail.Values.Text = "E-Posta:"
        Me.lblEmail.Location = New System.Drawing.Point(350, 130)
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(430, 126)
        Me.txtEmail.Size = New System.Drawing.Size(200, 27)
        Me.txtEmail.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        '
        'lblAdres
        '
        Me.lblAdres.Values.Text = "Adres:"
        Me.lblAdres.Location = New System.Drawing.Point(20, 170)
        '
        'txtAdres
        '
        Me.txtAdres.Location = New System.Drawing.Point(120, 166)
        Me.txtAdres.Size = New System.Drawing.Size(510, 27)
        '
        'btnKaydet
        '
        Me.btnKaydet.Values.Text = "Kaydet"
        Me.btnKaydet.Location = New System.Drawing.Point(680, 46)
        Me.btnKaydet.Size = New System.Drawing.Size(120, 35)
        '
        'btnTemizle
        '
        Me.btnTemizle.Values.Text = "Temizle"
        Me.btnTemizle.Location = New System.Drawing.Point(680, 86)
        Me.btnTemizle.Size = New System.Drawing.Size(120, 35)
        '
        'btnSil
        '
        Me.btnSil.Values.Text = "Seçili Olanı Sil"
        Me.btnSil.Location = New System.Drawing.Point(680, 126)
        Me.btnSil.Size = New System.Drawing.Size(120, 35)
        '
        'lblArama
        '
        Me.lblArama.Values.Text = "Müşteri Ara (Firma, Yetkili, Vergi No):"
        Me.lblArama.Location = New System.Drawing.Point(820, 46)
        '
        'txtArama
        '
        Me.txtArama.Location = New System.Drawing.Point(820, 70)
        Me.txtArama.Size = New System.Drawing.Size(250, 30)
        '
        'Düğme renklendirilmeleri
        '
        Me.btnSil.StateCommon.Back.Color1 = System.Drawing.Color.LightCoral
        '
        'dgv
        '
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.ReadOnly = True
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        '
        'MusteriForm
        '
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "MusteriForm"
        Me.Text = "LanrinorDijital Otomasyon - Müşteri Yönetimi"
        Me.pnlTop.ResumeLayout(False)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblBaslik As KryptonLabel
    Friend WithEvents lblFirma As KryptonLabel
    Friend WithEvents txtFirma As KryptonTextBox
    Friend WithEvents lblVergiDairesi As KryptonLabel
    Friend WithEvents txtVergiDairesi As KryptonTextBox
    Friend WithEvents lblVergiNo As KryptonLabel
    Friend WithEvents txtVergiNo As KryptonTextBox
    Friend WithEvents lblYetkili As KryptonLabel
    Friend WithEvents txtYetkili As KryptonTextBox
    Friend WithEvents lblTelefon As KryptonLabel
    Friend WithEvents txtTelefon As KryptonTextBox
    Friend WithEvents lblEmail As KryptonLabel
    Friend WithEvents txtEmail As KryptonTextBox
    Friend WithEvents lblAdres As KryptonLabel
    Friend WithEvents txtAdres As KryptonTextBox
    Friend WithEvents btnKaydet As KryptonButton
    Friend WithEvents btnTemizle As KryptonButton
    Friend WithEvents dgv As KryptonDataGridView
    Friend WithEvents btnSil As KryptonButton
    Friend WithEvents lblArama As KryptonLabel
    Friend WithEvents txtArama As KryptonTextBox
End Class
