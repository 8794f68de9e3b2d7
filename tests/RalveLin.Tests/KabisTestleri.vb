Imports RalveLin.Servisler

<Collection("DisServisler")>
Public Class KabisTestleri
    ''' <summary>
    ''' Port 5080 is one of the two ports DisServislerProgrami waits on before the collection's
    ''' tests start.
    ''' </summary>
    Private Const ADRES As String = "http://127.0.0.1:5080/kabis"

    <Fact>
    Public Sub BaglantiTestiYerelServisteBasariliCozulemeyenAdresteDnsHatasiVerir()
        ' DetayRapor doubles as the assertion message, so a failure prints the whole connection
        ' report.
        Dim sonuc = KabisServisi.KabisBaglantiTesti("kabis@ornekfirma.example", "KABIS_DEMO", "34001", ADRES)
        Assert.True(sonuc.Basarili, sonuc.DetayRapor)
        Assert.Contains("HTTP 200", sonuc.DetayRapor)

        ' The reserved .invalid top-level domain never resolves, so this call always stops at the
        ' DNS step.
        Dim dns = KabisServisi.KabisBaglantiTesti("kabis@ornekfirma.example", "KABIS_DEMO", "34001", "http://kabisws.yok.invalid/servis")
        Assert.False(dns.Basarili)
        Assert.StartsWith("DNS Hatası: 'kabisws.yok.invalid'", dns.Mesaj)
        Assert.Contains("DNS ÇÖZÜMLEME HATASI", dns.DetayRapor)
    End Sub

    <Fact>
    Public Sub BildirimYerelServiseGiderEksikHesapPortalVeHataliHesapKendiDurumunuYazar()
        Dim id = OrnekSozlesme()
        ' The plate is read before any notification so it can later be found in the stub's
        ' kabis.log.
        Dim plaka = CStr(SozlesmeSatiri(id)("Plaka"))

        ' With an empty user and password the call stops before any network step, and the reason
        ' is written into the contract's KabisSonucNotu.
        HesaplariKaydet(kabisKullanici:="", kabisSifre:="")
        Dim eksik = KabisServisi.KabisBildir(id)
        Assert.StartsWith("KABİS kullanıcı adı veya şifresi Ayarlar bölümünde tanımlanmamış.", eksik.Mesaj)
        Assert.Equal("KABİS bilgileri eksik", SozlesmeSatiri(id)("KabisSonucNotu"))

        ' Resmi portala SOAP gönderilmez; adı burada çözülemezse DNS adımında durur.
        HesaplariKaydet(kabisAdres:="https://arackiralama.egm.gov.tr")
        Dim portal = KabisServisi.KabisBildir(id)
        Assert.False(portal.Basarili)
        Assert.Contains("arackiralama.egm.gov.tr", portal.Mesaj)
        ' Either note is accepted, so the assertion holds whichever of the two texts the service
        ' writes.
        Assert.Contains(CStr(SozlesmeSatiri(id)("KabisSonucNotu")), {"Portaldan Bildirilmeli", "EGM Portalı Gerekli"})

        HesaplariKaydet(kabisSifre:="YANLIS")
        Dim hatali = KabisServisi.KabisBildir(id)
        Assert.False(hatali.Basarili)
        Assert.Contains("Kullanıcı adı, şifre veya şirket kodu hatalı.", hatali.Mesaj)
        ' A rejected login leaves KabisBildirildi false and stores the error as a note starting
        ' with "Bağlantı Hatası:".
        Assert.StartsWith("Bağlantı Hatası:", CStr(SozlesmeSatiri(id)("KabisSonucNotu")))
        Assert.False(CBool(SozlesmeSatiri(id)("KabisBildirildi")))

        ' Calling with no arguments restores the correct account and the local stub address, so
        ' this last attempt must succeed.
        HesaplariKaydet()
        Dim sonuc = KabisServisi.KabisBildir(id)
        Assert.True(sonuc.Basarili, sonuc.Mesaj)
        Assert.Contains("BILDIRIM ALINDI", sonuc.ServisCevabi)
        Assert.True(CBool(SozlesmeSatiri(id)("KabisBildirildi")))
        Assert.StartsWith("[+] Bildirildi (", CStr(SozlesmeSatiri(id)("KabisDurumu")))
        ' The fixture deletes the Veri folder before starting the stub, so kabis.log holds only
        ' this collection run's entries.
        Dim kayit = IO.File.ReadAllText(IO.Path.Combine(DisServislerProgrami.Veri, "kabis.log"))
        Assert.Contains($"Plaka: {plaka}", kayit)
        Assert.Contains($"SozlesmeNo: {SozlesmeSatiri(id)("SozlesmeNo")}", kayit)
    End Sub

    <Fact>
    Public Sub ListeninKabisMenusuBildirirKopyalarElleIsaretlerVeSifirlar()
        Dim id = OrnekSozlesme()
        HesaplariKaydet()
        Using f As New SozlesmeListeForm()
            f.Show()
            f.btnTabTumu.PerformClick()
            f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = id).Selected = True
            Dim kabisDugmesi = f.pnlTop.Controls.OfType(Of Krypton.Toolkit.KryptonButton)().First(Function(b) b.Text.StartsWith("KABİS İşlemleri"))
            Dim plaka = SozlesmeSatiri(id)("Plaka").ToString()

            ' Yes answers the confirmation box (first message, which lists the plate) so the send
            ' goes ahead; the second box is the success report.
            Dim mesajlar = MesajlariYakala(Sub() MenuOgesi(kabisDugmesi, "KABİS'e Otomatik Gönder").PerformClick(), yanit:=DialogResult.Yes)
            Assert.Contains($"• Araç / Plaka: {plaka}", mesajlar(0))
            Assert.StartsWith("KABİS Bildirimi Başarılı", mesajlar(1))
            Assert.True(CBool(SozlesmeSatiri(id)("KabisBildirildi")))
            Assert.Contains($"Plaka: {plaka}", IO.File.ReadAllText(IO.Path.Combine(DisServislerProgrami.Veri, "kabis.log")))

            ' The row is looked up by Id again before each menu action instead of reusing an
            ' earlier DataGridViewRow reference.
            f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = id).Selected = True
            MesajlariYakala(Sub() MenuOgesi(kabisDugmesi, "Panoya Kopyala").PerformClick(), yanit:=DialogResult.No)
            ' Ford Transit comes from the vehicle OrnekSozlesme saves, so the copied text must
            ' carry both plate and model lines.
            Assert.Contains($"Plaka: {plaka}{Environment.NewLine}Araç Marka/Model: Ford Transit", Clipboard.GetText())

            ' Hayır, sonra Evet: bildirim durumu sıfırlanır; Evet: elle bildirildi işaretlenir.
            f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = id).Selected = True
            ' sonrakiYanit applies from the second box on: the first box gets No, every later one
            ' Yes.
            MesajlariYakala(Sub() MenuOgesi(kabisDugmesi, "Bildirildi Olarak").PerformClick(), yanit:=DialogResult.No, sonrakiYanit:=DialogResult.Yes)
            Assert.Equal("Bildirilmedi", SozlesmeSatiri(id)("KabisDurumu"))
            f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = id).Selected = True
            MesajlariYakala(Sub() MenuOgesi(kabisDugmesi, "Bildirildi Olarak").PerformClick(), yanit:=DialogResult.Yes)
            Assert.StartsWith("[+] Bildirildi (", SozlesmeSatiri(id)("KabisDurumu").ToString())
        End Using
    End Sub
End Class
