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
End Class
