' Stand-in for the KABİS web service (police rental register). A POST with the SOAPAction of
' AracKiralamaBildir checks KullaniciAdi, Sifre and SirketKodu against the account in the settings,
' records the report in kabis.log and answers a SOAP response; a wrong account or another action
' gets a SOAP fault. A GET answers that the service is up, for the connection test.
Module Kabis
    Private Const ISLEM As String = "http://arackiralama.egm.gov.tr/AracKiralamaBildir"
    Private _sonNo As Integer = 0

    ''' <summary>HTTP durum kodunu döndürür; cevap metni <paramref name="cevap"/> içine yazılır.</summary>
    Public Function Isle(yontem As String, soapAction As String, govde As Byte(), ByRef cevap As String) As Integer
        If yontem = "GET" Then
            cevap = "KABİS web servisi çalışıyor. Bildirim için AracKiralamaBildir SOAP isteği gönderiniz."
            Return 200
        End If
        If If(soapAction, "").Trim(""""c) <> ISLEM Then
            cevap = Hata("soap:Client", "Bilinmeyen SOAPAction: " & soapAction)
            Return 500
        End If

        Dim belge = XDocument.Parse(Encoding.UTF8.GetString(govde))
        Dim bildirim = belge.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = "AracKiralamaBildir")
        If bildirim Is Nothing Then
            cevap = Hata("soap:Client", "AracKiralamaBildir gövdesi yok.")
            Return 500
        End If
        Dim alanlar = bildirim.Elements().ToDictionary(Function(x) x.Name.LocalName, Function(x) x.Value)
        Dim al = Function(ad As String) If(alanlar.ContainsKey(ad), alanlar(ad), "")

        If al("KullaniciAdi") <> Ayar("KabisKullanici") OrElse al("Sifre") <> Ayar("KabisSifre") OrElse al("SirketKodu") <> Ayar("KabisSirketKodu") Then
            KayitEkle("kabis.log", $"[{Date.Now:dd.MM.yyyy HH:mm:ss}] REDDEDİLDİ: hatalı hesap ({al("KullaniciAdi")} / {al("SirketKodu")}), Plaka {al("Plaka")}, Sözleşme {al("SozlesmeNo")}")
            cevap = Hata("soap:Client", "Kullanıcı adı, şifre veya şirket kodu hatalı.")
            Return 500
        End If

        Dim no As Integer
        SyncLock Kilit
            _sonNo += 1
            no = _sonNo
        End SyncLock
        KayitEkle("kabis.log", $"[{Date.Now:dd.MM.yyyy HH:mm:ss}] BİLDİRİM {no}" & Environment.NewLine &
                  String.Join(Environment.NewLine, alanlar.Where(Function(a) a.Key <> "Sifre").Select(Function(a) $"  {a.Key}: {a.Value}")) &
                  Environment.NewLine & New String("-"c, 60))
        cevap = Zarf($"<AracKiralamaBildirResponse xmlns=""http://arackiralama.egm.gov.tr/""><AracKiralamaBildirResult>BILDIRIM ALINDI: {no}</AracKiralamaBildirResult></AracKiralamaBildirResponse>")
        Return 200
    End Function

    Private Function Hata(kod As String, metin As String) As String
        Return Zarf($"<soap:Fault><faultcode>{kod}</faultcode><faultstring>{Security.SecurityElement.Escape(metin)}</faultstring></soap:Fault>")
    End Function

    Private Function Zarf(icerik As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
               icerik & "</soap:Body></soap:Envelope>"
    End Function
End Module
