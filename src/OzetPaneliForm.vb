' Fills a summary panel with counts of idle and rented vehicles, active and pending contracts, and
' the SMS credit balance fetched online. Both form load and the refresh button call Yenile. Yenile
' reads the database counts first, writes them to the labels, and only then awaits the balance
' query.
Imports System.Data.OleDb
Public Class OzetPaneliForm
    Private Sub OzetPaneliForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Yenile()
    End Sub

    Private Sub btnYenile_Click(sender As Object, e As EventArgs) Handles btnYenile.Click
        Yenile()
    End Sub

    ''' <summary>
    ''' This is an Async Sub, so callers cannot await it. If a count query throws, the outer Catch
    ''' only sets the SMS label, and the count labels keep their previous values.
    ''' </summary>
    Public Async Sub Yenile()
        Try
            ' 1. VERİTABANINDAN HESAPLA
            Dim bosAracSayisi As Integer = VeritabaniModulu.AracSayisiGetir(False) ' Boştakiler
            Dim doluAracSayisi As Integer = VeritabaniModulu.AracSayisiGetir(True) ' Kiradakiler
            Dim aktifSozlesme As Integer = VeritabaniModulu.AktifSozlesmeSayisiGetir()

            ' Bekleyen Sözlesme Sayısı (Doğrudan sorguyla alıyoruz)
            Dim bekleyenCount As Integer = 0
            ' If the pending-count query fails, the error is swallowed and the count stays 0, so
            ' the panel shows something like "3 / 0".
            Try
                Using baglanti As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                    Using cmd As New OleDbCommand("SELECT COUNT(*) FROM Sozlesmeler WHERE Durum='Bekliyor'", baglanti)
                        baglanti.Open()
                        bekleyenCount = Convert.ToInt32(cmd.ExecuteScalar())
                    End Using
                End Using
            Catch
            End Try

            ' --- Verileri Ekrana Yaz ---
            lblBosArac.Text = bosAracSayisi.ToString()
            lblDoluArac.Text = doluAracSayisi.ToString()

            lblSozlesmeBaslik.Values.Text = "AKTİF / BEKLEYEN"
            lblSozlesme.Text = aktifSozlesme.ToString() & " / " & bekleyenCount.ToString()
            ' Font küçültme (Sığması için)
            lblSozlesme.StateCommon.ShortText.Font = New Font("Segoe UI", 24, FontStyle.Bold)

            ' 2. SMS BAKİYESİNİ İTERNETTEN AL
            lblSms.Text = "Sorgulanıyor..."
            Dim bakiye As String = Await RalveLin.Servisler.NetgsmServisi.BakiyeSorgulaAsync()
            lblSms.Text = bakiye

        Catch ex As Exception
            lblSms.Text = "Bağlantı Yok"
        End Try
    End Sub
End Class
