Imports RalveLin.Servisler

<Collection("DisServisler")>
Public Class KabisTestleri
    Private Const ADRES As String = "http://127.0.0.1:5080/kabis"

    <Fact>
    Public Sub BaglantiTestiYerelServisteBasariliCozulemeyenAdresteDnsHatasiVerir()
        Dim sonuc = KabisServisi.KabisBaglantiTesti("kabis@ornekfirma.example", "KABIS_DEMO", "34001", ADRES)
        Assert.True(sonuc.Basarili, sonuc.DetayRapor)
        Assert.Contains("HTTP 200", sonuc.DetayRapor)

        Dim dns = KabisServisi.KabisBaglantiTesti("kabis@ornekfirma.example", "KABIS_DEMO", "34001", "http://kabisws.yok.invalid/servis")
        Assert.False(dns.Basarili)
        Assert.StartsWith("DNS Hatası: 'kabisws.yok.invalid'", dns.Mesaj)
        Assert.Contains("DNS ÇÖZÜMLEME HATASI", dns.DetayRapor)
    End Sub

    <Fact>
    Public Sub BildirimYerelServiseGiderEksikHesapPortalVeHataliHesapKendiDurumunuYazar()
        Dim id = OrnekSozlesme()
        Dim plaka = CStr(SozlesmeSatiri(id)("Plaka"))

        HesaplariKaydet(kabisKullanici:="", kabisSifre:="")
        Dim eksik = KabisServisi.KabisBildir(id)
        Assert.StartsWith("KABİS kullanıcı adı veya şifresi Ayarlar bölümünde tanımlanmamış.", eksik.Mesaj)
        Assert.Equal("KABİS bilgileri eksik", SozlesmeSatiri(id)("KabisSonucNotu"))

        ' Resmi portala SOAP gönderilmez; adı burada çözülemezse DNS adımında durur.
        HesaplariKaydet(kabisAdres:="https://arackiralama.egm.gov.tr")
        Dim portal = KabisServisi.KabisBildir(id)
        Assert.False(portal.Basarili)
        Assert.Contains("arackiralama.egm.gov.tr", portal.Mesaj)
        Assert.Contains(CStr(SozlesmeSatiri(id)("KabisSonucNotu")), {"Portaldan Bildirilmeli", "EGM Portalı Gerekli"})

        HesaplariKaydet(kabisSifre:="YANLIS")
        Dim hatali = KabisServisi.KabisBildir(id)
        Assert.False(hatali.Basarili)
        Assert.Contains("Kullanıcı adı, şifre veya şirket kodu hatalı.", hatali.Mesaj)
        Assert.StartsWith("Bağlantı Hatası:", CStr(SozlesmeSatiri(id)("KabisSonucNotu")))
        Assert.False(CBool(SozlesmeSatiri(id)("KabisBildirildi")))

        HesaplariKaydet()
        Dim sonuc = KabisServisi.KabisBildir(id)
        Assert.True(sonuc.Basarili, sonuc.Mesaj)
        Assert.Contains("BILDIRIM ALINDI", sonuc.ServisCevabi)
        Assert.True(CBool(SozlesmeSatiri(id)("KabisBildirildi")))
        Assert.StartsWith("[+] Bildirildi (", CStr(SozlesmeSatiri(id)("KabisDurumu")))
        Dim kayit = IO.File.ReadAllText(IO.Path.Combine(DisServislerProgrami.Veri, "kabis.log"))
        Assert.Contains($"Plaka: {plaka}", kayit)
        Assert.Contains($"SozlesmeNo: {SozlesmeSatiri(id)("SozlesmeNo")}", kayit)
    End Sub
End Class
