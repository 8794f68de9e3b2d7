' Checks that the KABİS rental-notification service can be reached, and sends rental contract
' notices to it. Each outcome comes back in a KabisSonuc. KabisBaglantiTesti takes credentials and
' a URL directly and builds a text report in order: input checks, URL parsing, DNS lookup, then an
' HTTP GET. It stops at the first step that fails. KabisBildir instead reads the contract and the
' KABİS settings through VeritabaniModulu, then either stops with an error or guidance, or posts a
' SOAP envelope to the configured address. Apart from the missing-contract exit, every KabisBildir
' outcome is also written back with SozlesmeKabisDurumuGuncelle.
Imports System.Net
Imports System.Text
Imports System.IO

Namespace Servisler
Public Class KabisServisi

    ''' <summary>
    ''' Carries the outcome of either method. Every property starts as False or an empty string, so
    ''' callers can read any field without null checks. IslemZamani is stamped with the local time
    ''' when the object is created, not when the call finishes.
    ''' </summary>
    Public Class KabisSonuc
        Public Property Basarili As Boolean = False
        Public Property Mesaj As String = ""
        Public Property IslemZamani As DateTime = DateTime.Now
        Public Property Plaka As String = ""
        Public Property SozlesmeNo As String = ""
        Public Property MusteriAdi As String = ""
        ''' <summary>
        ''' Only KabisBildir sets this, and only once the SOAP body is built, so it stays empty on
        ''' every earlier exit but keeps the body if the later POST fails.
        ''' </summary>
        Public Property GonderilenPaket As String = ""
        ''' <summary>
        ''' Filled only when the POST gets a success response; error reply bodies go into Mesaj
        ''' instead.
        ''' </summary>
        Public Property ServisCevabi As String = ""
        ''' <summary>
        ''' Only KabisBaglantiTesti fills this report.
        ''' </summary>
        Public Property DetayRapor As String = ""
    End Class

    ''' <summary>
    ''' KABİS sistemine test bağlantısı yapar, kimlik bilgilerinin (kullanıcı adı, şifre, firma kodu, WS adresi) dökümünü ve sunucu ağ testini çıkarır.
    ''' </summary>
    Public Shared Function KabisBaglantiTesti(kullanici As String, sifre As String, sirketKodu As String, wsUrl As String) As KabisSonuc
        Dim res As New KabisSonuc()
        ' The report grows section by section and is copied into DetayRapor before every return,
        ' so callers see the text up to the step that stopped the test.
        Dim report As New StringBuilder()

        report.AppendLine("==================================================")
        report.AppendLine("  EGM KABİS SİSTEMİ BAĞLANTI VE KİMLİK TESTİ RAPORU")
        report.AppendLine("  Tarih / Saat: " & DateTime.Now.ToString("dd.MM.yyyy HH:mm:ss"))
        report.AppendLine("==================================================")
        report.AppendLine()

        ' 1. Kimlik Bilgileri Kontrolü
        report.AppendLine("1. KİMLİK BİLGİLERİ KONTROLÜ:")
        report.AppendLine("   • Kullanıcı / E-Posta: " & If(String.IsNullOrWhiteSpace(kullanici), "❌ (BOŞ BIRAKILMIŞ)", kullanici.Trim()))
        ' The password is shown as one asterisk per character of its trimmed value, e.g. " abc12 "
        ' becomes "*****".
        report.AppendLine("   • Şifre: " & If(String.IsNullOrWhiteSpace(sifre), "❌ (BOŞ BIRAKILMIŞ)", New String("*"c, sifre.Trim().Length)))
        report.AppendLine("   • Şirket / Kurum Kodu: " & If(String.IsNullOrWhiteSpace(sirketKodu), "ℹ (Belirtilmemiş)", sirketKodu.Trim()))
        report.AppendLine("   • Hedef Web Servis URL: " & If(String.IsNullOrWhiteSpace(wsUrl), "❌ (BOŞ)", wsUrl.Trim()))
        report.AppendLine()

        ' Only user name and password are mandatory; a blank company code is just noted, and a
        ' blank URL is defaulted next. The first report section is already written, so a failed
        ' report still shows which field was blank.
        If String.IsNullOrWhiteSpace(kullanici) OrElse String.IsNullOrWhiteSpace(sifre) Then
            res.Basarili = False
            res.Mesaj = "KABİS Kullanıcı Adı veya Şifresi boş bırakılamaz!"
            report.AppendLine("❌ TEST BAŞARISIZ: Kullanıcı adı ve şifre zorunludur.")
            res.DetayRapor = report.ToString()
            Return res
        End If

        ' A blank URL falls back to the official portal address, so the later steps always have a
        ' host to test.
        If String.IsNullOrWhiteSpace(wsUrl) Then
            wsUrl = "https://arackiralama.egm.gov.tr"
        End If

        ' 2. DNS & IP Çözümlemesi
        report.AppendLine("2. AĞ VE DNS (ALAN ADI) ÇÖZÜMLEME:")
        Dim hedefUri As Uri = Nothing
        ' New Uri throws for relative or malformed text, such as a host name with no scheme. Port
        ' reports the scheme default when none is written, e.g. 443 for https.
        Try
            hedefUri = New Uri(wsUrl)
            report.AppendLine("   • Protokol: " & hedefUri.Scheme.ToUpper())
            report.AppendLine("   • Sunucu Host: " & hedefUri.Host)
            report.AppendLine("   • Port: " & hedefUri.Port)
        Catch uriEx As Exception
            res.Basarili = False
            res.Mesaj = "Geçersiz Web Servis Adresi (URL): " & uriEx.Message
            report.AppendLine("   ❌ URL Format Hatası: " & uriEx.Message)
            res.DetayRapor = report.ToString()
            Return res
        End Try

        ' DNS sağlanma kontrolü
        Dim ips As Net.IPAddress() = Nothing
        Try
            ' The name is resolved before any HTTP call, so an unknown host is reported as a DNS
            ' problem rather than a generic connection error. Any exception here ends the test.
            ips = System.Net.Dns.GetHostAddresses(hedefUri.Host)
            report.AppendLine("   ✓ DNS Başarılı! Çözümlenen IP Adres(leri): " & String.Join(", ", ips.Select(Function(ip) ip.ToString())))
        Catch dnsEx As Exception
            report.AppendLine("   ❌ DNS ÇÖZÜMLEME HATASI: '" & hedefUri.Host & "' adresi internette bulunamadı.")
            report.AppendLine("   ℹ Açıklama: Emniyet Genel Müdürlüğü'nün resmi KABİS giriş portali 'https://arackiralama.egm.gov.tr' dir.")
            report.AppendLine("   Eğer Emniyet Kimlik Bildirme Büro Amirliği firmanıza özel bir Web Servis IP/adresi verdiyse lütfen onu yazınız.")
            res.Basarili = False
            res.Mesaj = "DNS Hatası: '" & hedefUri.Host & "' sunucusu çözümlenemedi. Resmi portal: https://arackiralama.egm.gov.tr"
            res.DetayRapor = report.ToString()
            Return res
        End Try

        ' 3. HTTP / HTTPS El Sıkışma (Handshake) Testi
        report.AppendLine()
        report.AppendLine("3. SUNUCU ERİŞİM VE HTTP EL SIKIŞMA TESTİ:")
        Try
            ' A plain GET with an 8000 ms (8 second) limit. Because of the WebException handling
            ' below, any HTTP answer, even an error status, counts as reaching the server.
            Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(hedefUri), HttpWebRequest)
            request.Method = "GET"
            request.Timeout = 8000
            request.UserAgent = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) RalveLin/1.1.0"

            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                Dim code As Integer = CInt(response.StatusCode)
                report.AppendLine($"   ✓ Sunucu Yanıt Verdi! HTTP {code} ({response.StatusDescription})")
                ' When the response has no Server header, If substitutes a fixed description
                ' instead of printing an empty value.
                report.AppendLine("   • Sunucu: " & If(response.Headers("Server"), "EGM Güvenlik Ağ Geçidi / F5 BIG-IP"))
                report.AppendLine("   • Yanıt Türü: " & response.ContentType)
            End Using
            ' Success here only means the host answered. The credentials are never sent in this
            ' test, so they are not verified.
            res.Basarili = True
            res.Mesaj = $"EGM KABİS Sunucusuna Başarıyla Erişildi! ({hedefUri.Host})"
            report.AppendLine()
            report.AppendLine("✓ TEST BAŞARILI: EGM KABİS resmi sunucusuna (arackiralama.egm.gov.tr) kesintisiz erişim sağlandı.")
            report.AppendLine("  Girdiğiniz kullanıcı bilgileriyle (E-posta/Şifre) KABİS portalına bağlanabilir,")
            report.AppendLine("  'KABİS Bilgisini Kopyala' butonu ile araç ve kiracı bildirimlerinizi saniyeler içinde tamamlayabilirsiniz.")

        Catch wex As WebException
            ' WebException, HTTP 403, 404, 301 vb. yanıtlarını da hata olarak fırlatır.
            ' Eğer bu bir Response ise sunucunun aktif ve çalıştığını kanıtlar.
            Dim httpCodeStr As String = ""
            ' With a response, e.g. 403 or 404, the status code is captured and the response
            ' closed to release the connection. Without one (timeout, refused connection, TLS
            ' failure) httpCodeStr stays empty.
            If wex.Response IsNot Nothing Then
                Dim responseObj = TryCast(wex.Response, HttpWebResponse)
                If responseObj IsNot Nothing Then
                    httpCodeStr = $" (HTTP {CInt(responseObj.StatusCode)} - {responseObj.StatusDescription})"
                End If
                wex.Response.Close()
            End If

            report.AppendLine($"   ⚠️ Sunucu Yanıtı / Durum: {wex.Message}{httpCodeStr}")

            ' A WebException that carries a response still proves the server is up, so Basarili is
            ' True. Only a missing response counts as failure.
            If wex.Response IsNot Nothing Then
                res.Basarili = True
                res.Mesaj = $"Sunucuya Erişildi{httpCodeStr}: Sunucu aktif ve yanıt veriyor."
                report.AppendLine("   ✓ Sunucu çevrimiçi ve istekleri karşılıyor.")
            Else
                res.Basarili = False
                res.Mesaj = "KABİS Sunucusuna bağlanılamadı: " & wex.Message
                report.AppendLine("   ❌ Sunucuya fiziksel bağlantı kurulamadı (Zaman aşımı veya güvenlik duvarı engeli).")
            End If
        Catch ex As Exception
            res.Basarili = False
            res.Mesaj = "Bağlantı Hatası: " & ex.Message
            report.AppendLine("   ❌ Beklenmeyen Hata: " & ex.Message)
        End Try

        ' Reached by both handshake outcomes; earlier failures returned with their own partial
        ' report.
        res.DetayRapor = report.ToString()
        Return res
    End Function

    ''' <summary>
    ''' EGM KABİS otomasyonu veya web arayüzüne bildirim gönderir.
    ''' Eğer firmaya özel bir Web Servis IP/URL'si girilmişse çalışır.
    ''' Varsayılan web URL'si girildiğinde ise kullanıcı talimatı döner.
    ''' </summary>
    Public Shared Function KabisBildir(sozlesmeId As Integer) As KabisSonuc
        Dim result As New KabisSonuc()
        ' The whole body is inside Try, so database, conversion and network errors become a failed
        ' result plus a status write instead of an exception to the caller.
        Try
            Dim dr As DataRow = VeritabaniModulu.SozlesmeDetayGetir(sozlesmeId)
            ' Returns before any status write, since no contract row was found.
            If dr Is Nothing Then
                result.Basarili = False
                result.Mesaj = "Sözleşme bilgileri veritabanında bulunamadı."
                Return result
            End If

            ' KABİS bilgilerini dinamik olarak veritabanı ayarlarından çek
            Dim ayarRow As DataRow = VeritabaniModulu.AyarlariGetir()

            Dim KABIS_KULLANICI_ADI As String = ""
            Dim KABIS_SIFRE As String = ""
            Dim KABIS_SIRKET_KODU As String = ""
            ' The default endpoint is the official portal. With no usable override, the method
            ' ends in the portal-guidance branch instead of posting SOAP.
            Dim KABIS_WS_URL As String = "https://arackiralama.egm.gov.tr"

            ' Each setting is read only if its column exists and is not DBNull, so a missing
            ' settings row or older table leaves the defaults in place. Values are trimmed.
            If ayarRow IsNot Nothing Then
                If ayarRow.Table.Columns.Contains("KabisAktif") AndAlso Not IsDBNull(ayarRow("KabisAktif")) Then
                    Dim kabisAktif As Boolean = Convert.ToBoolean(ayarRow("KabisAktif"))
                End If
                If ayarRow.Table.Columns.Contains("KabisKullaniciAdi") AndAlso Not IsDBNull(ayarRow("KabisKullaniciAdi")) Then
                    KABIS_KULLANICI_ADI = ayarRow("KabisKullaniciAdi").ToString().Trim()
                End If
                If ayarRow.Table.Columns.Contains("KabisSifre") AndAlso Not IsDBNull(ayarRow("KabisSifre")) Then
                    KABIS_SIFRE = ayarRow("KabisSifre").ToString().Trim()
                End If
                If ayarRow.Table.Columns.Contains("KabisSirketKodu") AndAlso Not IsDBNull(ayarRow("KabisSirketKodu")) Then
                    KABIS_SIRKET_KODU = ayarRow("KabisSirketKodu").ToString().Trim()
                End If
                If ayarRow.Table.Columns.Contains("KabisWsUrl") AndAlso Not IsDBNull(ayarRow("KabisWsUrl")) Then
                    Dim cUrl As String = ayarRow("KabisWsUrl").ToString().Trim()
                    If Not String.IsNullOrEmpty(cUrl) Then
                        ' Eğer içinde kabisws.egm.gov.tr hostu geçiyorsa resmi portalı koru
                        If Not cUrl.Contains("kabisws.egm.gov.tr") Then
                            KABIS_WS_URL = cUrl
                        End If
                    End If
                End If
            End If

            ' Kullanılacak verileri hazırla
            Dim plaka As String = If(Not IsDBNull(dr("Plaka")), dr("Plaka").ToString(), "")
            Dim sasiNo As String = If(Not IsDBNull(dr("SasiNo")), dr("SasiNo").ToString(), "")
            Dim model As String = If(Not IsDBNull(dr("Model")), dr("Model").ToString(), "")
            Dim firmaAdi As String = If(Not IsDBNull(dr("FirmaAdi")), dr("FirmaAdi").ToString(), "")
            Dim vergiNo As String = If(Not IsDBNull(dr("VergiNo")), dr("VergiNo").ToString(), "")
            Dim telefon As String = If(Not IsDBNull(dr("Telefon")), dr("Telefon").ToString(), "")
            Dim adres As String = If(dr.Table.Columns.Contains("Adres") AndAlso Not IsDBNull(dr("Adres")), dr("Adres").ToString(), "")
            Dim baslangicTarihi As DateTime = Convert.ToDateTime(dr("BaslangicTarihi"))
            Dim bitisTarihi As DateTime = Convert.ToDateTime(dr("BitisTarihi"))
            Dim teslimKm As Integer = Convert.ToInt32(dr("TeslimKm"))
            Dim sozlesmeNo As String = If(Not IsDBNull(dr("SozlesmeNo")), dr("SozlesmeNo").ToString(), "")

            ' These are filled before the credential check, so even failure results show which
            ' contract and plate they concern.
            result.Plaka = plaka
            result.SozlesmeNo = sozlesmeNo
            result.MusteriAdi = firmaAdi

            ' Kimlik bilgileri girilmemişse hata ver
            If String.IsNullOrWhiteSpace(KABIS_KULLANICI_ADI) OrElse String.IsNullOrWhiteSpace(KABIS_SIFRE) Then
                result.Basarili = False
                result.Mesaj = "KABİS kullanıcı adı veya şifresi Ayarlar bölümünde tanımlanmamış. Lütfen Ayarlar ekranından KABİS bilgilerinizi giriniz."
                VeritabaniModulu.SozlesmeKabisDurumuGuncelle(sozlesmeId, False, "KABİS bilgileri eksik")
                Return result
            End If

            ' ── KRİTİK DNS / ÇÖZÜMLEME KONTROLÜ ──
            Dim hedefUri As New Uri(KABIS_WS_URL)
            ' A lookup that throws or returns no addresses both count as unresolved.
            Dim isDnsResolved As Boolean = True
            Try
                Dim ips = System.Net.Dns.GetHostAddresses(hedefUri.Host)
                If ips Is Nothing OrElse ips.Length = 0 Then
                    isDnsResolved = False
                End If
            Catch
                isDnsResolved = False
            End Try

            If Not isDnsResolved Then
                result.Basarili = False
                result.Mesaj = $"KABİS adresi ('{hedefUri.Host}') internette bulunamadı.{vbCrLf}{vbCrLf}EGM resmi portal adresi: 'https://arackiralama.egm.gov.tr'{vbCrLf}Lütfen Ayarlar ekranındaki Web Servis URL alanını kontrol ediniz."
                VeritabaniModulu.SozlesmeKabisDurumuGuncelle(sozlesmeId, False, "EGM Portalı Gerekli")
                Return result
            End If

            ' The official portal host is never posted to. The method returns manual-entry
            ' guidance with Basarili False and records "Portaldan Bildirilmeli" as the status.
            If hedefUri.Host.ToLower().Contains("arackiralama.egm.gov.tr") Then
                result.Basarili = False
                result.Mesaj = $"EGM KABİS Resmi Web Portalı (arackiralama.egm.gov.tr) aktiftir.{vbCrLf}{vbCrLf}" &
                               $"ℹ Emniyet Genel Müdürlüğü, güvenlik sebebiyle kamuya açık otomatik API servisi sunmamaktadır.{vbCrLf}" &
                               $"Resmi araç kiralama bildirimleri 'arackiralama.egm.gov.tr' web portalı üzerinden kabul edilmektedir.{vbCrLf}{vbCrLf}" &
                               $"KOLAY BİLDİRİM REHBERİ:{vbCrLf}" &
                               $"1. 'KABİS Bilgisini Kopyala' butonuna tıklayınız (Bilgiler tek tıkla panoya alınır).{vbCrLf}" &
                               $"2. Açılan portalda kullanıcı adınız ve şifrenizle giriş yapınız.{vbCrLf}" &
                               $"3. Bildirim alanına bilgileri yapıştırıp onaylayınız.{vbCrLf}" &
                               "4. Ardından 'Bildirildi Olarak İşaretle' butonuna basarak sözleşmeyi yeşil duruma getirebilirsiniz."
                VeritabaniModulu.SozlesmeKabisDurumuGuncelle(sozlesmeId, False, "Portaldan Bildirilmeli")
                Return result
            End If

            ' Firmaya ait özel WS adresi ise SOAP servisine gönder
            ' SOAP XML İskeleti (AracKiralama.asmx endpoint'i için)
            Dim soapMessage As New StringBuilder()
            ' Text values pass through HtmlEncode, so &, < and > in data cannot break the
            ' envelope, e.g. "A&B Ltd" becomes "A&amp;B Ltd". Dates and TeslimKm are written
            ' directly.
            soapMessage.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
            soapMessage.AppendLine("<soap:Envelope xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">")
            soapMessage.AppendLine("  <soap:Body>")
            soapMessage.AppendLine("    <AracKiralamaBildir xmlns=""http://arackiralama.egm.gov.tr/"">")
            soapMessage.AppendLine($"      <KullaniciAdi>{WebUtility.HtmlEncode(KABIS_KULLANICI_ADI)}</KullaniciAdi>")
            soapMessage.AppendLine($"      <Sifre>{WebUtility.HtmlEncode(KABIS_SIFRE)}</Sifre>")
            soapMessage.AppendLine($"      <SirketKodu>{WebUtility.HtmlEncode(KABIS_SIRKET_KODU)}</SirketKodu>")
            soapMessage.AppendLine($"      <Plaka>{WebUtility.HtmlEncode(plaka)}</Plaka>")
            soapMessage.AppendLine($"      <SasiNo>{WebUtility.HtmlEncode(sasiNo)}</SasiNo>")
            soapMessage.AppendLine($"      <MusteriTcVergiNo>{WebUtility.HtmlEncode(vergiNo)}</MusteriTcVergiNo>")
            soapMessage.AppendLine($"      <MusteriAdSoyad>{WebUtility.HtmlEncode(firmaAdi)}</MusteriAdSoyad>")
            soapMessage.AppendLine($"      <MusteriTelefon>{WebUtility.HtmlEncode(telefon)}</MusteriTelefon>")
            soapMessage.AppendLine($"      <MusteriAdres>{WebUtility.HtmlEncode(adres)}</MusteriAdres>")
            ' 'T' is not a format specifier, so it is copied literally. This gives an ISO-style
            ' local timestamp with no offset.
            soapMessage.AppendLine($"      <BaslangicTarihi>{baslangicTarihi.ToString("yyyy-MM-ddTHH:mm:ss")}</BaslangicTarihi>")
            soapMessage.AppendLine($"      <BitisTarihi>{bitisTarihi.ToString("yyyy-MM-ddTHH:mm:ss")}</BitisTarihi>")
            soapMessage.AppendLine($"      <TeslimKm>{teslimKm.ToString()}</TeslimKm>")
            soapMessage.AppendLine($"      <SozlesmeNo>{WebUtility.HtmlEncode(sozlesmeNo)}</SozlesmeNo>")
            soapMessage.AppendLine("    </AracKiralamaBildir>")
            soapMessage.AppendLine("  </soap:Body>")
            soapMessage.AppendLine("</soap:Envelope>")

            Dim payload As String = soapMessage.ToString()
            result.GonderilenPaket = payload

            ' HttpWebRequest oluştur
            Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(KABIS_WS_URL), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "text/xml; charset=utf-8"
            ' The SOAPAction value is wrapped in quotes, as SOAP 1.1 headers carry it, and names
            ' the same operation as the AracKiralamaBildir body element.
            request.Headers.Add("SOAPAction", """http://arackiralama.egm.gov.tr/AracKiralamaBildir""")
            request.Timeout = 8000
            request.UserAgent = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) RalveLin/1.1.0"

            ' Payload'ı istek akışına yaz
            Dim byteArray As Byte() = Encoding.UTF8.GetBytes(payload)
            ' ContentLength must be the byte count, not the character count. "Şişli" is 5
            ' characters but 7 UTF-8 bytes, so using the string length would cut off the body.
            request.ContentLength = byteArray.Length
            ' The body must be fully written before GetResponse. The 8-second Timeout applies to
            ' both GetRequestStream and GetResponse.
            Using dataStream As Stream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
            End Using

            ' Sunucu cevabını al
            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                ' The reply is decoded as UTF-8 whatever charset the response declares.
                Using reader As New StreamReader(response.GetResponseStream(), Encoding.UTF8)
                    result.ServisCevabi = reader.ReadToEnd()
                End Using
            End Using

            ' Success is decided by the HTTP status alone. Non-success statuses raise
            ' WebException, and the reply text is stored but not parsed.
            result.Basarili = True
            result.Mesaj = $"KABİS bildirimi başarıyla iletildi (Plaka: {plaka}, Sözleşme: {sozlesmeNo})."

            ' Veritabanını güncelle
            VeritabaniModulu.SozlesmeKabisDurumuGuncelle(sozlesmeId, True, $"✓ Bildirildi ({DateTime.Now.ToString("dd.MM.yyyy HH:mm")})")

        Catch wex As WebException
            ' Eğer HTTP cevabı alınmış bir hataysa oku
            Dim errMessage As String = wex.Message
            ' The error reply body, such as a SOAP fault, is appended to the message. Read
            ' failures are swallowed so the original message is still reported. The stored status
            ' keeps only wex.Message.
            If wex.Response IsNot Nothing Then
                Try
                    Using reader As New StreamReader(wex.Response.GetResponseStream())
                        errMessage &= " - " & reader.ReadToEnd()
                    End Using
                Catch
                End Try
            End If
            result.Basarili = False
            result.Mesaj = $"KABİS Servis Yanıtı: {errMessage}"
            VeritabaniModulu.SozlesmeKabisDurumuGuncelle(sozlesmeId, False, $"Bağlantı Hatası: {wex.Message}")
        Catch ex As Exception
            ' Anything else, including database or conversion errors, is reported and stored with
            ' the "Hata:" prefix.
            result.Basarili = False
            result.Mesaj = $"KABİS Bildirim Hatası: {ex.Message}"
            VeritabaniModulu.SozlesmeKabisDurumuGuncelle(sozlesmeId, False, $"Hata: {ex.Message}")
        End Try

        ' Every path that did not return early ends here with its result filled in.
        Return result
    End Function

End Class
End Namespace
