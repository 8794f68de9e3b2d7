Public Class FormTestleri

    <Fact>
    Public Sub IadeErkenDonusteOransalLimitleCezaHesaplarGecDonusteTamLimitUygular()
        Dim id = OrnekSozlesme(baslangic:=Date.Today.AddDays(-20))
        VeritabaniModulu.SozlesmeIadeAl(id, 45000, 0D) ' yalnız tarihleri kısaltmak için aşağıda yeni sözleşme
        Dim detay = VeritabaniModulu.SozlesmeDetayGetir(id)
        Dim aracId = CInt(detay("AracId")), musteriId = CInt(detay("MusteriId"))
        id = VeritabaniModulu.SozlesmeKaydet(musteriId, aracId, "Günlük", 30, 45000, 3000, 1000D, Date.Today.AddDays(-20), Date.Today.AddDays(10), 30000D, 13.6D, "", "", "", "3/4 Depo")
        Using f As New IadeAlForm(id)
            f.Show()
            Assert.Equal("3/4 Depo", f.cbIadeYakit.SelectedItem)
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() f.numDonusKm.Value = 44999)

            f.numDonusKm.Value = 47500
            Assert.StartsWith("Kistelyevm Limiti: 2.000 KM (20/30", f.lblKistBilgi.Text)
            Assert.StartsWith("500 KM ASIM", f.lblAsilanKmVal.Text)
            Assert.Equal((6800D).ToString("C2"), f.lblCezaTutariVal.Text)
            Assert.Equal("10 Gun Erken Teslim (20/30 Gun)", f.lblErkenIadeVal.Text)

            f.chkKistKm.Checked = False
            Assert.StartsWith("Limit Asilmadi (500 KM Kaldi", f.lblAsilanKmVal.Text)
            f.chkKistKm.Checked = True

            f.dtDonus.Value = Date.Today.AddDays(13)
            Assert.Equal("3 Gun Gecikmeli Teslim", f.lblErkenIadeVal.Text)
            Assert.Equal("0,00 TL", f.lblCezaTutariVal.Text)

            f.dtDonus.Value = Date.Today
            f.cbIadeYakit.SelectedItem = "1/4 Depo (Çeyrek)"
            Dim mesajlar = MesajlariYakala(Sub() f.btnOnayla.PerformClick(), yanit:=DialogResult.Yes)
            Assert.Contains("yakit seviyesi '3/4 Depo' idi", mesajlar(0))
            Assert.Contains((6800D).ToString("C2") & " tutarinda KM Asim Cezasi", mesajlar(1))
        End Using
        detay = VeritabaniModulu.SozlesmeDetayGetir(id)
        Assert.Equal("İade Edildi", detay("Durum"))
        Assert.Equal(6800D, detay("AsimBedeli"))
        Assert.Equal("1/4 Depo (Çeyrek)", detay("IadeYakit"))
        Assert.Equal(47500, detay("AracGuncelKm"))
    End Sub

    <Fact>
    Public Sub YeniSozlesmeBitisTarihiVeToplamiTipSureVeBedeldenHesaplar()
        OrnekSozlesme()
        Using f As New SozlesmeOlusturForm()
            f.Show()
            Assert.Equal("Aylık", f.cbKiraTipi.SelectedItem)
            Assert.Equal(Date.Today.AddMonths(12), f.dtBitis.Value.Date)
            Assert.Equal("420.000,00 TL (KDV Dahil: 504.000,00 TL)", f.txtToplamTutar.Text)

            f.dtBaslangic.Value = New Date(2026, 1, 31)
            f.numSure.Value = 1
            Assert.Equal(New Date(2026, 2, 28), f.dtBitis.Value.Date)
            f.cbKiraTipi.SelectedItem = "Yıllık"
            f.numSure.Value = 2
            Assert.Equal(New Date(2028, 1, 31), f.dtBitis.Value.Date)
            f.cbKiraTipi.SelectedItem = "Günlük"
            f.numSure.Value = 10
            Assert.Equal(New Date(2026, 2, 10), f.dtBitis.Value.Date)

            f.txtKiraBedeli.Text = "1250,5"
            Assert.Equal("12.505,00 TL (KDV Dahil: 15.006,00 TL)", f.txtToplamTutar.Text)
            f.txtKiraBedeli.Text = "35000"
            f.txtKiraBedeli.Focus()
            f.btnKaydet.Focus()
            Assert.Equal("35.000,00", f.txtKiraBedeli.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SozlesmeListesiSekmeVeAramaFiltreleri()
        Dim bekleyen = OrnekSozlesme("Kuzey Nakliyat")
        Dim biten = OrnekSozlesme("Güney Turizm")
        VeritabaniModulu.SozlesmeIadeAl(biten, 46000, 0D)
        Using f As New SozlesmeListeForm()
            f.Show()
            Dim gorunen = Function() f.dgv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("Id").Value)).ToList()
            f.btnTabBeklemede.PerformClick()
            Assert.Contains(bekleyen, gorunen())
            Assert.DoesNotContain(biten, gorunen())
            f.btnTabBiten.PerformClick()
            Assert.Equal({biten}, gorunen().Where(Function(i) i = biten Or i = bekleyen))
            Assert.DoesNotContain(gorunen(), Function(i) VeritabaniModulu.SozlesmeDetayGetir(i)("Durum").ToString() <> "İade Edildi")

            f.btnTabTumu.PerformClick()
            f.txtArama.Text = "kuzey nak"
            Assert.Contains(bekleyen, gorunen())
            Assert.DoesNotContain(biten, gorunen())
            f.btnTabBeklemede.PerformClick()
            Assert.All(gorunen(), Function(i) VeritabaniModulu.SozlesmeDetayGetir(i)("FirmaAdi").ToString() = "Kuzey Nakliyat")
            f.txtArama.Text = "güney"
            Assert.Empty(gorunen())
        End Using
    End Sub
End Class
