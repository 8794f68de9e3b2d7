''' <summary>
''' Checks that the request form refuses incomplete input and mails a complete request, and that
''' contract documents are mailed with their attachments. Both tests read the captured outgoing
''' messages from GidenEpostalar. The class is in the xUnit collection DisServisler, so its tests do
''' not run in parallel with others in that collection, and the message counts taken before and
''' after stay comparable.
''' </summary>
<Collection("DisServisler")>
Public Class EpostaTestleri
    <Fact>
    Public Sub TalepFormuEksikAlanlariReddederTamTalebiEpostaIleIletir()
        Dim oncekiEpostalar = GidenEpostalar().Count
        Using frm As New TalepForm()
            frm.Show()
            Dim eksik = MesajlariYakala(Sub()
                                            frm.btnGonder.PerformClick()
                                            frm.txtAdSoyad.Text = "Ayşe Yılmaz"
                                            frm.btnGonder.PerformClick()
                                            frm.txtTelefon.Text = "0532 111 22 33"
                                            frm.txtEmail.Text = "ayse.ornek.example"
                                            frm.btnGonder.PerformClick()
                                            frm.txtEmail.Text = "ayse@ornek.example"
                                            frm.btnGonder.PerformClick()
                                        End Sub)
            Assert.Collection(eksik, Sub(m) Assert.Contains("Ad Soyad", m), Sub(m) Assert.Contains("Telefon numaranızı", m),
                              Sub(m) Assert.Contains("geçerli bir E-Posta", m), Sub(m) Assert.Contains("talebin detayını", m))
            Assert.Equal(oncekiEpostalar, GidenEpostalar().Count)

            frm.txtFirma.Text = "Örnek Lojistik"
            frm.txtMesaj.Text = "Sözleşme şablonuna yeni bir alan eklenmesini istiyoruz."
            ' After a successful send the form is expected to close itself, and Bekle is given
            ' frm.IsDisposed as its condition before the single success message is checked.
            Dim gonderim = MesajlariYakala(Sub()
                                               frm.btnGonder.PerformClick()
                                               Bekle(Function() frm.IsDisposed)
                                           End Sub)
            Assert.Contains("Talebiniz başarıyla", Assert.Single(gonderim))
        End Using
        Dim eposta = GidenEpostalar().Last()
        ' The request goes to the support address, while Reply-To carries the address typed into
        ' the form, so replies reach the requester.
        Assert.Contains("To: destek@ornekyazilim.example", eposta)
        Assert.Contains("Reply-To: ayse@ornek.example", eposta)
        For Each alan In {"Ayşe Yılmaz", "Örnek Lojistik", "0532 111 22 33", "ayse@ornek.example", "Sözleşme şablonuna yeni bir alan eklenmesini istiyoruz."}
            Assert.Contains(alan, eposta)
        Next
    End Sub

    ''' <summary>
    ''' Sending must return True, and the message must name the recipient and the contract's vehicle
    ''' plate.
    ''' </summary>
    <Fact>
    Public Sub SozlesmeBelgeleriVerilenAdreseEkleriyleGider()
        Dim id = OrnekSozlesme()
        Assert.True(RalveLin.Servisler.EpostaServisi.SozlesmeEpostaGonder(id, "muhasebe@ornek.example"))
        Dim eposta = GidenEpostalar().Last()
        Assert.Contains("To: muhasebe@ornek.example", eposta)
        Assert.Contains(CStr(SozlesmeSatiri(id)("Plaka")), eposta)
        ' Kira sözleşmesi, çerçeve sözleşmesi ve teslim tutanağı eklidir.
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(eposta, "(?i)content-disposition: attachment").Count)
    End Sub
End Class
