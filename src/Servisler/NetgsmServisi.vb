' Sends SMS messages and queries account credit through an HTTP SMS gateway, with the user code,
' password and sender title read from row Id=1 of the Ayarlar table over the OleDb connection
' string in VeritabaniModulu. Both methods load credentials first and stop early on a database
' error or an empty user code or password. They then post to a path appended to the NetgsmAdres
' app setting through one shared HttpClient. Neither method throws: SmsGonderAsync reports False,
' and BakiyeSorgulaAsync returns a Turkish status text instead of a balance.
Imports System.Net.Http
Imports System.Text
Imports System.Data.OleDb

Namespace Servisler
Public Class NetgsmServisi
    ''' <summary>
    ''' Shared by both methods and every call; the 5-second timeout turns a slow gateway into a
    ''' caught exception, so the caller gets the failure value instead of waiting.
    ''' </summary>
    Private Shared ReadOnly client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(5)}

    '#######################################################
    ' SMS GÖNDERME OPERASYONU
    '#######################################################
    Public Shared Async Function SmsGonderAsync(numara As String, mesaj As String) As Task(Of Boolean)
        ' These empty defaults remain when no settings row exists, and the check after loading
        ' then turns them into a False result.
        Dim userCode As String = ""
        Dim password As String = ""
        Dim header As String = ""

        'AYARLARI VERİTABANINDAN ÇEK
        Try
            Using baglanti As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                Using komut As New OleDbCommand("SELECT NetgsmUsercode, NetgsmPassword, NetgsmTitle FROM Ayarlar WHERE Id=1", baglanti)
                    baglanti.Open()
                    Using dr As OleDbDataReader = komut.ExecuteReader()
                        ' Only one row is read, since the query filters on Id=1; a DBNull column
                        ' becomes an empty string through ToString.
                        If dr.Read() Then
                            userCode = dr("NetgsmUsercode").ToString()
                            password = dr("NetgsmPassword").ToString()
                            header = dr("NetgsmTitle").ToString()
                        End If
                    End Using
                End Using
            End Using
        Catch
            ' Any database failure, such as a missing table or column, ends the send with False
            ' instead of propagating.
            Return False
        End Try

        ' The header may be empty; only the user code and password are required to attempt a send.
        If String.IsNullOrEmpty(userCode) OrElse String.IsNullOrEmpty(password) Then Return False

        Try
            Dim content As New MultipartFormDataContent()
            content.Add(New StringContent(userCode), "usercode")
            content.Add(New StringContent(password), "password")
            content.Add(New StringContent(numara), "gsmno")
            content.Add(New StringContent(mesaj), "message")
            content.Add(New StringContent(header), "msgheader")

            ' The HTTP status code is not inspected; only the body decides success, and timeouts
            ' or network errors are caught below.
            Dim resp As HttpResponseMessage = Await client.PostAsync(ConfigurationManager.AppSettings("NetgsmAdres") & "/sms/send/get", content)

            ' The gateway reply is plain text, so "00 123456" yields True, while a reply such as
            ' "30" yields False.
            Dim result As String = Await resp.Content.ReadAsStringAsync()
            'Netgsm Kodları genelde 00 ile başlar (00 başarı)
            Return result.StartsWith("00")

        Catch
            Return False
        End Try
    End Function

    '#######################################################
    ' BAKİYE SORGULAMA (XML API)
    '#######################################################
    Public Shared Async Function BakiyeSorgulaAsync() As Task(Of String)
        Dim userCode As String = ""
        Dim password As String = ""

        'AYARLARI VERİTABANINDAN ÇEK
        Try
            Using baglanti As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                Using komut As New OleDbCommand("SELECT NetgsmUsercode, NetgsmPassword FROM Ayarlar WHERE Id=1", baglanti)
                    baglanti.Open()
                    Using dr As OleDbDataReader = komut.ExecuteReader()
                        If dr.Read() Then
                            userCode = dr("NetgsmUsercode").ToString()
                            password = dr("NetgsmPassword").ToString()
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' This text differs from the query failure text, so the caller can tell a database
            ' problem from a gateway problem.
            Return "Hata: DB bağlantısı"
        End Try

        If String.IsNullOrEmpty(userCode) OrElse String.IsNullOrEmpty(password) Then Return "Kullanıcı eksik."


        Try
            ' XML İstek Gövdesi
            Dim req As String = $"<?xml version=""1.0"" encoding=""iso-8859-9""?><mainbody><header><usercode>{System.Security.SecurityElement.Escape(userCode)}</usercode><password>{System.Security.SecurityElement.Escape(password)}</password><storkey></storkey></header></mainbody>"
            Dim content As New StringContent(req, Encoding.GetEncoding("iso-8859-9"), "application/xml")

            Dim res As HttpResponseMessage = Await client.PostAsync(ConfigurationManager.AppSettings("NetgsmAdres") & "/balance/list/xml", content)
            Dim data As String = Await res.Content.ReadAsStringAsync()


            ' The non-greedy pattern takes the first balance element; "<balance> 1500
            ' adet</balance>" is trimmed and cut at the first space, giving "1500 Kredi".
            Dim match As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(data, "<balance>(.*?)</balance>")
            If match.Success Then
                Return match.Groups(1).Value.Trim().Split(" "c)(0) & " Kredi"
            End If

            ' Plain-text fallback: for "00 250" the numeric second token gives "250 Kredi". A lone
            ' code, such as "30" for a wrong account, is an error code and not credit.
            Dim parts = data.Split(" "c)
            If parts.Length > 1 AndAlso IsNumeric(parts(1)) Then Return parts(1) & " Kredi"

            ' This covers bodies that have neither a balance element nor a numeric second token.
            Return "Sorgu Hatası"
        Catch ex As Exception
            Return "Sorgu Hatası"
        End Try
    End Function
End Class
End Namespace
