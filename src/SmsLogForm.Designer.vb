Imports Krypton.Toolkit

Partial Class SmsLogForm
    Inherits KryptonForm

    ' Formu Tasarımı Yapılmadıysa Kod ile Kuruyoruz
    Private dgv As KryptonDataGridView

    Private Sub InitializeComponent()
        dgv = New KryptonDataGridView()
        CType(dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv
        '
        dgv.Dock = DockStyle.Fill
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.ReadOnly = True
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgv.RowHeadersVisible = False
        '
        'SmsLogForm
        '
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.dgv)
        Me.Name = "SmsLogForm"
        Me.Text = "SMS Gönderim Logları"
        Me.StartPosition = FormStartPosition.CenterParent
        CType(dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
