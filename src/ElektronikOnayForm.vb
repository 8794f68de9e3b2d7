''' <summary>
''' Runs a two-stage SMS approval for one contract. First the firm's authorized person, whose phone
''' comes from settings, gets one code; then the customer gets two distinct codes, one for the
''' rental contract and one for the framework contract. Load reads settings and contract details,
''' prepares ASCII-only SMS text pieces, and calls AsamaAyarla to lay out stage 1.
''' btnSmsGonder_Click generates codes, sends and logs the SMS and starts a 180-second countdown
''' that Timer1_Tick ends by clearing the codes. btnOnayla_Click checks the entered codes against
''' those fields, moves _asama to 2, and in stage 2 writes the approval row, adds signatures and
''' queues an email.
''' </summary>
Public Class ElektronikOnayForm

    ''' <summary>
    ''' Key of the contract row, used for the detail lookups, the UPDATE's WHERE, the SMS log, the
    ''' signature step and the email.
    ''' </summary>
    Private _sozlesmeId As Integer
    Private _musteriTelefon As String
    ''' <summary>
    ''' Digits-only settings phone filled in Load; if the setting is missing it stays empty and a
    ''' stage-1 send is rejected by the 10-character check.
    ''' </summary>
    Private _yetkiliTelefon As String = ""

    ''' <summary>
    ''' 1 means the authorized-person stage and 2 the customer stage; only a successful stage-1
    ''' confirm sets it to 2, and nothing sets it back.
    ''' </summary>
    Private _asama As Integer = 1
    ''' <summary>
    ''' Stage-1 code; empty means no usable code, either because none was sent yet or because the
    ''' countdown expired.
    ''' </summary>
    Private _olusturulanKod As String = ""
    Private _olusturulanKodKira As String = ""
    Private _olusturulanKodCerceve As String = ""
    ''' <summary>
    ''' Set to 180 on each send and lowered by one per timer tick.
    ''' </summary>
    Private _kalanSaniye As Integer = 0
    Private _onayTarihi As Date
    ''' <summary>
    ''' The customer's number that the step-2 codes were last sent to; the approval records it.
    ''' </summary>
    Private _kodGonderilenTelefon As String = ""

    ''' <summary>
    ''' These three hold the stage-1 approval, filled when the stage-1 code matches and written to
    ''' the EYetkili columns at stage 2.
    ''' </summary>
    Private _yetkiliOnayKodu As String = ""
    Private _yetkiliOnayTarihi As Date? = Nothing
    Private _yetkiliOnayTelefon As String = ""
    Private _smsMusteriAd As String = ""
    Private _smsMarkaModel As String = ""
    Private _tutar As String = ""
    Private _kmSiniri As String = ""

    Public Sub New(ByVal sozlesmeId As Integer, ByVal musteriTelefon As String)
        InitializeComponent()
        _sozlesmeId = sozlesmeId
        _musteriTelefon = musteriTelefon
    End Sub

    Private Sub ElektronikOnayForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Patronun (firma sahibi) telefonunu ayarlardan çek
        Dim satir As DataRow = VeritabaniModulu.AyarlariGetir()
        If satir IsNot Nothing AndAlso Not IsDBNull(satir("Telefon")) Then
            ' Strips separators so "(0532) 123-45 67" becomes "05321234567", which passes the
            ' 10-character minimum in btnSmsGonder_Click.
            _yetkiliTelefon = satir("Telefon").ToString().Replace(" ", "").Replace("-", "").Replace("(", "").Replace(")", "")
        End If

        'Sözleşme detayını çek ve ekrana yaz
        Dim sozDetay As DataRow = VeritabaniModulu.SozlesmeDetayGetir(_sozlesmeId)
        If sozDetay IsNot Nothing Then
            Dim plaka As String = If(Not IsDBNull(sozDetay("Plaka")), sozDetay("Plaka").ToString(), "-")
            Dim markaStr As String = If(Not IsDBNull(sozDetay("Marka")), sozDetay("Marka").ToString(), "")
            Dim modelStr As String = If(Not IsDBNull(sozDetay("Model")), sozDetay("Model").ToString(), "")
            Dim markaModel As String = (markaStr & " " & modelStr).Trim()
            If String.IsNullOrWhiteSpace(markaModel) Then markaModel = "-"
            Dim firmaAdi As String = If(Not IsDBNull(sozDetay("FirmaAdi")), sozDetay("FirmaAdi").ToString(), "-")
            Dim yetkiliStr As String = ""
            ' The Yetkili column is optional; when it is absent, null or blank the company name is
            ' used as the contact name in the SMS.
            If sozDetay.Table.Columns.Contains("Yetkili") AndAlso Not IsDBNull(sozDetay("Yetkili")) AndAlso Not String.IsNullOrWhiteSpace(sozDetay("Yetkili").ToString()) Then
                yetkiliStr = sozDetay("Yetkili").ToString().Trim()
            Else
                yetkiliStr = firmaAdi
            End If
            ' Maps Turkish letters to ASCII for the SMS text, e.g. "Şükrü Öz" becomes "Sukru Oz";
            ' the label on screen keeps the original spelling.
            _smsMusteriAd = yetkiliStr.Replace("ı", "i").Replace("İ", "I").Replace("ğ", "g").Replace("Ğ", "G").Replace("ü", "u").Replace("Ü", "U").Replace("ş", "s").Replace("Ş", "S").Replace("ö", "o").Replace("Ö", "O").Replace("ç", "c").Replace("Ç", "C")
            Dim bas As String = Convert.ToDateTime(sozDetay("BaslangicTarihi")).ToString("dd.MM.yyyy")
            Dim bit As String = Convert.ToDateTime(sozDetay("BitisTarihi")).ToString("dd.MM.yyyy")
            Dim periyotTutar As Decimal = Convert.ToDecimal(sozDetay("PeriyotTutari"))
            ' Adds 20% VAT: a period amount of 1000 gives 1200, shown with N0 and no decimals,
            ' while the VAT-free figure keeps two decimals; separators follow the current culture.
            Dim aylikKdvli As Decimal = periyotTutar * 1.20D
            _tutar = $"{aylikKdvli.ToString("N0")} TL KDV Dahil ({periyotTutar.ToString("N2")} TL KDV Haric)"

            Dim toplam As Decimal = Convert.ToDecimal(sozDetay("ToplamTutar"))
            Dim toplamKdvli As Decimal = toplam * 1.20D
            Dim toplamYaz As String = $"{toplamKdvli.ToString("N0")} TL KDV Dahil"

            _kmSiniri = If(Not IsDBNull(sozDetay("KmSiniri")), sozDetay("KmSiniri").ToString(), "0")

            lblSozlesmeDetay.Text = $"Müşteri: {firmaAdi}{vbCrLf}Araç: {plaka} ({markaModel}){vbCrLf}Tarih: {bas} - {bit}{vbCrLf}Aylık Tutar: {_tutar} (Toplam: {toplamYaz})"

            _smsMarkaModel = markaModel.Replace("ı", "i").Replace("İ", "I").Replace("ğ", "g").Replace("Ğ", "G").Replace("ü", "u").Replace("Ü", "U").Replace("ş", "s").Replace("Ş", "S").Replace("ö", "o").Replace("Ö", "O").Replace("ç", "c").Replace("Ç", "C")
        End If

        ' _asama is still 1 here, so the dialog always opens on the authorized-person stage.
        AsamaAyarla()
    End Sub

    ''' <summary>
    ''' Switches the labels, phone box and layout between stages: stage 1 hides the second code box
    ''' and locks the phone to the settings number, stage 2 shows both code boxes and lets the
    ''' customer number be edited. It ends by clearing both code boxes and disabling confirm until
    ''' an SMS succeeds.
    ''' </summary>
    Private Sub AsamaAyarla()
        If _asama = 1 Then
            lblSayac.Text = "AŞAMA 1: FİRMA YETKİLİ ONAYI"
            txtTelefon.Text = _yetkiliTelefon
            txtTelefon.ReadOnly = True
            btnSmsGonder.Text = "Yetkiliye SMS Gönder"
            lblKod.Text = "Yetkili Onay Kodu:"
            lblKod.Location = New System.Drawing.Point(20, 175)
            lblKod.Size = New System.Drawing.Size(210, 20)
            txtKod.Location = New System.Drawing.Point(20, 198)
            txtKod.Size = New System.Drawing.Size(210, 35)
            btnOnayla.Location = New System.Drawing.Point(245, 198)
            btnOnayla.Size = New System.Drawing.Size(135, 35)
            btnOnayla.Text = "Yetkili Onayla"
            lblKodCerceve.Visible = False
            txtKodCerceve.Visible = False
            lblSayac.Location = New System.Drawing.Point(20, 245)
            Me.ClientSize = New System.Drawing.Size(400, 285)
        Else
            lblSayac.Text = "AŞAMA 2: MÜŞTERİ ONAYI"
            txtTelefon.Text = _musteriTelefon
            txtTelefon.ReadOnly = False
            btnSmsGonder.Text = "Müşteriye SMS Gönder"
            lblKod.Text = "1. Kira Sözleşmesi Kodu:"
            lblKod.Location = New System.Drawing.Point(20, 175)
            lblKod.Size = New System.Drawing.Size(165, 20)
            txtKod.Location = New System.Drawing.Point(20, 198)
            txtKod.Size = New System.Drawing.Size(165, 35)

            lblKodCerceve.Text = "2. Çerçeve Sözleşmesi Kodu:"
            lblKodCerceve.Location = New System.Drawing.Point(205, 175)
            lblKodCerceve.Size = New System.Drawing.Size(175, 20)
            lblKodCerceve.Visible = True
            txtKodCerceve.Location = New System.Drawing.Point(205, 198)
            txtKodCerceve.Size = New System.Drawing.Size(175, 35)
            txtKodCerceve.Visible = True

            btnOnayla.Location = New System.Drawing.Point(20, 248)
            btnOnayla.Size = New System.Drawing.Size(360, 38)
            btnOnayla.Text = "Sözleşmeleri Onayla"
            lblSayac.Location = New System.Drawing.Point(20, 295)
            Me.ClientSize = New System.Drawing.Size(400, 335)
        End If
        txtKod.Text = ""
        txtKodCerceve.Text = ""
        btnOnayla.Enabled = False
        btnSmsGonder.Enabled = True
    End Sub

    ''' <summary>
    ''' Counts _kalanSaniye down once per tick and shows it as minutes:seconds, e.g. 125 becomes
    ''' 02:05.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        _kalanSaniye -= 1
        ' Clearing the codes on expiry makes every later comparison fail, because each check in
        ' btnOnayla_Click rejects an empty generated code.
        If _kalanSaniye <= 0 Then
            Timer1.Stop()
            lblSayac.Text = "Kodun süresi doldu. Lütfen yeni kod isteyin."
            btnOnayla.Enabled = False
            btnSmsGonder.Enabled = True
            _olusturulanKod = ""
            _olusturulanKodKira = ""
            _olusturulanKodCerceve = ""
        Else
            Dim dk As Integer = _kalanSaniye \ 60
            Dim sn As Integer = _kalanSaniye Mod 60
            lblSayac.Text = $"Kalan Süre: {dk:D2}:{sn:D2}"
        End If
    End Sub

    Private Sub btnOnayla_Click(sender As Object, e As EventArgs) Handles btnOnayla.Click
        ' The countdown pauses while the codes are checked and message boxes are open, and every
        ' failure path restarts it with the seconds that were left.
        Timer1.Stop()

        If _asama = 1 Then
            ' The IsNullOrEmpty guard stops an empty entry from matching when no code has been
            ' generated or the code has expired.
            If txtKod.Text.Trim() <> _olusturulanKod OrElse String.IsNullOrEmpty(_olusturulanKod) Then
                MessageBox.Show("Yetkili onay kodunu hatalı girdiniz!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Timer1.Start()
                Return
            End If

            _yetkiliOnayKodu = _olusturulanKod
            _yetkiliOnayTarihi = Date.Now
            ' In stage 1 the phone box is read-only and holds the settings number, so this records
            ' the number the code was sent to.
            _yetkiliOnayTelefon = txtTelefon.Text.Replace(" ", "").Replace("-", "").Replace("(", "").Replace(")", "")

            MessageBox.Show("Yetkili onayı başarılı! Şimdi müşteriye iki sözleşmenin onay SMS'i gönderilecek.", "Aşama 1 Tamam", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The timer stays stopped and AsamaAyarla disables confirm, so stage 2 waits until a
            ' customer SMS succeeds.
            _asama = 2
            AsamaAyarla()
        Else
            Dim enteredKiraCode As String = txtKod.Text.Trim()
            Dim enteredCerceveCode As String = txtKodCerceve.Text.Trim()

            ' The rental code is checked first; on either mismatch focus goes to the failing box
            ' and no database work is done.
            If enteredKiraCode <> _olusturulanKodKira OrElse String.IsNullOrEmpty(_olusturulanKodKira) Then
                MessageBox.Show("1. Kira Sözleşmesi onay kodu hatalı!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Timer1.Start()
                txtKod.Focus()
                Return
            End If

            If enteredCerceveCode <> _olusturulanKodCerceve OrElse String.IsNullOrEmpty(_olusturulanKodCerceve) Then
                MessageBox.Show("2. Çerçeve Sözleşmesi onay kodu hatalı!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Timer1.Start()
                txtKodCerceve.Focus()
                Return
            End If

            _onayTarihi = Date.Now

            'Eğer yetkili aşamasında bir şekilde dolamadıysa yetkili verilerini yedek olarak atıyoruz
            If Not _yetkiliOnayTarihi.HasValue Then
                _yetkiliOnayTarihi = _onayTarihi
                _yetkiliOnayTelefon = _yetkiliTelefon
                _yetkiliOnayKodu = "ONAY"
            End If

            ' The row is updated before signatures are added. If a later step throws, the Catch
            ' reports that the approval is recorded and still returns OK.
            Dim onayKaydedildi As Boolean = False
            Try
                'ADIM 1: Sözleşmeleri Aktif, Onaylandı yap (Henüz Word'e imza basmıyoruz)
                Using conn As New OleDb.OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                    ' OleDb binds ? placeholders by position, so the Add calls must keep this
                    ' order: two customer codes, approval date, customer phone, authorized code,
                    ' authorized date and phone, then Id.
                    Dim sqlSoz As String = "UPDATE Sozlesmeler SET Durum = 'Aktif', EOnayDurumu = 'Onaylandi', EOnayKodu = ?, ECerceveOnayKodu = ?, EOnayTarihi = ?, EOnayTelefon = ?, EYetkiliOnayDurumu = 'Onaylandi', EYetkiliOnayKodu = ?, EYetkiliOnayTarihi = ?, EYetkiliOnayTelefon = ? WHERE Id = ?"
                    Dim cmdSoz As New OleDb.OleDbCommand(sqlSoz, conn)
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.VarWChar, 10)).Value = _olusturulanKodKira
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.VarWChar, 10)).Value = _olusturulanKodCerceve
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.Date)).Value = _onayTarihi
                    ' Uses the number the stage-2 SMS was actually sent to, not the current box
                    ' text, which may have been edited after sending.
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.VarWChar, 20)).Value = _kodGonderilenTelefon
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.VarWChar, 10)).Value = _yetkiliOnayKodu
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.Date)).Value = _yetkiliOnayTarihi.Value
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.VarWChar, 20)).Value = _yetkiliOnayTelefon
                    cmdSoz.Parameters.Add(New OleDb.OleDbParameter("?", OleDb.OleDbType.Integer)).Value = _sozlesmeId

                    conn.Open()
                    cmdSoz.ExecuteNonQuery()
                    ' Set only once the UPDATE has run, so the Catch can tell a failed save from a
                    ' failure in the later steps.
                    onayKaydedildi = True
                End Using

                'ADIM 2: Veritabanı durumu güncellendikten sonra Word'e tüm imzaları basıyoruz ve dosyaya gömüyoruz
                RalveLin.Servisler.WordServisi.MevcutSozlesmelereImzaEkle(_sozlesmeId)

                'ADIM 3: E-Posta Servisini Çalıştır (Async)
                Dim eklendi As Boolean = False
                Dim hedefEmail As String = ""
                Try
                    'Sözleşme detayını veritabanından yeniden çekip e-postayı alıyoruz
                    Dim sozDetayY As DataRow = VeritabaniModulu.SozlesmeDetayGetir(_sozlesmeId)
                    If sozDetayY IsNot Nothing AndAlso sozDetayY.Table.Columns.Contains("Email") AndAlso Not IsDBNull(sozDetayY("Email")) Then
                        hedefEmail = sozDetayY("Email").ToString().Trim()
                        If Not String.IsNullOrWhiteSpace(hedefEmail) AndAlso hedefEmail.Contains("@") Then
                            'UI kilitlenmesini önlemek için arkaplanda çalıştır
                            Task.Run(Sub()
                                         Try
                                             RalveLin.Servisler.EpostaServisi.SozlesmeEpostaGonder(_sozlesmeId, hedefEmail)
                                         Catch
                                         End Try
                                     End Sub)
                            eklendi = True
                        End If
                    End If
                Catch
                End Try

                Dim mesaj As String = "Her iki sözleşme de elektronik olarak başarıyla onaylandı, imzalandı ve güvenli arşive kilitlendi!"
                If eklendi Then
                    mesaj &= vbCrLf & vbCrLf & $"✉️ İmzalı sözleşmeler müşterinin kayıtlı e-posta adresine ({hedefEmail}) otomatik olarak gönderildi."
                End If
                MessageBox.Show(mesaj, "İmzalama ve E-Posta Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' OK tells the caller that the approval was saved.
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Catch ex As Exception
                If onayKaydedildi Then
                    MessageBox.Show("Sözleşme onayı kaydedildi, ancak imzalar belgelere eklenemedi: " & ex.Message, "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                    Return
                End If
                MessageBox.Show("Veritabanına kaydedilirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The save failed, so the countdown resumes and the stored codes still apply,
                ' letting the user press confirm again.
                Timer1.Start()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads four bytes from the cryptographic RNG as a UInt32 and reduces it mod 899999, giving 0
    ''' to 899998; adding 100000 gives a six-digit code from 100000 to 999998. Example: 1000000 mod
    ''' 899999 is 100001, giving "200001".
    ''' </summary>
    Private Shared Function GuvenliKodUret() As String
        Dim baytlar(3) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rng.GetBytes(baytlar)
        End Using
        Dim deger As UInteger = BitConverter.ToUInt32(baytlar, 0)
        Return (100000 + CInt(deger Mod 899999UI)).ToString()
    End Function

    Private Async Sub btnSmsGonder_Click(sender As Object, e As EventArgs) Handles btnSmsGonder.Click
        Dim telNo As String = txtTelefon.Text.Replace(" ", "").Replace("-", "").Replace("(", "").Replace(")", "")
        ' Requires at least 10 characters after the same separator stripping used in Load.
        If telNo.Length < 10 Then
            MessageBox.Show("Lütfen geçerli bir telefon numarası giriniz.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim smsMesaji As String = ""

        ' Each send replaces the stored codes, so only the codes from the latest SMS are accepted.
        If _asama = 1 Then
            'Aşama 1: Firma yetkilisine farklı bir onay kodu gidecek
            _olusturulanKod = GuvenliKodUret()
            smsMesaji = $"YETKILI ONAYI: {_smsMarkaModel} kiralama sozlesmesi (Musteri: {_smsMusteriAd}). Onay Kodunuz: {_olusturulanKod}. B001"
        Else
            'Aşama 2: Müşteriye iki farklı kod gidecek (Kira ve Çerçeve)
            _olusturulanKodKira = GuvenliKodUret()
            _olusturulanKodCerceve = GuvenliKodUret()
            ' Remembered here so the approval row records the number these codes went to.
            _kodGonderilenTelefon = telNo
            ' Regenerates the framework code until it differs from the rental code, so the two
            ' codes are never equal.
            While _olusturulanKodCerceve = _olusturulanKodKira
                _olusturulanKodCerceve = GuvenliKodUret()
            End While
            smsMesaji = $"{_smsMarkaModel} kiralama sozlesmeleri onay kodlariniz:{vbCrLf}1. Kira Sozlesmesi Onay Kodu: {_olusturulanKodKira}{vbCrLf}2. Cerceve Sozlesmesi Onay Kodu: {_olusturulanKodCerceve}{vbCrLf}Lutfen bu kodlari yetkiliye iletiniz. B001"
        End If

        ' 180 seconds matches the "03:00" shown once the send succeeds.
        _kalanSaniye = 180
        btnSmsGonder.Enabled = False
        lblSayac.Text = "SMS Gönderiliyor..."
        ' Lets the disabled button and the "sending" label repaint before the await.
        Application.DoEvents()

        'Önce Netgsm servisini kullanarak gerçek SMS'i ateşle (Async/Await kullanarak UI kilitlenmesini önle)
        Dim sonuc As Boolean = Await RalveLin.Servisler.NetgsmServisi.SmsGonderAsync(telNo, smsMesaji)
        'Log tipini netleştiriyoruz
        Dim logTipi As String = If(_asama = 1, "Aşama 1: Patron Onayı", "Aşama 2: Müşteri Onayı")
        ' Every attempt is logged with its stage and outcome, whether or not the SMS went out.
        VeritabaniModulu.SmsLogEkle(_sozlesmeId, logTipi, Date.Now, If(sonuc, "Başarılı", "Başarısız"), smsMesaji)

        'SMS başarılı ile gönderildiyse ekran güncellemesi yap
        If sonuc Then
            lblSayac.Text = "Kalan Süre: 03:00"
            Timer1.Start()
            btnOnayla.Enabled = True
            txtKod.Focus()
        Else
            'SMS gitmediyse tekrar türetme hakkı ver
            lblSayac.Text = "SMS gönderilemedi. Bakiye veya ayarlarınızı kontrol edin."
            ' No countdown starts after a failed send; re-enabling the send button lets the user
            ' request new codes.
            btnSmsGonder.Enabled = True
        End If
    End Sub
End Class
