''' <summary>
''' Drives the return, new-contract, contract-list and main-menu screens through their controls,
''' then checks labels, grid rows and stored records. Each test creates data through OrnekSozlesme
''' or VeritabaniModulu, opens a form and changes controls in the order a user would. It then reads
''' back both the form and the database. Prompts are answered through MesajlariYakala, which returns
''' the texts shown and can pass each opened dialog to a handler.
''' </summary>
Public Class FormTestleri

    <Fact>
    Public Sub IadeErkenDonusteOransalLimitleCezaHesaplarGecDonusteTamLimitUygular()
        Dim id = OrnekSozlesme(baslangic:=Date.Today.AddDays(-20))
        VeritabaniModulu.SozlesmeIadeAl(id, 45000, 0D) ' yalnız tarihleri kısaltmak için aşağıda yeni sözleşme
        Dim detay = VeritabaniModulu.SozlesmeDetayGetir(id)
        Dim aracId = CInt(detay("AracId")), musteriId = CInt(detay("MusteriId"))
        ' The contract under test is daily: 30 days, started 20 days ago and due in 10, with
        ' 45.000 km delivered, a 3.000 km limit and 13,6 per excess km.
        id = VeritabaniModulu.SozlesmeKaydet(musteriId, aracId, "Günlük", 30, 45000, 3000, 1000D, Date.Today.AddDays(-20), Date.Today.AddDays(10), 30000D, 13.6D, "", "", "", "3/4 Depo")
        Using f As New IadeAlForm(id)
            f.Show()
            Assert.Equal("3/4 Depo", f.cbIadeYakit.SelectedItem)
            ' The return km box must reject anything below the 45.000 delivery km; NumericUpDown
            ' throws ArgumentOutOfRangeException for a value outside its range.
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() f.numDonusKm.Value = 44999)

            ' Worked case: 47.500 − 45.000 = 2.500 km driven. The limit is prorated by days used,
            ' 3.000 × 20/30 = 2.000 km, so 500 km are over and 500 × 13,6 = 6.800 is charged.
            f.numDonusKm.Value = 47500
            Assert.StartsWith("Kistelyevm Limiti: 2.000 KM (20/30", f.lblKistBilgi.Text)
            Assert.StartsWith("500 KM ASIM", f.lblAsilanKmVal.Text)
            Assert.Equal((6800D).ToString("C2"), f.lblCezaTutariVal.Text)
            Assert.Equal("10 Gun Erken Teslim (20/30 Gun)", f.lblErkenIadeVal.Text)

            ' With proration off the full 3.000 km applies, so 2.500 km driven leaves 500 km.
            f.chkKistKm.Checked = False
            Assert.StartsWith("Limit Asilmadi (500 KM Kaldi", f.lblAsilanKmVal.Text)
            f.chkKistKm.Checked = True

            ' Three days past the end, the full limit holds and 2.500 km stays under it, so no
            ' charge arises.
            f.dtDonus.Value = Date.Today.AddDays(13)
            Assert.Equal("3 Gun Gecikmeli Teslim", f.lblErkenIadeVal.Text)
            Assert.Equal("0,00 TL", f.lblCezaTutariVal.Text)

            ' Back at today, 20 of 30 days gives the 6.800 charge again. The lower fuel level
            ' brings a warning first and the charge confirmation second, and both are answered
            ' Yes.
            f.dtDonus.Value = Date.Today
            f.cbIadeYakit.SelectedItem = "1/4 Depo (Çeyrek)"
            Dim mesajlar = MesajlariYakala(Sub() f.btnOnayla.PerformClick(), yanit:=DialogResult.Yes)
            Assert.Contains("yakit seviyesi '3/4 Depo' idi", mesajlar(0))
            Assert.Contains((6800D).ToString("C2") & " tutarinda KM Asim Cezasi", mesajlar(1))
        End Using
        ' The record must show the returned status, the charge, the return fuel level, and the
        ' vehicle km raised to the return reading.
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

            ' The end date follows Date.AddMonths, which clamps to month end, so January 31 plus
            ' one month gives February 28. Yearly adds whole years and daily adds days.
            f.dtBaslangic.Value = New Date(2026, 1, 31)
            f.numSure.Value = 1
            Assert.Equal(New Date(2026, 2, 28), f.dtBitis.Value.Date)
            f.cbKiraTipi.SelectedItem = "Yıllık"
            f.numSure.Value = 2
            Assert.Equal(New Date(2028, 1, 31), f.dtBitis.Value.Date)
            f.cbKiraTipi.SelectedItem = "Günlük"
            f.numSure.Value = 10
            Assert.Equal(New Date(2026, 2, 10), f.dtBitis.Value.Date)

            ' The comma is the decimal separator: 1.250,5 × 10 days = 12.505, and × 1,2 = 15.006.
            f.txtKiraBedeli.Text = "1250,5"
            Assert.Equal("12.505,00 TL (KDV Dahil: 15.006,00 TL)", f.txtToplamTutar.Text)
            f.txtKiraBedeli.Text = "35000"
            ' Moving focus away from the rent box reformats its text with a thousands separator
            ' and two decimals.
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
            ' Other rows may be present, so only the two test contracts are compared here; the
            ' next line checks that every visible row is a returned contract.
            Assert.Equal({biten}, gorunen().Where(Function(i) i = biten Or i = bekleyen))
            Assert.DoesNotContain(gorunen(), Function(i) VeritabaniModulu.SozlesmeDetayGetir(i)("Durum").ToString() <> "İade Edildi")

            f.btnTabTumu.PerformClick()
            f.txtArama.Text = "kuzey nak"
            Assert.Contains(bekleyen, gorunen())
            Assert.DoesNotContain(biten, gorunen())
            ' The search text stays applied when the tab changes.
            f.btnTabBeklemede.PerformClick()
            Assert.All(gorunen(), Function(i) VeritabaniModulu.SozlesmeDetayGetir(i)("FirmaAdi").ToString() = "Kuzey Nakliyat")
            f.txtArama.Text = "güney"
            Assert.Empty(gorunen())
            f.txtArama.Text = ""
            f.btnTabTumu.PerformClick()
            f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = biten).Selected = True
            Dim sil = f.dgv.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(m) m.Text.Contains("Kalıcı Olarak Sil"))
            Assert.Contains(MesajlariYakala(Sub() sil.PerformClick(), yanit:=DialogResult.Yes), Function(m) m.StartsWith("Sözleşme Silindi"))
            Assert.DoesNotContain(biten, gorunen())
            Assert.Null(VeritabaniModulu.SozlesmeDetayGetir(biten))
        End Using
    End Sub

    ''' <summary>
    ''' Each menu button must leave exactly one form of the expected type in the content panel and
    ''' turn its own text green. About must show the version and open the request form.
    ''' </summary>
    <Fact>
    Public Sub AnaMenuHerEkraniAcarHakkindaSurumuVeTalepFormunuGosterir()
        OrnekSozlesme()
        Using ana As New AnaForm()
            ana.Show()
            For Each menu In {(ana.btnAraclar, GetType(AracForm)), (ana.btnMusteriler, GetType(MusteriForm)), (ana.btnSozlesmeler, GetType(SozlesmeListeForm)),
                              (ana.btnSozlesmeOlustur, GetType(SozlesmeOlusturForm)), (ana.btnAyarlar, GetType(AyarlarForm)), (ana.btnAnasayfa, GetType(OzetPaneliForm))}
                menu.Item1.PerformClick()
                Dim ekran = ana.pnlContent.Controls.OfType(Of Form)().Single()
                Assert.IsType(menu.Item2, ekran)
                Assert.Equal(Color.LightGreen, menu.Item1.ForeColor)
                ' Hızlı arama kutusu Kaydet/Temizle düğmelerinin üstüne binmez.
                Dim aracEkrani = TryCast(ekran, AracForm), musteriEkrani = TryCast(ekran, MusteriForm)
                ' The search box's grandparent must start at or right of the save button's right
                ' edge, so the two cannot overlap.
                If aracEkrani IsNot Nothing Then Assert.InRange(aracEkrani.txtArama.Parent.Parent.Left, aracEkrani.btnKaydet.Right, Integer.MaxValue)
                If musteriEkrani IsNot Nothing Then Assert.InRange(musteriEkrani.txtArama.Parent.Parent.Left, musteriEkrani.btnKaydet.Right, Integer.MaxValue)
            Next
            Dim ozet = ana.pnlContent.Controls.OfType(Of OzetPaneliForm)().Single()
            Assert.Equal(VeritabaniModulu.AracSayisiGetir(False).ToString(), ozet.lblBosArac.Text)

            Dim acilanlar As New List(Of Form)
            ' Every opened dialog is recorded, and dialogs other than About are closed directly.
            ' About's clicks are queued with BeginInvoke, so they run from its own message loop
            ' after this handler returns.
            MesajlariYakala(Sub() ana.btnHakkinda.PerformClick(), Sub(d)
                                                                     acilanlar.Add(d)
                                                                     Dim hakkinda = TryCast(d, HakkindaForm)
                                                                     If hakkinda Is Nothing Then
                                                                         d.Close()
                                                                     Else
                                                                         Assert.Contains("v1.0.4", hakkinda.lblSurum.Text)
                                                                         hakkinda.BeginInvoke(Sub()
                                                                                                  hakkinda.btnTalepGonder.PerformClick()
                                                                                                  hakkinda.Close()
                                                                                              End Sub)
                                                                     End If
                                                                 End Sub)
            ' This order shows that the request form was opened from the About dialog.
            Assert.Equal({GetType(HakkindaForm), GetType(TalepForm)}, acilanlar.Select(Function(f) f.GetType()))
        End Using
    End Sub
End Class

''' <summary>
''' Covers login, the vehicle list and saving a new contract with each signing choice, driving the
''' forms as a user would.
''' </summary>
Public Class EkranTestleri

    <Fact>
    Public Sub GirisBosVeHataliBilgiyiReddederDogruBilgiyleAcilir()
        YeniVeritabani()
        Using giris As New GirisForm()
            giris.Show()
            ' A name of one space counts as empty, and every failed attempt leaves DialogResult at
            ' None so the dialog stays open.
            giris.txtKullanici.Text = " "
            Assert.Equal({"Uyarı" & vbLf & "Lütfen kullanıcı adını girin!"}, MesajlariYakala(Sub() giris.btnGiris.PerformClick()))
            giris.txtKullanici.Text = "admin"
            giris.txtSifre.Text = ""
            Assert.Equal({"Uyarı" & vbLf & "Lütfen şifrenizi girin!"}, MesajlariYakala(Sub() giris.btnGiris.PerformClick()))
            giris.txtSifre.Text = "9999"
            Assert.StartsWith("Giriş Başarısız" & vbLf & "Kullanıcı adı veya şifre hatalı!", MesajlariYakala(Sub() giris.btnGiris.PerformClick()).Single())
            Assert.Equal(DialogResult.None, giris.DialogResult)

            ' Kullanıcı yönetiminden dönünce ilk kullanıcının adı forma yeniden yazılır; şifreler
            ' ne listede ne giriş kutusunda görünür.
            VeritabaniModulu.KullaniciGuncelle(1, "yonetici", "5678", "", "Yonetici")
            ' Nullable, so Assert.False fails if the user management dialog never opened and the
            ' handler never ran.
            Dim sifreSutunuGorunur As Boolean? = Nothing
            MesajlariYakala(Sub() giris.btnSifreIslem.PerformClick(), Sub(d)
                                                                          sifreSutunuGorunur = DirectCast(d, KullaniciYonetimForm).dgvKullanicilar.Columns("Sifre").Visible
                                                                          d.Close()
                                                                      End Sub)
            Assert.False(sifreSutunuGorunur)
            Assert.Equal("yonetici", giris.txtKullanici.Text)
            Assert.Equal("", giris.txtSifre.Text)
            giris.txtSifre.Text = "5678"
            ' A correct login shows no message and sets DialogResult to OK.
            Assert.Empty(MesajlariYakala(Sub() giris.btnGiris.PerformClick()))
            Assert.Equal(DialogResult.OK, giris.DialogResult)
        End Using
    End Sub

    ''' <summary>
    ''' Rented vehicles are painted LightCoral and free ones LightGreen, and an inspection date
    ''' already past turns the VizeDurum cell DarkRed. Clicking a row loads it into the edit fields
    ''' and switches the save button to update.
    ''' </summary>
    <Fact>
    Public Sub AracListesiKiradakiniKirmiziBostakiniYesilBoyarSecilenAracFormaGelirAramaSuzer()
        Dim kiradaki = OrnekSozlesme()
        IslakImzaIleAktiflestir(kiradaki)
        Dim kiradakiPlaka = SozlesmeSatiri(kiradaki)("Plaka").ToString()
        VeritabaniModulu.AracKaydet("06 BOS 42", "Renault", "Kangoo", 2021, 12000, False, Date.Today.AddDays(-2), False, False, "Benzin")
        Using f As New AracForm()
            f.Show()
            Dim satir = Function(plaka As String) f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("Plaka").Value.ToString() = plaka)
            Assert.Equal(Color.LightCoral, satir(kiradakiPlaka).DefaultCellStyle.BackColor)
            Assert.Equal(Color.LightGreen, satir("06 BOS 42").DefaultCellStyle.BackColor)
            Assert.Equal(Color.DarkRed, satir("06 BOS 42").Cells("VizeDurum").Style.BackColor)

            HucreyeTikla(f.dgv, satir("06 BOS 42"))
            Assert.Equal("06 BOS 42", f.txtPlaka.Text)
            Assert.Equal(12000D, f.numKm.Value)
            Assert.Equal("Seçili Aracı Güncelle", f.btnKaydet.Text)

            ' Search matches brand plus a partial model, ignoring case.
            f.txtArama.Text = "renault kan"
            Assert.Equal({"06 BOS 42"}, f.dgv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("Plaka").Value.ToString()))
        End Using
    End Sub

    ''' <summary>
    ''' Saving opens the signing method dialog. Manual signing activates the contract, removes its
    ''' vehicle from the choices and writes three PDFs, while choosing draft leaves the next
    ''' contract waiting.
    ''' </summary>
    <Fact>
    Public Sub YeniSozlesmeKaydedilirIslakImzaylaAktifTaslakOlarakBekliyorKalir()
        OrnekSozlesme()
        VeritabaniModulu.AracKaydet("35 YNI 35", "Fiat", "Doblo", 2024, 8000, True, Date.Today.AddYears(1), False, False, "Dizel")
        Using f As New SozlesmeOlusturForm()
            f.Show()
            f.chkKabisBildir.Checked = False
            ' Choosing the vehicle copies its current km into the delivery km box.
            f.cbArac.SelectedIndex = f.cbArac.FindStringExact("35 YNI 35")
            Assert.Equal(8000D, f.numTeslimKm.Value)
            f.txtSozlesmeNo.Text = "2026-77"
            Dim secimler As New List(Of String)
            Dim mesajlar = MesajlariYakala(Sub() f.btnKaydet.PerformClick(), Sub(d)
                                                                                 secimler.Add(DirectCast(d, ImzaYontemiSecimForm).lblOzet.Text)
                                                                                 DirectCast(d, ImzaYontemiSecimForm).btnManuelImza.PerformClick()
                                                                             End Sub)
            Assert.Contains("Arac: 35 YNI 35", secimler.Single())
            Assert.Contains(mesajlar, Function(m) m.Contains("manuel (ıslak imza & kaşe) yöntemiyle aktifleştirildi"))
            Assert.Equal(-1, f.cbArac.FindStringExact("35 YNI 35")) ' kiradaki araç artık listelenmez

            Dim id = CInt(VeritabaniModulu.SozlesmeListele().AsEnumerable().First(Function(r) r("SozlesmeNo").ToString() = "2026-77")("Id"))
            Dim satir = SozlesmeSatiri(id)
            Assert.Equal("Aktif", satir("Durum"))
            Assert.Equal("Islak Imzali", satir("OnayDurumu"))
            Dim klasor = IO.Path.GetDirectoryName(Servisler.WordServisi.KiraSozlesmesiOlustur(id, False))
            ' The three PDFs are expected in the folder that holds the rent contract.
            Assert.Equal(3, IO.Directory.GetFiles(klasor, "*.pdf").Length)

            f.txtSozlesmeNo.Text = "2026-78"
            mesajlar = MesajlariYakala(Sub() f.btnKaydet.PerformClick(), Sub(d) DirectCast(d, ImzaYontemiSecimForm).btnTaslak.PerformClick())
            Assert.Contains(mesajlar, Function(m) m.StartsWith("Taslak Kaydedildi"))
            Assert.Equal("Bekliyor", VeritabaniModulu.SozlesmeListele().AsEnumerable().First(Function(r) r("SozlesmeNo").ToString() = "2026-78")("Durum"))
        End Using
    End Sub
End Class
