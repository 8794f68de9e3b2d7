Imports RalveLin.Servisler

<Collection("DisServisler")>
Public Class GuncellemeTestleri
    Private ReadOnly _klasor As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Guncelleme")

    <Fact>
    Public Sub SunucudakiSurumAyniysaManuelKontrolGuncelDer()
        Dim mesajlar = MesajlariYakala(Sub() GuncellemeServisi.ManuelKontrolEt())
        Assert.Contains("Tebrikler, programınız güncel!", Assert.Single(mesajlar))
    End Sub

    <Fact>
    Public Sub YeniSurumdeBaslangicSessizVeButonFormuAcarFormNotlariGosteripSetupIndirir()
        ' version.txt in the Guncelleme folder beside the test assembly is edited to 9.9.9, and
        ' the downloaded notes and setup bytes are compared with surum_notlari.txt and setup.exe
        ' from the same folder; the test relies on 9.9.9 being newer than the program's version.
        Dim surum = IO.Path.Combine(_klasor, "version.txt")
        Dim eski = IO.File.ReadAllText(surum)
        IO.File.WriteAllText(surum, "9.9.9")
        ' The Finally restores the saved text so the same-version test, which expects "güncel",
        ' still passes if this test fails midway.
        Try
            ' Kurulumu başlatmak kurulum programının işidir; burada başlatılamaz ve form bunu yakalar.
            Dim baslangic = MesajlariYakala(Sub() Assert.True(GuncellemeServisi.BaslangictaGuncellemeKontrolEt()))
            ' Assert.Single also proves the startup check raised exactly one message box, the
            ' install error, and no separate "new version" prompt.
            Assert.Contains("Kurulum başlatılırken hata oluştu", Assert.Single(baslangic))

            Using ana As New AnaForm()
                ' The temp-file count is a before/after marker: Bekle returns once the silent
                ' check on Show has downloaded one more setup, or gives up after 20 seconds,
                ' leaving the failure to the Single assertion.
                Dim indirilen = IndirilenSayisi()
                Dim sessiz = MesajlariYakala(Sub()
                                                 ana.Show()
                                                 Bekle(Function() IndirilenSayisi() > indirilen)
                                             End Sub)
                Assert.Contains("Kurulum başlatılırken hata oluştu", Assert.Single(sessiz))
                Dim buton = MesajlariYakala(Sub() ana.btnGuncelle.PerformClick())
                Assert.Contains("Kurulum başlatılırken hata oluştu", Assert.Single(buton))
            End Using

            Using frm As New GuncellemeForm("9.9.9", GuncellemeServisi.SETUP_URL)
                ' The modal form's own message boxes are closed by MesajlariYakala's timer so
                ' ShowDialog can return; their texts are not checked here.
                MesajlariYakala(Sub() frm.ShowDialog())
                Assert.Equal("Yeni bir sürüm mevcut (v9.9.9). Güncelleme zorunludur.", frm.lblBilgi.Text)
                Assert.Equal(IO.File.ReadAllText(IO.Path.Combine(_klasor, "surum_notlari.txt")), frm.txtSurumNotlari.Text)
                Assert.Equal(100, frm.pbIlerleme.Value)
                Assert.StartsWith("İndirme tamamlandı!", frm.lblDurum.Text)
            End Using
            ' Earlier downloads and runs leave files with the same pattern, so the newest by write
            ' time is taken; Last throws if none exist.
            Dim setup = IO.Directory.GetFiles(IO.Path.GetTempPath(), "KiralamaOtomasyon_Guncelleme_*.exe").OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()
            Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(_klasor, "setup.exe")), IO.File.ReadAllBytes(setup))
        Finally
            IO.File.WriteAllText(surum, eski)
        End Try
    End Sub

    Private Shared Function IndirilenSayisi() As Integer
        Return IO.Directory.GetFiles(IO.Path.GetTempPath(), "KiralamaOtomasyon_Guncelleme_*.exe").Length
    End Function
End Class
