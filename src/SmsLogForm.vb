' Shows the SMS send log in a grid, newest first, with each entry's contract number, customer firm
' name and vehicle plate added.
Imports System.Data.OleDb

Partial Public Class SmsLogForm
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub SmsLogForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoglariYukle()
    End Sub

    Private Sub LoglariYukle()
        Try
            ' The LEFT JOINs keep log rows that have no matching contract, customer or vehicle,
            ' and leave those columns empty. Access SQL needs the parentheses around nested joins.
            Using cn As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                ' SmsLog tablosundan verileri çek; Sözleşme, Müşteri ve Araç tablolarıyla birleştir
                Dim sql As String = "SELECT l.Id, l.GonderimTarihi, s.SozlesmeNo, m.FirmaAdi AS Musteri, a.Plaka, l.SmsTipi, l.Durum, l.Mesaj " &
                                    "FROM ((SmsLog l LEFT JOIN Sozlesmeler s ON l.SozlesmeId = s.Id) " &
                                    "LEFT JOIN Musteriler m ON s.MusteriId = m.Id) " &
                                    "LEFT JOIN Araclar a ON s.AracId = a.Id " &
                                    "ORDER BY l.GonderimTarihi DESC"

                Dim da As New OleDbDataAdapter(sql, cn)
                Dim dt As New DataTable()
                ' Fill opens and closes the connection itself, so the code never calls Open.
                da.Fill(dt)
                dgv.DataSource = dt
            End Using
        Catch ex As Exception
            ' On failure only the message box appears, and the grid keeps no new data.
            MessageBox.Show("Loglar yüklenirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
