Imports System.Text.RegularExpressions

<Collection("DisServisler")>
Public Class NetgsmTestleri
    <Fact>
    Public Sub OzetPaneliHesapYokkenKullaniciEksikHesapKaydedilinceNetgsmKredisiniYanlisHesaptaSorguHatasiniGosterir()
        ' A fresh database has no Netgsm account yet, which gives the "Kullanıcı eksik." state.
        YeniVeritabani()
        Using ozet As New OzetPaneliForm()
            ozet.Show()
            ' The balance query runs in the background; Bekle pumps window messages until the
            ' label leaves its placeholder, for at most 20 seconds.
            Bekle(Function() ozet.lblSms.Text <> "Sorgulanıyor...")
            Assert.Equal("Kullanıcı eksik.", ozet.lblSms.Text)

            ' Yeni veritabanında Ayarlar ekranı örnek Netgsm hesabını gösterir; kaydedilince kullanılır.
            Using ayarlar As New AyarlarForm()
                MesajlariYakala(Sub()
                                    ayarlar.Show()
                                    ' Saving the untouched form stores the sample account;
                                    ' MesajlariYakala closes the confirmation box it raises.
                                    ayarlar.btnFirmaKaydet.PerformClick()
                                End Sub)
            End Using
            ozet.btnYenile.PerformClick()
            Bekle(Function() ozet.lblSms.Text <> "Sorgulanıyor...")
            ' Counting accepted SMS in sms.log gives the expected balance: if three earlier sends
            ' were answered "00 ", the label must read "97 Kredi"; the test relies on the stub
            ' starting at 100 credits and charging one per accepted SMS.
            Dim gonderilen = SmsKayitlari().Where(Function(k) k.Contains("Cevap: 00 ")).Count()
            Assert.Equal($"{100 - gonderilen} Kredi", ozet.lblSms.Text)

            ' Yanlış hesaba Netgsm yalnız hata kodunu döner; kod kredi diye gösterilmez.
            HesaplariKaydet(netgsmSifre:="YANLIS")
            ozet.btnYenile.PerformClick()
            Bekle(Function() ozet.lblSms.Text <> "Sorgulanıyor...")
            Assert.Equal("Sorgu Hatası", ozet.lblSms.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ElektronikOnayYetkiliVeMusteriKodlariylaSozlesmeyiOnaylarVeBelgeleriEpostalar()
        Dim id = OrnekSozlesme()
        ' HesaplariKaydet stores the firm phone 0500 111 22 33, which the first SMS must reach as
        ' 05001112233.
        HesaplariKaydet()
        ' The mail count is taken first so the later Bekle can notice the mail sent after
        ' approval.
        Dim epostalar = GidenEpostalar().Count
        ' The customer number is passed with spaces; the second SMS must go to the digits-only
        ' 05321234567.
        Using frm As New ElektronikOnayForm(id, "0532 123 45 67")
            Dim mesajlar = MesajlariYakala(Sub()
                                               frm.Show()
                                               Dim yetkili = SmsGonder(frm)
                                               Assert.Contains("No: 05001112233", yetkili)
                                               ' The authorized person's six-digit code is read
                                               ' from the stub's SMS record, as a user would read
                                               ' it from the phone.
                                               frm.txtKod.Text = Regex.Match(yetkili, "Onay Kodunuz: (\d{6})").Groups(1).Value
                                               frm.btnOnayla.PerformClick()

                                               Dim musteri = SmsGonder(frm)
                                               Assert.Contains("No: 05321234567", musteri)
                                               frm.txtKod.Text = Regex.Match(musteri, "Kira Sozlesmesi Onay Kodu: (\d{6})").Groups(1).Value
                                               frm.txtKodCerceve.Text = Regex.Match(musteri, "Cerceve Sozlesmesi Onay Kodu: (\d{6})").Groups(1).Value
                                               ' The customer SMS carries two distinct codes, one
                                               ' for the rental contract and one for the framework
                                               ' contract.
                                               Assert.NotEqual(frm.txtKod.Text, frm.txtKodCerceve.Text)
                                               frm.btnOnayla.PerformClick()
                                           End Sub)
            ' Exactly two message boxes are expected, in order: authorized approval, then the
            ' report naming the customer's e-mail.
            Assert.Collection(mesajlar, Sub(m) Assert.Contains("Yetkili onayı başarılı!", m),
                              Sub(m) Assert.Contains("ayse@ornek.example", m))
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        Dim satir = VeritabaniModulu.SozlesmeDetayGetir(id)
        Assert.Equal("Aktif", satir("Durum"))
        Assert.Equal("Onaylandi", satir("EOnayDurumu"))
        Assert.Equal("Onaylandi", satir("EYetkiliOnayDurumu"))
        Assert.Equal("05321234567", satir("EOnayTelefon"))
        ' Two log rows, the authorized and the customer SMS, both successful.
        Assert.Equal({"Başarılı", "Başarılı"}, SmsLoglari(id).Select(Function(r) CStr(r("Durum"))))
        Using liste As New SozlesmeListeForm()
            liste.Show()
            Dim hucre = liste.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = id).Cells("OnayDurumu")
            Assert.StartsWith("[+] SMS Onayli (", hucre.Value.ToString())
            Assert.Equal(Color.FromArgb(20, 90, 50), hucre.Style.ForeColor)
        End Using

        ' İmzalı belgeler arka planda müşterinin adresine gider.
        Bekle(Function() GidenEpostalar().Count > epostalar)
        Dim eposta = GidenEpostalar().Last()
        Assert.Contains("To: ayse@ornek.example", eposta)
        Assert.Contains("SMS OTP ile Elektronik Onaylı", eposta)
        ' The case-insensitive pattern counts three attachment parts in the decoded mail.
        Assert.Equal(3, Regex.Matches(eposta, "(?i)content-disposition: attachment").Count)
    End Sub

    <Fact>
    Public Sub ElektronikOnayHataliVeSuresiGecenKoduKisaTelefonuReddederGitmeyenSmsDeLoglanir()
        Dim id = OrnekSozlesme()
        ' With the wrong password the stub answers code 30; the failed send is still logged and
        ' later appears as the one "Başarısız" row.
        HesaplariKaydet(netgsmSifre:="YANLIS")
        ' The short number "0532 12" is kept for the later customer step, where it must be
        ' refused.
        Using frm As New ElektronikOnayForm(id, "0532 12")
            Dim mesajlar = MesajlariYakala(Sub()
                                               frm.Show()
                                               Assert.Contains("Cevap: 30", SmsGonder(frm))
                                               Assert.Equal("SMS gönderilemedi. Bakiye veya ayarlarınızı kontrol edin.", frm.lblSayac.Text)
                                               Assert.False(frm.btnOnayla.Enabled)

                                               ' The correct account is restored mid-test so the
                                               ' next SMS to the firm phone succeeds.
                                               HesaplariKaydet()
                                               Dim eskiKod = Regex.Match(SmsGonder(frm), "Onay Kodunuz: (\d{6})").Groups(1).Value
                                               ' "000000" is wrong, giving the first "hatalı"
                                               ' message.
                                               frm.txtKod.Text = "000000"
                                               frm.btnOnayla.PerformClick()
                                               ' Süre dolunca kod silinir; yeni SMS'ten sonra eski kod geçmez.
                                               frm.GetType().GetField("_kalanSaniye", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, 1)
                                               Bekle(Function() frm.lblSayac.Text.StartsWith("Kodun süresi doldu"))
                                               Assert.False(frm.btnOnayla.Enabled)
                                               Dim yeniKod = Regex.Match(SmsGonder(frm), "Onay Kodunuz: (\d{6})").Groups(1).Value
                                               ' The expired code is refused (second "hatalı"
                                               ' message) and only the code from the new SMS is
                                               ' accepted.
                                               frm.txtKod.Text = eskiKod
                                               frm.btnOnayla.PerformClick()
                                               frm.txtKod.Text = yeniKod
                                               frm.btnOnayla.PerformClick()

                                               Dim smsSayisi = SmsKayitlari().Count
                                               ' With the short number no SMS is sent: the record
                                               ' count stays the same and the phone-number warning
                                               ' box appears instead.
                                               frm.btnSmsGonder.PerformClick()
                                               Assert.Equal(smsSayisi, SmsKayitlari().Count)
                                               frm.txtTelefon.Text = "0532 123 45 67"
                                               Dim musteri = SmsGonder(frm)
                                               frm.txtKod.Text = Regex.Match(musteri, "Kira Sozlesmesi Onay Kodu: (\d{6})").Groups(1).Value
                                               ' The rental code is entered in both boxes on
                                               ' purpose, so the framework check fails and the
                                               ' contract stays "Bekliyor".
                                               frm.txtKodCerceve.Text = Regex.Match(musteri, "Kira Sozlesmesi Onay Kodu: (\d{6})").Groups(1).Value
                                               frm.btnOnayla.PerformClick()
                                           End Sub)
            Assert.Collection(mesajlar, Sub(m) Assert.Contains("Yetkili onay kodunu hatalı girdiniz!", m),
                              Sub(m) Assert.Contains("Yetkili onay kodunu hatalı girdiniz!", m),
                              Sub(m) Assert.Contains("Yetkili onayı başarılı!", m),
                              Sub(m) Assert.Contains("geçerli bir telefon numarası", m),
                              Sub(m) Assert.Contains("2. Çerçeve Sözleşmesi onay kodu hatalı!", m))
        End Using
        Assert.Equal("Bekliyor", VeritabaniModulu.SozlesmeDetayGetir(id)("Durum"))
        ' Four rows: two firm SMS and one customer SMS succeeded, plus the code-30 attempt;
        ' ordinal sorting fixes the order regardless of log order, and "Başarılı" sorts before
        ' "Başarısız" because "l" precedes "s".
        Assert.Equal({"Başarılı", "Başarılı", "Başarılı", "Başarısız"}, SmsLoglari(id).Select(Function(r) CStr(r("Durum"))).OrderBy(Function(d) d, StringComparer.Ordinal))
    End Sub

    ''' <summary>SMS düğmesine basar, gönderim bitene dek bekler ve DisServisler'in kaydettiği SMS'i verir.</summary>
    Private Shared Function SmsGonder(frm As ElektronikOnayForm) As String
        ' The count taken before the click lets the helper assert that exactly one new SMS record
        ' appeared; use it only where a send is expected.
        Dim onceki = SmsKayitlari().Count
        frm.btnSmsGonder.PerformClick()
        ' The label leaves "SMS Gönderiliyor..." once the background send finishes, or Bekle gives
        ' up after 20 seconds.
        Bekle(Function() frm.lblSayac.Text <> "SMS Gönderiliyor...")
        Assert.Equal(onceki + 1, SmsKayitlari().Count)
        Return SmsKayitlari().Last()
    End Function

    ''' <summary>Ayarlar ekranının SMS log listesindeki, sözleşmeye ait satırlar (yeniden eskiye).</summary>
    Private Shared Function SmsLoglari(id As Integer) As List(Of DataRow)
        Using frm As New SmsLogForm()
            frm.Show()
            ' Single assumes the log form has exactly one grid and throws otherwise; its DataTable
            ' is read directly rather than through the grid rows.
            Dim tablo = CType(frm.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
            ' Rows are matched by the contract's SozlesmeNo, so SMS of other contracts in the
            ' shared database are left out.
            Return tablo.AsEnumerable().Where(Function(r) CStr(r("SozlesmeNo")) = CStr(SozlesmeSatiri(id)("SozlesmeNo"))).ToList()
        End Using
    End Function
End Class
