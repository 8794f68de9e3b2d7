' Stand-in for the mail server (SMTP): answers EHLO/HELO, offers AUTH LOGIN and PLAIN and takes
' the login, then MAIL, RCPT, DATA and QUIT; each mail is stored whole, attachments included, as
' an .eml file in the Giden (outbox) folder.
Module Smtp
    Private _sayac As Integer = 0

    Public Sub Oturum(istemci As TcpClient)
        Using istemci
            Dim akis = istemci.GetStream()
            Dim okuyucu As New StreamReader(akis, New UTF8Encoding(False))
            Dim yazici As New StreamWriter(akis, New UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
            Dim alicilar As New List(Of String)
            Dim gonderen = ""
            Dim kimlik = "(AUTH yok)"
            yazici.WriteLine("220 127.0.0.1 ESMTP RalveLin dis servis")
            Do
                Dim satir = okuyucu.ReadLine()
                If satir Is Nothing Then Return
                Dim komut = satir.ToUpperInvariant()
                If komut.StartsWith("EHLO") Then
                    yazici.WriteLine("250-127.0.0.1")
                    yazici.WriteLine("250-AUTH LOGIN PLAIN")
                    yazici.WriteLine("250 8BITMIME")
                ElseIf komut.StartsWith("HELO") Then
                    yazici.WriteLine("250 127.0.0.1")
                ElseIf komut.StartsWith("AUTH LOGIN") Then
                    ' Kullanıcı adı ve şifre base64 olarak ayrı satırlarda gelir (ilk satırda gelebilir).
                    Dim ad = If(satir.Split(" "c).Length < 3, Nothing, satir.Split(" "c)(2))
                    If ad Is Nothing Then
                        yazici.WriteLine("334 VXNlcm5hbWU6")
                        ad = okuyucu.ReadLine()
                    End If
                    kimlik = Encoding.UTF8.GetString(Convert.FromBase64String(ad))
                    yazici.WriteLine("334 UGFzc3dvcmQ6")
                    ' The password line is read and thrown away, and any login is answered 235,
                    ' whereas a real SMTP server checks the credentials and answers 535 when they
                    ' fail.
                    okuyucu.ReadLine()
                    yazici.WriteLine("235 2.7.0 Kimlik doğrulandı")
                ElseIf komut.StartsWith("AUTH PLAIN") Then
                    Dim bilgi = If(satir.Split(" "c).Length < 3, Nothing, satir.Split(" "c)(2))
                    If bilgi Is Nothing Then
                        yazici.WriteLine("334 ")
                        bilgi = okuyucu.ReadLine()
                    End If
                    ' "\0kullanıcı\0şifre" base64 olarak gelir.
                    kimlik = Encoding.UTF8.GetString(Convert.FromBase64String(bilgi)).Split(ChrW(0))(1)
                    yazici.WriteLine("235 2.7.0 Kimlik doğrulandı")
                ElseIf komut.StartsWith("MAIL FROM:") Then
                    gonderen = satir.Substring(10).Trim()
                    alicilar.Clear()
                    yazici.WriteLine("250 2.1.0 Tamam")
                ElseIf komut.StartsWith("RCPT TO:") Then
                    alicilar.Add(satir.Substring(8).Trim())
                    yazici.WriteLine("250 2.1.5 Tamam")
                ElseIf komut = "DATA" Then
                    If alicilar.Count = 0 Then
                        yazici.WriteLine("503 5.5.1 Önce RCPT gerekli")
                        Continue Do
                    End If
                    yazici.WriteLine("354 Mesajı gönderin, sonunda tek başına '.'")
                    Dim mesaj As New StringBuilder()
                    Do
                        Dim veri = okuyucu.ReadLine()
                        If veri Is Nothing Then Return
                        If veri = "." Then Exit Do
                        If veri.StartsWith(".") Then veri = veri.Substring(1)
                        mesaj.Append(veri).Append(vbCrLf)
                    Loop
                    Dim no = Threading.Interlocked.Increment(_sayac)
                    Dim dosya = Path.Combine(VeriKlasoru, "Giden", $"{Date.Now:yyyyMMdd_HHmmss}_{no}.eml")
                    File.WriteAllText(dosya, $"X-Zarf-Kimlik: {kimlik}{vbCrLf}X-Zarf-Gonderen: {gonderen}{vbCrLf}X-Zarf-Alicilar: {String.Join(", ", alicilar)}{vbCrLf}" & mesaj.ToString(), New UTF8Encoding(False))
                    Console.WriteLine($"{Date.Now:HH:mm:ss} SMTP {gonderen} -> {String.Join(", ", alicilar)}: {dosya}")
                    yazici.WriteLine("250 2.0.0 Kaydedildi " & Path.GetFileName(dosya))
                ElseIf komut = "RSET" Then
                    ' RSET clears only the recipients here; the sender and the body stay until the
                    ' next MAIL FROM replaces them. Real SMTP RSET discards the whole mail
                    ' transaction, sender included.
                    alicilar.Clear()
                    yazici.WriteLine("250 2.0.0 Tamam")
                ElseIf komut = "NOOP" Then
                    yazici.WriteLine("250 2.0.0 Tamam")
                ElseIf komut = "QUIT" Then
                    yazici.WriteLine("221 2.0.0 Güle güle")
                    Return
                Else
                    yazici.WriteLine("502 5.5.2 Komut bilinmiyor")
                End If
            Loop
        End Using
    End Sub
End Module
