' Stand-in for the Netgsm SMS service: /sms/send/get (multipart form: usercode, password, gsmno,
' message, msgheader) checks the account, takes one credit, records the SMS in sms.log and answers
' "00 <id>"; /balance/list/xml answers the remaining credit inside <balance>. A wrong account gets
' the bare error code "30" from both.
Module Netgsm
    Public Kredi As Integer
    Private _sonId As Long = Date.Now.Ticks \ 10000000

    Private Function HesapDogruMu(kullanici As String, sifre As String) As Boolean
        Return kullanici = Ayar("NetgsmKullanici") AndAlso sifre = Ayar("NetgsmSifre")
    End Function

    Public Function SmsGonder(icerikTuru As String, govde As Byte()) As String
        Dim alanlar = FormAlanlari(icerikTuru, Encoding.UTF8.GetString(govde))
        Dim al = Function(ad As String) If(alanlar.ContainsKey(ad), alanlar(ad), "")
        Dim cevap As String
        SyncLock Kilit
            If Not HesapDogruMu(al("usercode"), al("password")) Then
                cevap = "30" ' geçersiz kullanıcı adı / şifre
            ElseIf Kredi <= 0 Then
                cevap = "80" ' kredi yok, gönderim yapılmadı
            Else
                Kredi -= 1
                _sonId += 1
                cevap = "00 " & _sonId
            End If
        End SyncLock
        KayitEkle("sms.log", $"[{Date.Now:dd.MM.yyyy HH:mm:ss}] No: {al("gsmno")}  Başlık: {al("msgheader")}  Cevap: {cevap}  Kalan kredi: {Kredi}" &
                  Environment.NewLine & al("message") & Environment.NewLine & New String("-"c, 60))
        Return cevap
    End Function

    Public Function Bakiye(govde As Byte()) As String
        Dim xml = Encoding.GetEncoding("iso-8859-9").GetString(govde)
        Dim oku = Function(ad As String) WebUtility.HtmlDecode(Regex.Match(xml, $"<{ad}>(.*?)</{ad}>").Groups(1).Value)
        If Not HesapDogruMu(oku("usercode"), oku("password")) Then
            Return "30" ' geçersiz kullanıcı adı / şifre
        End If
        Return $"<?xml version=""1.0""?><main><balance>{Kredi} adet</balance></main>"
    End Function

    ''' <summary>multipart/form-data gövdesindeki alanları ad -> değer olarak verir.</summary>
    Private Function FormAlanlari(icerikTuru As String, govde As String) As Dictionary(Of String, String)
        Dim alanlar As New Dictionary(Of String, String)
        Dim sinir = Regex.Match(If(icerikTuru, ""), "boundary=""?([^"";]+)""?").Groups(1).Value
        If sinir = "" Then Return alanlar
        For Each parca In govde.Split({"--" & sinir}, StringSplitOptions.None)
            Dim ayrim = parca.IndexOf(vbCrLf & vbCrLf)
            Dim ad = Regex.Match(parca, "name=""?([^"";\r\n]+)""?")
            If ayrim < 0 OrElse Not ad.Success Then Continue For
            Dim deger = parca.Substring(ayrim + 4)
            If deger.EndsWith(vbCrLf) Then deger = deger.Substring(0, deger.Length - 2)
            alanlar(ad.Groups(1).Value) = deger
        Next
        Return alanlar
    End Function
End Module
