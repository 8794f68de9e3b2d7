Imports System.Net
Imports System.Net.Mail
Imports System.Text

Namespace Servisler
''' <summary>
''' Sends e-mail through one SMTP server whose host, port, login and SSL flag are read from app
''' settings once, when the class is first used. A port or SSL setting that cannot be converted
''' makes that initialization throw, and every later use of the class then fails as well.
''' </summary>
Public Class EpostaServisi
    ' SMTP Ayarları
    Private Shared ReadOnly SMTP_HOST As String = ConfigurationManager.AppSettings("SmtpHost")
    Private Shared ReadOnly SMTP_PORT As Integer = CInt(ConfigurationManager.AppSettings("SmtpPort"))
    Private Shared ReadOnly SMTP_USER As String = ConfigurationManager.AppSettings("SmtpKullanici")
    Private Shared ReadOnly SMTP_PASS As String = ConfigurationManager.AppSettings("SmtpSifre")
    Private Shared ReadOnly SMTP_SSL As Boolean = CBool(ConfigurationManager.AppSettings("SmtpSsl"))
    ''' <summary>
    ''' Fixed recipient of TalepGonder; SozlesmeEpostaGonder sends to the customer instead.
    ''' </summary>
    Private Const HEDEF_EMAIL As String = "destek@ornekyazilim.example"

    ''' <summary>
    ''' SMTP sunucusu üzerinden talebi iletir.
    ''' </summary>
    Public Shared Function TalepGonder(adSoyad As String, firmaAdi As String, telefon As String,
                                       email As String, konu As String, mesaj As String) As Boolean
        ' Returns True once Send completes. Errors are not turned into False but reach the caller,
        ' including a malformed login address rejected by MailAddress.
        Try
            Using smtp As New SmtpClient(SMTP_HOST, SMTP_PORT)
                smtp.EnableSsl = SMTP_SSL
                smtp.UseDefaultCredentials = False
                smtp.Credentials = New NetworkCredential(SMTP_USER, SMTP_PASS)
                smtp.DeliveryMethod = SmtpDeliveryMethod.Network
                smtp.Timeout = 15000

                Using mail As New MailMessage()
                    ' The sender is the login account from settings, with a fixed display name.
                    mail.From = New MailAddress(SMTP_USER, "OrnekYazilim Otomasyon - Talep Sistemi")
                    mail.To.Add(HEDEF_EMAIL)

                    ' Müşteri e-postası yanıtlamak için ReplyTo olarak eklenebilir
                    If Not String.IsNullOrWhiteSpace(email) Then
                        ' A customer address that MailAddress cannot parse is dropped silently, so
                        ' the request still goes out, just without a reply-to.
                        Try
                            mail.ReplyToList.Add(New MailAddress(email))
                        Catch
                        End Try
                    End If

                    ' A blank company reads as Bireysel: konu Demo, adSoyad X Y and no firm give
                    ' the tag followed by Demo - X Y (Bireysel).
                    mail.Subject = $"[OrnekYazilim Talep] {konu} - {adSoyad} ({If(String.IsNullOrWhiteSpace(firmaAdi), "Bireysel", firmaAdi)})"
                    mail.BodyEncoding = System.Text.Encoding.UTF8
                    mail.IsBodyHtml = True

                    ' Form values are inserted into the markup as given; the timestamp is local
                    ' time as dd.MM.yyyy HH:mm, and a blank firm shows as -.
                    Dim htmlBody As String = "<div style='font-family:Segoe UI,Arial,sans-serif;font-size:14px;color:#333;max-width:650px;'>" &
                        "<h2 style='color:#145a32;border-bottom:2px solid #145a32;padding-bottom:8px;'>OrnekYazilim Otomasyon - Yeni Talep</h2>" &
                        "<table border='1' cellpadding='8' cellspacing='0' style='border-collapse:collapse;width:100%;border-color:#ddd;'>" &
                        $"<tr><td style='background:#f9f9f9;font-weight:bold;width:160px;'>Tarih / Saat</td><td>{Date.Now:dd.MM.yyyy HH:mm}</td></tr>" &
                        $"<tr><td style='background:#f9f9f9;font-weight:bold;'>Ad Soyad / Yetkili</td><td><strong>{adSoyad}</strong></td></tr>" &
                        $"<tr><td style='background:#f9f9f9;font-weight:bold;'>Firma Adı</td><td>{If(String.IsNullOrWhiteSpace(firmaAdi), "-", firmaAdi)}</td></tr>" &
                        $"<tr><td style='background:#f9f9f9;font-weight:bold;'>Telefon</td><td><a href='tel:{telefon}'>{telefon}</a></td></tr>" &
                        $"<tr><td style='background:#f9f9f9;font-weight:bold;'>E-Posta</td><td><a href='mailto:{email}'>{email}</a></td></tr>" &
                        $"<tr><td style='background:#f9f9f9;font-weight:bold;'>Talep Türü / Konu</td><td style='color:#b7950b;font-weight:bold;'>{konu}</td></tr>" &
                        $"<tr><td style='background:#f9f9f9;font-weight:bold;'>Detaylı Açıklama</td><td style='white-space:pre-wrap;background:#fcfcfc;'>{mesaj}</td></tr>" &
                        "</table>" &
                        "<br/><p style='color:#888;font-size:12px;'>Bu talep formu, OrnekYazilim Otomasyon masaüstü uygulamasından doğrudan gönderilmiştir.</p></div>"

                    mail.Body = htmlBody

                    ' Send is synchronous, so the calling thread waits up to the 15 second
                    ' timeout.
                    smtp.Send(mail)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sözleşme formlarını (Kiralama Sözleşmesi, Çerçeve Sözleşmesi ve Teslim Tutanağı) oluşturur,
    ''' PDF formatına dönüştürür ve müşterinin e-posta adresine otomatik olarak gönderir.
    ''' </summary>
    Public Shared Function SozlesmeEpostaGonder(sozlesmeId As Integer, Optional aliciEmail As String = "") As Boolean
        ' Loads the contract row, picks a recipient, formats the summary fields, collects up to
        ' three attachments, then sends one HTML mail. Each of the two contracts comes from its
        ' archived PDF when that file exists on disk, otherwise from a freshly generated Word
        ' file. Any failure except one in the delivery report raises to the caller.
        Try
            ' 1. Veritabanından sözleşme kayıt detaylarını çekiyoruz
            Dim dr As DataRow = VeritabaniModulu.SozlesmeDetayGetir(sozlesmeId)
            ' A missing row stops everything before any document is generated.
            If dr Is Nothing Then Throw New Exception("Sözleşme veritabanında bulunamadı.")

            ' Alıcı e-posta adresini belirle
            Dim mailAdresi As String = aliciEmail.Trim()
            ' An explicit address wins; passing Nothing instead of the empty default raises on the
            ' Trim above. The row's Email column is consulted only when the argument is blank and
            ' the column exists.
            If String.IsNullOrWhiteSpace(mailAdresi) AndAlso dr.Table.Columns.Contains("Email") AndAlso Not IsDBNull(dr("Email")) Then
                mailAdresi = dr("Email").ToString().Trim()
            End If

            ' The only check is the presence of @: a@b passes, ab throws. Full parsing happens
            ' later, when the address is added to the message.
            If String.IsNullOrWhiteSpace(mailAdresi) OrElse Not mailAdresi.Contains("@") Then
                Throw New Exception("Geçerli bir alıcı e-posta adresi bulunamadı.")
            End If

            ' Plaka, FirmaAdi, Sure, KiralamaTipi, both dates and PeriyotTutari are read without a
            ' column check, so the row must contain them; Marka, Model, Yetkili and EOnayDurumu
            ' are optional.
            Dim plaka As String = If(Not IsDBNull(dr("Plaka")), dr("Plaka").ToString(), "-")
            Dim aracAdi As String = If(dr.Table.Columns.Contains("Marka") AndAlso Not IsDBNull(dr("Marka")), dr("Marka").ToString(), "") & " " &
                                   If(dr.Table.Columns.Contains("Model") AndAlso Not IsDBNull(dr("Model")), dr("Model").ToString(), "")
            ' Trim removes the joining space when a part is missing: Marka X with no Model gives
            ' X, and both missing give empty text.
            aracAdi = aracAdi.Trim()
            Dim firmaAdi As String = If(Not IsDBNull(dr("FirmaAdi")), dr("FirmaAdi").ToString(), "Müşterimiz")
            ' The contact name falls back to the firm name, which itself falls back to Müşterimiz.
            Dim yetkili As String = If(dr.Table.Columns.Contains("Yetkili") AndAlso Not IsDBNull(dr("Yetkili")), dr("Yetkili").ToString(), firmaAdi)

            ' Sure 12 with KiralamaTipi Ay gives 12 Ay; a null Sure gives empty text even when the
            ' type is set.
            Dim sure As String = If(Not IsDBNull(dr("Sure")), dr("Sure").ToString() & " " & If(Not IsDBNull(dr("KiralamaTipi")), dr("KiralamaTipi").ToString(), ""), "")
            Dim bslT As String = If(Not IsDBNull(dr("BaslangicTarihi")), Convert.ToDateTime(dr("BaslangicTarihi")).ToString("dd.MM.yyyy"), "")
            Dim bitT As String = If(Not IsDBNull(dr("BitisTarihi")), Convert.ToDateTime(dr("BitisTarihi")).ToString("dd.MM.yyyy"), "")
            ' N2 uses the current culture, so 15000 becomes 15.000,00 TL under Turkish settings
            ' and 15,000.00 TL under English ones.
            Dim periyotTut As String = If(Not IsDBNull(dr("PeriyotTutari")), Convert.ToDecimal(dr("PeriyotTutari")).ToString("N2") & " TL", "")

            Dim eOnayDurumu As String = If(dr.Table.Columns.Contains("EOnayDurumu") AndAlso Not IsDBNull(dr("EOnayDurumu")), dr("EOnayDurumu").ToString(), "")
            ' Exact matches only: Onaylandi maps to the electronic-approval text, Manuel to the
            ' wet-signature text, and anything else, including empty, to draft/pending.
            Dim imzaDurumuStr As String = If(eOnayDurumu = "Onaylandi", "✓ SMS OTP ile Elektronik Onaylı", If(eOnayDurumu = "Manuel", "Manuel Islak İmzalı & Kaşeli", "Taslak / Bekliyor"))

            ' 2. İmzalı Arşiv kontrolü yaparak PDF yollarını toplayalım
            Dim attachmentFiles As New List(Of String)

            ' -- Kiralama Sözleşmesi PDF'si --
            Dim kiraPdf As String = VeritabaniModulu.SozlesmeArsivPdfGetir(sozlesmeId, "KIRA_SOZLESMESI")
            ' The archived path is used only when it is non-empty and the file is still on disk; a
            ' stale path falls through to regeneration.
            If Not String.IsNullOrEmpty(kiraPdf) AndAlso IO.File.Exists(kiraPdf) Then
                attachmentFiles.Add(kiraPdf)
            Else
                ' Word dosyasını üret, varsa PDF'sini al
                Dim wordKira As String = WordServisi.KiraSozlesmesiOlustur(sozlesmeId, False)
                ' The PDF is expected beside the Word file with the same name, e.g. K5.docx gives
                ' K5.pdf; if neither file exists, nothing is attached for this contract.
                Dim pdfKira As String = IO.Path.ChangeExtension(wordKira, ".pdf")
                If IO.File.Exists(pdfKira) Then
                    attachmentFiles.Add(pdfKira)
                ElseIf IO.File.Exists(wordKira) Then
                    attachmentFiles.Add(wordKira)
                End If
            End If

            ' -- Çerçeve Sözleşmesi PDF'si --
            Dim cercevePdf As String = VeritabaniModulu.SozlesmeArsivPdfGetir(sozlesmeId, "CERCEVE_SOZLESMESI")
            If Not String.IsNullOrEmpty(cercevePdf) AndAlso IO.File.Exists(cercevePdf) Then
                attachmentFiles.Add(cercevePdf)
            Else
                ' Word dosyasını üret, varsa PDF'sini al
                Dim wordCerceve As String = WordServisi.CerceveSozlesmesiOlustur(sozlesmeId, False)
                ' Only the frame contract gets its footer repaired, and this happens before the
                ' PDF beside it is looked for.
                WordServisi.FooterTemizleVeOnar(wordCerceve)
                Dim pdfCerceve As String = IO.Path.ChangeExtension(wordCerceve, ".pdf")
                If IO.File.Exists(pdfCerceve) Then
                    attachmentFiles.Add(pdfCerceve)
                ElseIf IO.File.Exists(wordCerceve) Then
                    attachmentFiles.Add(wordCerceve)
                End If
            End If

            ' -- Araç Teslim Tutanağı PDF'si --
            Try
                ' The delivery report has no archive lookup and is best-effort: if generating it
                ' throws, the mail is sent with the contracts alone.
                Dim wordTutanak As String = WordServisi.TeslimTutanagiOlustur(sozlesmeId, False)
                Dim pdfTutanak As String = IO.Path.ChangeExtension(wordTutanak, ".pdf")
                If IO.File.Exists(pdfTutanak) Then
                    attachmentFiles.Add(pdfTutanak)
                ElseIf IO.File.Exists(wordTutanak) Then
                    attachmentFiles.Add(wordTutanak)
                End If
            Catch
            End Try

            ' 3. HTML E-posta Kurumsal Tasarımı Oluşturma
            Using smtp As New SmtpClient(SMTP_HOST, SMTP_PORT)
                smtp.EnableSsl = SMTP_SSL
                smtp.UseDefaultCredentials = False
                smtp.Credentials = New NetworkCredential(SMTP_USER, SMTP_PASS)
                smtp.DeliveryMethod = SmtpDeliveryMethod.Network
                ' Allows 20 seconds here, against 15 for TalepGonder.
                smtp.Timeout = 20000

                Using mail As New MailMessage()
                    mail.From = New MailAddress(SMTP_USER, "OrnekYazilim - Araç Kiralama")
                    ' A malformed address that passed the @ check raises here.
                    mail.To.Add(mailAdresi)
                    mail.Subject = $"Araç Kiralama Sözleşmeniz - {plaka} ({firmaAdi})"
                    mail.BodyEncoding = System.Text.Encoding.UTF8
                    mail.IsBodyHtml = True

                    Dim emailHtml As String = "<div style='font-family:Segoe UI,Arial,sans-serif;color:#2c3e50;max-width:650px;line-height:1.6;border:1px solid #e1e8ed;border-radius:8px;padding:24px;'>" &
                        "<h2 style='color:#1e8449;border-bottom:2px solid #1e8449;padding-bottom:10px;margin-top:0;'>Araç Kiralama Sözleşme Belgeleriniz</h2>" &
                        $"<p>Sayın <strong>{yetkili}</strong> ({firmaAdi}),</p>" &
                        $"<p><strong>{plaka}</strong> plakalı <strong>{aracAdi}</strong> aracımıza ait kiralama sözleşmesi, operasyonel çerçeve sözleşmesi ve araç teslim tutanağı ekte PDF formatında bilgilerinize sunulmuştur.</p>" &
                        "<table border='1' cellpadding='8' cellspacing='0' style='border-collapse:collapse;width:100%;border-color:#e0e0e0;margin:18px 0;font-size:13px;'>" &
                        $"<tr style='background:#f8f9fa;'><td style='width:160px;font-weight:bold;'>Plaka / Araç</td><td><strong>{plaka}</strong> - {aracAdi}</td></tr>" &
                        $"<tr><td style='background:#f8f9fa;font-weight:bold;'>Kiralama Süresi</td><td>{sure} ({bslT} - {bitT})</td></tr>" &
                        $"<tr style='background:#f8f9fa;'><td style='font-weight:bold;'>Kira Bedeli</td><td><strong>{periyotTut}</strong></td></tr>" &
                        $"<tr><td style='background:#f8f9fa;font-weight:bold;'>İmza / Onay Durumu</td><td><span style='color:#1e8449;font-weight:bold;'>{imzaDurumuStr}</span></td></tr>" &
                        "</table>" &
                        "<p style='color:#555;'>Ekli belgeleri dijital arşivinizde saklayabilir veya çıktı alarak kullanabilirsiniz.</p>" &
                        "<hr style='border:0;border-top:1px solid #eee;margin:20px 0;'/>" &
                        "<p style='font-size:11px;color:#888;margin:0;'>Bu e-posta <strong>OrnekYazilim Otomasyon</strong> sistemi tarafından otomatik olarak gönderilmiştir. Lütfen doğrudan yanıtlamayınız.</p>" &
                        "</div>"

                    mail.Body = emailHtml

                    ' Dosya eklerini ekle
                    For Each dosya In attachmentFiles
                        ' Existence is checked again at attach time; an empty list still sends the
                        ' mail.
                        If IO.File.Exists(dosya) Then
                            ' Each Attachment opens its file and is disposed with the MailMessage
                            ' at the end of the Using block.
                            mail.Attachments.Add(New Attachment(dosya))
                        End If
                    Next

                    smtp.Send(mail)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function

End Class
End Namespace
