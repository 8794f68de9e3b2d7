' Stand-in for the outside servers RalveLin talks to: Netgsm (SMS and credit), the mail server
' (SMTP), the KABİS web service and the update server. One console program listens on 127.0.0.1
' only: HTTP for Netgsm, KABİS and the updates, a TCP port for SMTP. Accounts, ports and folders
' come from DisServisler.exe.config; what it receives lands in the data folder (sms.log,
' Giden/*.eml, kabis.log). Stop it with Ctrl+C or by ending the process.
Module Program
    Public ReadOnly Kilit As New Object()
    Public VeriKlasoru As String

    Public Function Ayar(anahtar As String) As String
        Return ConfigurationManager.AppSettings(anahtar)
    End Function

    Sub Main()
        VeriKlasoru = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Ayar("VeriKlasoru"))
        Directory.CreateDirectory(Path.Combine(VeriKlasoru, "Giden"))
        Netgsm.Kredi = CInt(Ayar("NetgsmKredi"))

        Dim dinleyici As New HttpListener()
        dinleyici.Prefixes.Add(Ayar("HttpAdres"))
        dinleyici.Start()
        Dim smtpDinleyici As New TcpListener(IPAddress.Loopback, CInt(Ayar("SmtpPort")))
        smtpDinleyici.Start()
        Console.WriteLine($"HTTP (Netgsm, KABİS, güncelleme): {Ayar("HttpAdres")}  SMTP: 127.0.0.1:{Ayar("SmtpPort")}  Kayıtlar: {VeriKlasoru}")

        Dim smtpDongusu As New Threading.Thread(Sub()
                                                    Do
                                                        Dim istemci = smtpDinleyici.AcceptTcpClient()
                                                        Threading.ThreadPool.QueueUserWorkItem(Sub() Smtp.Oturum(istemci))
                                                    Loop
                                                End Sub) With {.IsBackground = True}
        smtpDongusu.Start()

        Do
            Dim baglam = dinleyici.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() IstegiIsle(baglam))
        Loop
    End Sub

    ''' <summary>Yolun ilk parçasına göre isteği ilgili servise verir.</summary>
    Private Sub IstegiIsle(baglam As HttpListenerContext)
        Dim yol = baglam.Request.Url.AbsolutePath.ToLowerInvariant()
        Dim durum = 200
        Dim cevap As Byte()
        Dim tur = "text/plain; charset=utf-8"
        Try
            Dim govde As Byte()
            Using ms As New MemoryStream()
                baglam.Request.InputStream.CopyTo(ms)
                govde = ms.ToArray()
            End Using

            If yol = "/sms/send/get" Then
                cevap = Encoding.UTF8.GetBytes(Netgsm.SmsGonder(baglam.Request.ContentType, govde))
            ElseIf yol = "/balance/list/xml" Then
                cevap = Encoding.UTF8.GetBytes(Netgsm.Bakiye(govde))
                tur = "text/xml; charset=utf-8"
            ElseIf yol.StartsWith("/kabis") Then
                Dim metin As String = Nothing
                durum = Kabis.Isle(baglam.Request.HttpMethod, baglam.Request.Headers("SOAPAction"), govde, metin)
                cevap = Encoding.UTF8.GetBytes(metin)
                tur = If(baglam.Request.HttpMethod = "GET", "text/plain; charset=utf-8", "text/xml; charset=utf-8")
            ElseIf yol.StartsWith("/guncelleme/") Then
                cevap = Guncelleme.Dosya(yol.Substring("/guncelleme/".Length))
                If cevap Is Nothing Then
                    durum = 404
                    cevap = Encoding.UTF8.GetBytes("Dosya yok.")
                Else
                    tur = "application/octet-stream"
                End If
            Else
                durum = 404
                cevap = Encoding.UTF8.GetBytes("Bilinmeyen adres.")
            End If
        Catch ex As Exception
            durum = 500
            cevap = Encoding.UTF8.GetBytes("Hata: " & ex.Message)
        End Try

        Console.WriteLine($"{Date.Now:HH:mm:ss} {baglam.Request.HttpMethod} {baglam.Request.Url.PathAndQuery} -> {durum}")
        baglam.Response.StatusCode = durum
        baglam.Response.ContentType = tur
        baglam.Response.ContentLength64 = cevap.Length
        baglam.Response.OutputStream.Write(cevap, 0, cevap.Length)
        baglam.Response.Close()
    End Sub

    ''' <summary>Kaydı veri klasöründeki dosyanın sonuna ekler.</summary>
    Public Sub KayitEkle(dosya As String, metin As String)
        SyncLock Kilit
            File.AppendAllText(Path.Combine(VeriKlasoru, dosya), metin & Environment.NewLine, New UTF8Encoding(False))
        End SyncLock
    End Sub
End Module
