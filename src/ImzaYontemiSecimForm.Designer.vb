<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImzaYontemiSecimForm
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
        Me.lblBaslik = New Krypton.Toolkit.KryptonLabel()
        Me.pnlOzet = New Krypton.Toolkit.KryptonPanel()
        Me.lblOzet = New Krypton.Toolkit.KryptonLabel()
        Me.btnSmsOnay = New Krypton.Toolkit.KryptonButton()
        Me.btnManuelImza = New Krypton.Toolkit.KryptonButton()
        Me.btnTaslak = New Krypton.Toolkit.KryptonButton()
        CType(Me.pnlOzet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOzet.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBaslik
        '
        Me.lblBaslik.Location = New System.Drawing.Point(20, 16)
        Me.lblBaslik.Name = "lblBaslik"
        Me.lblBaslik.Size = New System.Drawing.Size(490, 30)
        Me.lblBaslik.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBaslik.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.lblBaslik.Values.Text = "Sözleşme Başarıyla Oluşturuldu!"
        '
        'pnlOzet
        '
        Me.pnlOzet.Controls.Add(Me.lblOzet)
        Me.pnlOzet.Location = New System.Drawing.Point(20, 52)
        Me.pnlOzet.Name = "pnlOzet"
        Me.pnlOzet.Size = New System.Drawing.Size(500, 70)
        Me.pnlOzet.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlOzet.TabIndex = 0
        '
        'lblOzet
        '
        Me.lblOzet.Location = New System.Drawing.Point(12, 6)
        Me.lblOzet.Name = "lblOzet"
        Me.lblOzet.Size = New System.Drawing.Size(475, 56)
        Me.lblOzet.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblOzet.StateCommon.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lblOzet.StateCommon.ShortText.MultiLine = Krypton.Toolkit.InheritBool.[True]
        Me.lblOzet.Values.Text = "Musteri ve arac bilgisi..."
        '
        'btnSmsOnay
        '
        Me.btnSmsOnay.Location = New System.Drawing.Point(20, 135)
        Me.btnSmsOnay.Name = "btnSmsOnay"
        Me.btnSmsOnay.Size = New System.Drawing.Size(500, 72)
        Me.btnSmsOnay.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.btnSmsOnay.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(132, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnSmsOnay.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnSmsOnay.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnSmsOnay.StateCommon.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 8.5!)
        Me.btnSmsOnay.StateCommon.Content.LongText.Color1 = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnSmsOnay.Values.Text = "SMS ile Elektronik Onayli Imza"
        Me.btnSmsOnay.Values.ExtraText = vbCrLf & "Musteri ve yetkiliye SMS OTP kodlari gonderilerek aninda muhurlenir."
        '
        'btnManuelImza
        '
        Me.btnManuelImza.Location = New System.Drawing.Point(20, 219)
        Me.btnManuelImza.Name = "btnManuelImza"
        Me.btnManuelImza.Size = New System.Drawing.Size(500, 72)
        Me.btnManuelImza.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnManuelImza.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnManuelImza.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnManuelImza.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnManuelImza.StateCommon.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 8.5!)
        Me.btnManuelImza.StateCommon.Content.LongText.Color1 = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnManuelImza.Values.Text = "Manuel Islak Imza & Kase"
        Me.btnManuelImza.Values.ExtraText = vbCrLf & "Standart temiz sozlesmeler acilir; yazdirilip elden imzalatilir ve kaselenir."
        '
        'btnTaslak
        '
        Me.btnTaslak.Location = New System.Drawing.Point(20, 303)
        Me.btnTaslak.Name = "btnTaslak"
        Me.btnTaslak.Size = New System.Drawing.Size(500, 42)
        Me.btnTaslak.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.btnTaslak.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnTaslak.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnTaslak.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.btnTaslak.Values.Text = "Daha Sonra Imzala (Simdilik Taslak Olarak Birak)"
        '
        'ImzaYontemiSecimForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 363)
        Me.Controls.Add(Me.btnTaslak)
        Me.Controls.Add(Me.btnManuelImza)
        Me.Controls.Add(Me.btnSmsOnay)
        Me.Controls.Add(Me.pnlOzet)
        Me.Controls.Add(Me.lblBaslik)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImzaYontemiSecimForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sözleşme İmzalama Yöntemi Seçimi"
        CType(Me.pnlOzet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOzet.ResumeLayout(False)
        Me.pnlOzet.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblBaslik As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlOzet As Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblOzet As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnSmsOnay As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnManuelImza As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnTaslak As Krypton.Toolkit.KryptonButton
End Class
