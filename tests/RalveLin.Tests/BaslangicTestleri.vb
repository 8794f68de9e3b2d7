''' <summary>
''' Opens the login form and then the main form, and calls Application.DoEvents so queued window
''' messages are handled before the checks. It then checks the default user name, button and group
''' texts, label colours, the version suffix in the title, the highlighted home button and the
''' single summary panel loaded into the content area.
''' </summary>
Public Class BaslangicTestleri
    <Fact>
    Public Sub GirisVeAnaFormTasarimMetinleriyleAcilir()
        Using giris As New GirisForm()
            giris.Show()
            Application.DoEvents()
            Assert.Equal("admin", giris.txtKullanici.Text)
            Assert.Equal("GİRİŞ YAP", giris.btnGiris.Text)
            Assert.Equal("Kullanıcı Girişi", giris.gbGiris.Text)
            Assert.Equal(Color.White, giris.lblLogo.ForeColor)
        End Using
        Using ana As New AnaForm()
            ana.Show()
            Application.DoEvents()
            Assert.EndsWith("v1.0.4", ana.Text)
            Assert.Contains("ÖZET PANEL", ana.lblBaslik.Text)
            Assert.Equal(Color.LightGreen, ana.btnAnasayfa.ForeColor)
            Assert.Single(ana.pnlContent.Controls.OfType(Of OzetPaneliForm)())
        End Using
    End Sub
End Class
