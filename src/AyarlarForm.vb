''' <summary>
''' Settings screen that loads one stored settings row into its fields and writes every field back
''' in a single call when the user saves. On load, each text box is filled from a column of the row
''' returned by VeritabaniModulu.AyarlariGetir; missing columns or DBNull values leave the designer
''' text or fall back to fixed defaults. Saving trims each field and passes all of them, with the
''' checkbox state, to VeritabaniModulu.AyarlariKaydet. The KABIS connection test reads the current
''' text boxes rather than the saved row, so unsaved edits can be tested. A log-viewer button is
''' created in code during Load rather than in the designer.
''' </summary>
Public Class AyarlarForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub AyarlarForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Settings are filled in before the log button is built; a load failure is handled inside
        ' AyarlariYukle, so the button is still added.
        AyarlariYukle()

        ' --- SMS LOGLARI BUTONU ---
        Dim btnLog As New Krypton.Toolkit.KryptonButton()
        btnLog.Text = "SMS Gönderim Logları"
        ' The button is placed 20 pixels to the right of btnKullaniciYonetim and top-aligned with
        ' it, so its position follows wherever that button ends up in the designer.
        btnLog.Size = New Size(250, 48)

        ' Kullanıcı yönetimi butonunun sağına yerleştir
        btnLog.Location = New Point(btnKullaniciYonetim.Right + 20, btnKullaniciYonetim.Top)

        ' Color1 and Color2 give a two-tone purple background.
        btnLog.StateCommon.Back.Color1 = Color.FromArgb(142, 68, 173)
        btnLog.StateCommon.Back.Color2 = Color.FromArgb(125, 60, 152)
        btnLog.StateCommon.Content.ShortText.Color1 = Color.White
        btnLog.StateCommon.Content.ShortText.Font = New Font("Segoe UI", 10, FontStyle.Bold)

        ' The handler is attached manually because the button is created at runtime and so cannot
        ' use a Handles clause.
        AddHandler btnLog.Click, AddressOf btnLog_Click
        Me.Controls.Add(btnLog)
    End Sub

    Private Sub btnLog_Click(sender As Object, e As EventArgs)
        ' Using disposes the modal form as soon as it closes, so each click opens a fresh
        ' SmsLogForm.
        Using frm As New SmsLogForm()
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub AyarlariYukle()
        Try
            ' Doğrudan Veritabani modülündeki merkezi fonksiyonu çağır
            Dim ayar As DataRow = VeritabaniModulu.AyarlariGetir()

            ' A Nothing row (no settings stored) leaves every field with its designer text and
            ' shows no error.
            If ayar IsNot Nothing Then
                ' Firma Bilgileri
                txtFirmaAdi.Text = If(IsDBNull(ayar("FirmaAdi")), "Lanrinor Dijital", ayar("FirmaAdi").ToString())
                ' Firm and SMS columns are read without checking that they exist, so a row lacking
                ' one throws and lands in the Catch below.
                txtTelefon.Text = If(IsDBNull(ayar("Telefon")), "0500 000 00 00", ayar("Telefon").ToString())
                txtEmail.Text = If(IsDBNull(ayar("Email")), "destek@ornekfirma.example", ayar("Email").ToString())

                ' Netgsm Bilgileri
                txtUsercode.Text = If(IsDBNull(ayar("NetgsmUsercode")), "8501234567", ayar("NetgsmUsercode").ToString())
                txtPassword.Text = If(IsDBNull(ayar("NetgsmPassword")), "DEMO_SIFRE", ayar("NetgsmPassword").ToString())
                txtTitle.Text = If(IsDBNull(ayar("NetgsmTitle")), "LANRINOR", ayar("NetgsmTitle").ToString())

                ' Yeni Kullanıcı Ayarları (Kolon yoksa veya boş gelirse hata vermesin diye kontrollü)
                If ayar.Table.Columns.Contains("Yetkili") AndAlso Not IsDBNull(ayar("Yetkili")) Then txtYetkili.Text = ayar("Yetkili").ToString()
                ' Columns that may not exist in the row are probed with Columns.Contains first, so
                ' a row without them loads silently.
                If ayar.Table.Columns.Contains("VergiDairesi") AndAlso Not IsDBNull(ayar("VergiDairesi")) Then txtVergiDairesi.Text = ayar("VergiDairesi").ToString()
                If ayar.Table.Columns.Contains("VergiNo") AndAlso Not IsDBNull(ayar("VergiNo")) Then txtVergiNo.Text = ayar("VergiNo").ToString()
                If ayar.Table.Columns.Contains("Adres") AndAlso Not IsDBNull(ayar("Adres")) Then txtAdres.Text = ayar("Adres").ToString()

                ' KABİS Bilgileri Yükleme
                If ayar.Table.Columns.Contains("KabisAktif") AndAlso Not IsDBNull(ayar("KabisAktif")) Then
                    ' Convert.ToBoolean accepts a bit or integer column as well as a boolean.
                    chkKabisAktif.Checked = Convert.ToBoolean(ayar("KabisAktif"))
                End If
                If ayar.Table.Columns.Contains("KabisKullaniciAdi") AndAlso Not IsDBNull(ayar("KabisKullaniciAdi")) Then
                    txtKabisKullanici.Text = ayar("KabisKullaniciAdi").ToString()
                End If
                If ayar.Table.Columns.Contains("KabisSifre") AndAlso Not IsDBNull(ayar("KabisSifre")) Then
                    txtKabisSifre.Text = ayar("KabisSifre").ToString()
                End If
                If ayar.Table.Columns.Contains("KabisSirketKodu") AndAlso Not IsDBNull(ayar("KabisSirketKodu")) Then
                    txtKabisSirketKodu.Text = ayar("KabisSirketKodu").ToString()
                End If
                ' The stored address is kept only when it is non-blank and does not contain one
                ' particular host; in every other case the field is reset to the fixed portal
                ' address.
                If ayar.Table.Columns.Contains("KabisWsUrl") AndAlso Not IsDBNull(ayar("KabisWsUrl")) AndAlso Not String.IsNullOrWhiteSpace(ayar("KabisWsUrl").ToString()) AndAlso Not ayar("KabisWsUrl").ToString().Contains("kabisws.egm.gov.tr") Then
                    txtKabisWsUrl.Text = ayar("KabisWsUrl").ToString()
                Else
                    txtKabisWsUrl.Text = "https://arackiralama.egm.gov.tr"
                End If
            End If
        Catch ex As Exception
            ' Any failure while reading stops filling at that point, so fields after the failing
            ' column keep their earlier text.
            MessageBox.Show("Ayarlar yüklenirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnFirmaKaydet_Click(sender As Object, e As EventArgs) Handles btnFirmaKaydet.Click
        Try
            ' Her sey tek bir merkezi fonksiyona devredildi
            VeritabaniModulu.AyarlariKaydet(
                txtFirmaAdi.Text.Trim(),
                txtTelefon.Text.Trim(),
                txtEmail.Text.Trim(),
                txtUsercode.Text.Trim(),
                txtPassword.Text.Trim(),
                txtTitle.Text.Trim(),
                txtAdres.Text.Trim(),
                txtVergiDairesi.Text.Trim(),
                txtVergiNo.Text.Trim(),
                txtYetkili.Text.Trim(),
                chkKabisAktif.Checked,
                txtKabisKullanici.Text.Trim(),
                txtKabisSifre.Text.Trim(),
                txtKabisSirketKodu.Text.Trim(),
                txtKabisWsUrl.Text.Trim()
            )
            ' Only reached when AyarlariKaydet returns without throwing.
            MessageBox.Show("Firma, SMS ve KABİS Ayarları başarıyla veritabanına kaydedildi.", "Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Ayarlar kaydedilirken hata: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnKullaniciYonetim_Click(sender As Object, e As EventArgs) Handles btnKullaniciYonetim.Click
        Using frm As New KullaniciYonetimForm()
            ' Passing Me makes this form the dialog's owner; the SMS log dialog is shown without
            ' an owner.
            frm.ShowDialog(Me)
        End Using
    End Sub


    ' ==========================================
    ' KABİS BAĞLANTI TESTİ VE PORTAL AÇMA
    ' ==========================================
    Private Sub btnKabisTest_Click(sender As Object, e As EventArgs) Handles btnKabisTest.Click
        Try
            ' The wait cursor covers the synchronous service call, which blocks the UI thread
            ' until it returns.
            Cursor.Current = Cursors.WaitCursor

            ' KABİS Web Servisi Bağlantı Testini çağır
            Dim testSonuc = Servisler.KabisServisi.KabisBaglantiTesti(
                txtKabisKullanici.Text.Trim(),
                txtKabisSifre.Text.Trim(),
                txtKabisSirketKodu.Text.Trim(),
                txtKabisWsUrl.Text.Trim()
            )

            ' The cursor is reset before the message box so the box is not shown with a wait
            ' cursor.
            Cursor.Current = Cursors.Default

            ' Success shows an information icon, anything else a warning; the service's DetayRapor
            ' text is shown in both cases.
            Dim msgIkon = If(testSonuc.Basarili, MessageBoxIcon.Information, MessageBoxIcon.Warning)
            Dim msgBaslik = If(testSonuc.Basarili, "KABİS Bağlantı Testi Başarılı", "KABİS Bağlantı Testi Uyarısı")

            MessageBox.Show(testSonuc.DetayRapor, msgBaslik, MessageBoxButtons.OK, msgIkon)

        Catch ex As Exception
            ' The cursor is reset here too, so an exception from the service call does not leave
            ' it stuck as a wait cursor.
            Cursor.Current = Cursors.Default
            MessageBox.Show("Test esnasında beklenmeyen bir hata oluştu:" & vbCrLf & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnKabisPortalAc_Click(sender As Object, e As EventArgs) Handles btnKabisPortalAc.Click
        Try
            ' EGM Kiralık Araç Bildirim Sistemi portalını varsayılan web tarayıcısıyla aç
            Dim url As String = "https://arackiralama.egm.gov.tr"
            ' UseShellExecute = True makes Process.Start open the address with the system's
            ' default browser instead of treating it as an executable path.
            Dim psi As New ProcessStartInfo(url) With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("Web tarayıcısı başlatılamadı: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
