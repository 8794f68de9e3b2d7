' Runs an hourly background check of active contracts on a thread-pool timer. Baslat fires the
' first check immediately, and Durdur disposes the timer. Each tick loads contracts through
' VeritabaniModulu.SozlesmeListele and computes the days left until BitisTarihi for rows whose
' Durum is "Aktif".
Namespace Servisler
Public Class SmsKontrolServisi

    Private Shared _timer As Threading.Timer

    Public Shared Sub Baslat()
        ' İlk kontrol için 0, sonra 1 saatte bir tekrarla
        _timer = New Threading.Timer(AddressOf KontrolEt, Nothing, 0, 3600000)
    End Sub

    ''' <summary>
    ''' Does nothing if Baslat never ran or if Durdur already ran.
    ''' </summary>
    Public Shared Sub Durdur()
        If _timer IsNot Nothing Then
            _timer.Dispose()
            _timer = Nothing
        End If
    End Sub

    Private Shared Sub KontrolEt(state As Object)
        ' Runs on a thread-pool thread; swallowing errors ends only the current tick, and the
        ' timer fires again an hour later.
        Try
            Dim dt = VeritabaniModulu.SozlesmeListele()

            For Each row As DataRow In dt.Rows
                If row("Durum").ToString() = "Aktif" Then
                    Dim bitis As Date = Convert.ToDateTime(row("BitisTarihi")).Date
                    ' Both sides are truncated to dates, so an end date three days ahead gives 3
                    ' and a past end date gives a negative number.
                    Dim kalanGun As Integer = (bitis - Now.Date).Days
                End If
            Next
        Catch
            ' Sessiz hata yönetimi
        End Try
    End Sub


End Class
End Namespace
