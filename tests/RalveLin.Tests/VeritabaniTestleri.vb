''' <summary>
''' Exercises the database module end to end with xUnit facts covering users, vehicles, customers,
''' rental contracts, settings, SMS logs and PDF archives. Some facts call YeniVeritabani first and
''' assert absolute counts. Others build on OrnekSozlesme and compare counts taken before and after,
''' so rows left by earlier facts do not affect them. Results are read back only through the
''' module's listing and detail methods, so the assertions fix the column names and display texts
''' those methods produce. One fact also shows SmsLogForm to inspect the grid it binds.
''' </summary>
Public Class VeritabaniTestleri

    <Fact>
    Public Sub IlkAcilistaYoneticiVeAyarSatiriKurulur()
        ' A fresh database must be seeded with exactly one user and a settings row. Login succeeds
        ' only when both the name and the password match.
        YeniVeritabani()
        Dim kullanicilar = VeritabaniModulu.KullaniciListele()
        Assert.Equal(1, kullanicilar.Rows.Count)
        Assert.Equal("admin", kullanicilar.Rows(0)("KullaniciAdi"))
        Assert.Equal("RalveLin", VeritabaniModulu.AyarlariGetir()("FirmaAdi"))
        Assert.True(VeritabaniModulu.KullaniciGirisYap("admin", "1234"))
        Assert.False(VeritabaniModulu.KullaniciGirisYap("admin", "4321"))
        Assert.False(VeritabaniModulu.KullaniciGirisYap("yok", "1234"))
    End Sub

    <Fact>
    Public Sub KullanicilarEklenirGuncellenirSilinirSonKullaniciKalir()
        YeniVeritabani()
        Assert.True(VeritabaniModulu.KullaniciEkle("mehmet", "abc1", "Mehmet Kaya", "Kullanici"))
        ' Row 1 is the new user because the seeded admin sits at row 0 after the reset.
        Dim yeni = VeritabaniModulu.KullaniciListele().Rows(1)
        Assert.Equal("Mehmet Kaya", yeni("AdSoyad"))
        Assert.True(CBool(yeni("Aktif")))
        Assert.IsType(Of DateTime)(yeni("KayitTarihi"))
        ' The update is checked by logging in with the new password, and that login sets
        ' AktifYetki to the stored role.
        Assert.True(VeritabaniModulu.KullaniciGuncelle(CInt(yeni("Id")), "mehmet", "xyz9", "Mehmet Kaya", "Yonetici"))
        Assert.True(VeritabaniModulu.KullaniciGirisYap("mehmet", "xyz9"))
        Assert.Equal("Yonetici", VeritabaniModulu.AktifYetki)
        Assert.True(VeritabaniModulu.KullaniciSil(CInt(yeni("Id"))))
        Dim admin = VeritabaniModulu.KullaniciListele().Rows(0)
        ' Deleting the last remaining user must return False, so the user table never becomes
        ' empty.
        Assert.False(VeritabaniModulu.KullaniciSil(CInt(admin("Id"))))
        Assert.Equal(1, VeritabaniModulu.KullaniciListele().Rows.Count)
    End Sub

    <Fact>
    Public Sub AracListesiTipVizeVeKiraDurumunuVerirSozlesmedekiAracSilindiIsaretlenir()
        ' VizeDurum is a computed text: the sample vehicle's inspection date lies 30 days ahead,
        ' which gives "30 Gün Kaldı". A date one day ahead gives "Yarın Bitiyor!" further down.
        Dim id = OrnekSozlesme()
        Dim aracId = CInt(SozlesmeSatiri(id)("AracId"))
        Dim arac = VeritabaniModulu.AracListele().AsEnumerable().First(Function(r) CInt(r("Id")) = aracId)
        Assert.Equal("Ticari", arac("AracTipi"))
        Assert.Equal("30 Gün Kaldı", arac("VizeDurum"))
        Assert.False(Convert.ToBoolean(arac("KiradaMi")))
        Assert.IsType(Of Boolean)(arac("GpsVarMi"))

        ' This update is expected to turn AracTipi into "Klasik" and the model into "Doblo". The
        ' contract is returned afterwards, before the listing is read again.
        VeritabaniModulu.AracGuncelle(aracId, arac("Plaka").ToString(), "Fiat", "Doblo", 2022, 50000, False, Date.Today.AddDays(1), False, True, "Benzin")
        VeritabaniModulu.SozlesmeIadeAl(id, 50000, 0D)
        arac = VeritabaniModulu.AracListele().AsEnumerable().First(Function(r) CInt(r("Id")) = aracId)
        Assert.Equal("Klasik", arac("AracTipi"))
        Assert.Equal("Yarın Bitiyor!", arac("VizeDurum"))
        Assert.Equal("Doblo", arac("Model"))

        ' Sözleşmede kullanılan araç listeden düşer ama sözleşme plakasını korur.
        VeritabaniModulu.AracSil(aracId)
        Assert.DoesNotContain(VeritabaniModulu.AracListele().AsEnumerable(), Function(r) CInt(r("Id")) = aracId)
        Assert.Equal(arac("Plaka"), SozlesmeSatiri(id)("Plaka"))
        Assert.Equal(arac("Plaka"), VeritabaniModulu.SozlesmeDetayGetir(id)("Plaka"))
    End Sub

    <Fact>
    Public Sub MusterilerEklenirGuncellenirSilinir()
        YeniVeritabani()
        ' The name holds an ampersand, Turkish letters and single quotes, and the read-back must
        ' match exactly, so these characters must survive storage unchanged.
        VeritabaniModulu.MusteriKaydet("Öz & Kardeş 'Ltd'", "Çankaya", "111", "Ali", "0555", "a@b.example")
        Dim id = CInt(VeritabaniModulu.MusteriListele().Rows(0)("Id"))
        Assert.Equal("Öz & Kardeş 'Ltd'", VeritabaniModulu.MusteriListele().Rows(0)("FirmaAdi"))
        VeritabaniModulu.MusteriGuncelle(id, "Öz Kardeş", "Çankaya", "111", "Ali", "0555", "a@b.example", "Ankara")
        Assert.Equal("Ankara", VeritabaniModulu.MusteriListele().Rows(0)("Adres"))
        VeritabaniModulu.MusteriSil(id)
        Assert.Equal(0, VeritabaniModulu.MusteriListele().Rows.Count)
    End Sub

    <Fact>
    Public Sub SozlesmeKaydedilirListelenirIadeAlinirSilinir()
        ' The database is not reset here, so counts are compared as deltas. A new contract adds
        ' one pending contract and one to AracSayisiGetir(False).
        Dim bosOnce = VeritabaniModulu.AracSayisiGetir(False)
        Dim bekleyenOnce = VeritabaniModulu.BekleyenSozlesmeSayisiGetir()
        Dim id = OrnekSozlesme("Öz & Kardeş 'Ltd'")
        Assert.Equal(bekleyenOnce + 1, VeritabaniModulu.BekleyenSozlesmeSayisiGetir())
        Assert.Equal(bosOnce + 1, VeritabaniModulu.AracSayisiGetir(False))

        Dim detay = VeritabaniModulu.SozlesmeDetayGetir(id)
        Assert.Equal("Bekliyor", detay("Durum"))
        Assert.Equal(35000D, detay("PeriyotTutari"))
        Assert.Equal("3/4 Depo", detay("TeslimYakit"))
        ' EkNotlar is expected to contain generated text naming the delivery fuel level and an end
        ' date 30 days from today, in dd.MM.yyyy form.
        Assert.Contains("'3/4 Depo' seviyesinde teslim edilmiştir", detay("EkNotlar").ToString())
        Assert.Contains($"Bitiş Tarihi: {Date.Today.AddDays(30):dd.MM.yyyy}", detay("EkNotlar").ToString())

        Dim satir = SozlesmeSatiri(id)
        Assert.Equal("Öz & Kardeş 'Ltd'", satir("FirmaAdi"))
        Assert.Equal("Ford Transit", satir("AracModel"))
        Assert.Equal("Bekliyor", satir("OnayDurumu"))
        Assert.Equal("Bildirilmedi", satir("KabisDurumu"))
        Assert.Equal("Bekliyor", satir("KalanGun"))
        Assert.Equal(Date.Today.AddDays(30), satir("VizeTarihi"))

        VeritabaniModulu.SozlesmeKabisDurumuGuncelle(id, True, "Tamam")
        ' The status text carries the current time to the minute, so the expected value is built
        ' from Now in the same format.
        Assert.Equal($"[+] Bildirildi ({Now:dd.MM.yyyy HH:mm})", SozlesmeSatiri(id)("KabisDurumu"))

        ' Returning the car at 47500 km changes both the state text and the days-left text, and
        ' the vehicle's current km shown in the detail row is updated.
        VeritabaniModulu.SozlesmeIadeAl(id, 47500, 0D, "", "Yarım Depo")
        satir = SozlesmeSatiri(id)
        Assert.Equal("İade Edildi", satir("Durum"))
        Assert.Equal("İade Alındı", satir("KalanGun"))
        Assert.Equal("Yarım Depo", satir("IadeYakit"))
        Assert.Equal(47500, VeritabaniModulu.SozlesmeDetayGetir(id)("AracGuncelKm"))

        VeritabaniModulu.SmsLogEkle(id, "Kira Onay", Now, "Gonderildi", "Kod: 123456")
        ' A contract with an SMS log row attached can still be deleted, and the detail lookup then
        ' returns Nothing.
        VeritabaniModulu.SozlesmeSil(id)
        Assert.Null(VeritabaniModulu.SozlesmeDetayGetir(id))
    End Sub

    <Fact>
    Public Sub BosVeEksikKayitlarVarsayilanMetinlerleListelenir()
        OrnekSozlesme()
        ' Zero customer and vehicle ids with empty texts test the listing's fallbacks: placeholder
        ' texts for the missing joins, DBNull for the inspection date and a full-tank default for
        ' delivery fuel.
        Dim id = VeritabaniModulu.SozlesmeKaydet(0, 0, "Günlük", 3, 100, 300, 1000D, Date.Today, Date.Today.AddDays(3), 3000D, 5D, "", "", "", "")
        Dim satir = SozlesmeSatiri(id)
        Assert.Equal("Kayıtlı Müşteri", satir("FirmaAdi"))
        Assert.Equal("-", satir("Telefon"))
        Assert.Equal("Kayıtlı Plaka", satir("Plaka"))
        ' AracModel comes out as a single space, matching two empty parts joined by a space.
        Assert.Equal(" ", satir("AracModel"))
        Assert.Equal("-", satir("IadeYakit"))
        Assert.Equal(DBNull.Value, satir("VizeTarihi"))
        Assert.Equal("Full / Dolu Depo", satir("TeslimYakit"))
        Assert.Equal("2026-01", satir("SozlesmeNo"))
        ' Lookups with id -1 return Nothing for details and an empty string for the archive path.
        Assert.Null(VeritabaniModulu.SozlesmeDetayGetir(-1))
        Assert.Equal("", VeritabaniModulu.SozlesmeArsivPdfGetir(-1, "Kira"))
    End Sub

    <Fact>
    Public Sub ListedenIslakImzaIleAktiflesenSozlesmeOzetSayilarinaGirer()
        Dim id = OrnekSozlesme()
        Dim kiradaOnce = VeritabaniModulu.AracSayisiGetir(True)
        Dim aktifOnce = VeritabaniModulu.AktifSozlesmeSayisiGetir()
        ' Manual activation must return a message confirming it. It moves the contract to "Aktif",
        ' adds it to the active count and marks its vehicle as rented.
        Assert.Contains(IslakImzaIleAktiflestir(id), Function(m) m.Contains("manuel (ıslak imza & kaşe) olarak aktifleştirildi"))
        Dim satir = SozlesmeSatiri(id)
        Assert.Equal("Aktif", satir("Durum"))
        Assert.Equal("Islak Imzali", satir("OnayDurumu"))
        Assert.Equal("365 Gün Kaldı", satir("KalanGun"))
        Assert.Equal(aktifOnce + 1, VeritabaniModulu.AktifSozlesmeSayisiGetir())
        Assert.Equal(kiradaOnce + 1, VeritabaniModulu.AracSayisiGetir(True))
        Assert.True(VeritabaniModulu.AracKiradaMi(CInt(satir("AracId"))))
    End Sub

    <Fact>
    Public Sub AyarlarKaydedilirSmsLogEkrandaGorunurArsivGeriVerilir()
        Dim id = OrnekSozlesme()
        ' The settings round-trip includes the KABIS flag and service URL, which are read back
        ' unchanged.
        VeritabaniModulu.AyarlariKaydet("Yıldız Filo", "05001112233", "info@yildiz.example", "8503000000", "sifre", "YILDIZ", "Adres", "VD", "VN", "Yetkili", True, "kabis", "ks", "SK1", "http://127.0.0.1:1/")
        Dim ayar = VeritabaniModulu.AyarlariGetir()
        Assert.Equal("Yıldız Filo", ayar("FirmaAdi"))
        Assert.True(CBool(ayar("KabisAktif")))
        Assert.Equal("http://127.0.0.1:1/", ayar("KabisWsUrl"))

        VeritabaniModulu.SmsLogEkle(id, "Kira Onay", Now, "Gonderildi", "Kod: 654321")
        Using f As New SmsLogForm()
            f.Show()
            ' The grid is read after Show, and the log row must carry the sample contract's
            ' customer name and plate.
            Dim dgv = f.Controls.OfType(Of DataGridView)().First()
            Dim satir = DirectCast(dgv.DataSource, DataTable).AsEnumerable().First(Function(r) r("Mesaj").ToString() = "Kod: 654321")
            Assert.Equal("Deneme Lojistik A.Ş.", satir("Musteri"))
            Assert.StartsWith("34 TST", satir("Plaka").ToString())
        End Using

        Dim pdf = IO.Path.GetTempFileName()
        ' A few arbitrary bytes are enough, since only byte equality is checked at the end.
        IO.File.WriteAllBytes(pdf, {37, 80, 68, 70, 1, 2, 3})
        VeritabaniModulu.SozlesmeArsivKaydet(id, "Kira", "kira.pdf", pdf)
        Dim arsiv = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "Kira")
        ' Clearing attributes first lets Delete succeed even if the archived copy was written
        ' read-only. The second call must rebuild the file with the original bytes.
        IO.File.SetAttributes(arsiv, IO.FileAttributes.Normal)
        IO.File.Delete(arsiv) ' disk kopyası yoksa veritabanından geri yazılır
        Assert.Equal(IO.File.ReadAllBytes(pdf), IO.File.ReadAllBytes(VeritabaniModulu.SozlesmeArsivPdfGetir(id, "Kira")))
    End Sub
End Class
