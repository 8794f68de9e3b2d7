''' <summary>
''' Handles taking back a rented vehicle against one contract. On load, the contract row from
''' VeritabaniModulu.SozlesmeDetayGetir fills the labels and the private fields. After that, any
''' change to the return kilometre, the return date or chkKistKm reruns Hesapla. Hesapla works out
''' the distance driven, the day counts, the kilometre limit that applies and the overage charge.
''' The confirm button reads those cached fields, so Hesapla must have run first; the load path
''' makes sure of that. The confirm button then warns about lower fuel, asks for confirmation and
''' records the return through VeritabaniModulu.SozlesmeIadeAl.
''' </summary>
Public Class IadeAlForm
    Inherits Krypton.Toolkit.KryptonForm

    Private _sozlesmeId As Integer
    ''' <summary>
    ''' Each field from here to _baslangicTarihi is filled from the contract row in Load, and a NULL
    ''' column falls back to the default written there.
    ''' </summary>
    Private _teslimKm As Integer = 0
    Private _kmLimiti As Integer = 0
    Private _asimBirimBedeli As Decimal = 0
    Private _bitisTarihi As Date
    Private _baslangicTarihi As Date
    ''' <summary>
    ''' This and the four fields below hold the results of the last Hesapla run, and btnOnayla_Click
    ''' reads them without recalculating.
    ''' </summary>
    Private _hesaplananCeza As Decimal = 0
    Private _teslimYakit As String = ""
    Private _gecerliLimit As Integer = 0
    Private _yapilanKm As Integer = 0
    Private _kullanilanGun As Integer = 0
    Private _toplamGun As Integer = 0

    Public Sub New(ByVal sozlesmeId As Integer)
        InitializeComponent()
        _sozlesmeId = sozlesmeId
    End Sub

    Private Sub IadeAlForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Sözleşme verilerini al
            Dim sozlesme As DataRow = VeritabaniModulu.SozlesmeDetayGetir(_sozlesmeId)
            ' With no contract row the form closes straight away, so the rest of Load never runs.
            If sozlesme Is Nothing Then
                MessageBox.Show("Sozlesme bilgileri bulunamadi!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Return
            End If

            ' Müşteri ve Araç tanımları
            Dim musteriAd As String = If(Not IsDBNull(sozlesme("FirmaAdi")), sozlesme("FirmaAdi").ToString(), "Kayitli Musteri")
            lblMusteriVal.Text = musteriAd

            Dim plaka As String = If(Not IsDBNull(sozlesme("Plaka")), sozlesme("Plaka").ToString(), "Kayitli Arac")
            Dim marka As String = If(Not IsDBNull(sozlesme("Marka")), sozlesme("Marka").ToString(), "")
            Dim model As String = If(Not IsDBNull(sozlesme("Model")), sozlesme("Model").ToString(), "")
            lblAracVal.Text = plaka & " - " & (marka & " " & model).Trim()

            ' Kira dönemi tarihleri
            _baslangicTarihi = If(Not IsDBNull(sozlesme("BaslangicTarihi")), Convert.ToDateTime(sozlesme("BaslangicTarihi")), Date.Today)
            _bitisTarihi = If(Not IsDBNull(sozlesme("BitisTarihi")), Convert.ToDateTime(sozlesme("BitisTarihi")), Date.Today)
            lblTarihlerVal.Text = _baslangicTarihi.ToString("dd.MM.yyyy") & " - " & _bitisTarihi.ToString("dd.MM.yyyy")

            ' Teslim KM ve Limit Bilgisi
            _teslimKm = If(Not IsDBNull(sozlesme("TeslimKm")), Convert.ToInt32(sozlesme("TeslimKm")), 0)
            lblTeslimKmVal.Text = _teslimKm.ToString("N0") & " KM"

            _kmLimiti = If(Not IsDBNull(sozlesme("KmSiniri")), Convert.ToInt32(sozlesme("KmSiniri")), 0)
            lblKmLimitVal.Text = _kmLimiti.ToString("N0") & " KM"

            ' When the contract has no per-kilometre overage rate, a fixed default rate applies.
            _asimBirimBedeli = If(Not IsDBNull(sozlesme("KmAsimUcreti")), Convert.ToDecimal(sozlesme("KmAsimUcreti")), 13.6D)
            lblAsimBirimVal.Text = _asimBirimBedeli.ToString("N2") & " TL/KM"

            _teslimYakit = If(Not IsDBNull(sozlesme("TeslimYakit")), sozlesme("TeslimYakit").ToString(), "Belirtilmedi")
            lblTeslimYakitVal.Text = _teslimYakit

            ' Iade yakitini teslim yakitina gore onceden belirle
            Dim yakitIndex As Integer = cbIadeYakit.Items.IndexOf(_teslimYakit)
            ' The return fuel level is preselected to match the pickup level when that exact text
            ' is one of the combo items. Otherwise the first item is selected, and nothing is
            ' selected if the combo is empty.
            If yakitIndex >= 0 Then
                cbIadeYakit.SelectedIndex = yakitIndex
            Else
                If cbIadeYakit.Items.Count > 0 Then cbIadeYakit.SelectedIndex = 0
            End If

            ' Numeric limitleri belirle
            numDonusKm.Minimum = _teslimKm
            ' Minimum is set before Value so the control can never show a reading below the pickup
            ' kilometre. Setting Value or dtDonus may fire the change handlers. The explicit
            ' Hesapla call at the end still makes sure the labels are computed even if neither
            ' value changed.
            numDonusKm.Value = _teslimKm

            ' İade tarihini bugün olarak ayarla
            dtDonus.Value = DateTime.Now

            ' İlk hesaplamayı yap
            Hesapla()

        Catch ex As Exception
            ' A load failure only shows a message and leaves the form open with whatever was
            ' filled in so far.
            MessageBox.Show("Yukleme hatasi: " & ex.Message, "Hata")
        End Try
    End Sub

    ''' <summary>
    ''' Donus tarihi veya kilometresi degistiginde otomatik olarak KM ve cezayi guncelle.
    ''' Kistelyevm mantigi: iade tarihine kadar gecen gun oranina gore gecerli limit oransal hesaplanir.
    ''' </summary>
    Private Sub numDonusKm_ValueChanged(sender As Object, e As EventArgs) Handles numDonusKm.ValueChanged
        ' All three change handlers share one recalculation, so the labels and cached fields
        ' always reflect the current inputs.
        Hesapla()
    End Sub

    Private Sub dtDonus_ValueChanged(sender As Object, e As EventArgs) Handles dtDonus.ValueChanged
        Hesapla()
    End Sub

    Private Sub chkKistKm_CheckedChanged(sender As Object, e As EventArgs) Handles chkKistKm.CheckedChanged
        Hesapla()
    End Sub

    Private Sub Hesapla()
        Dim donusKm As Integer = Convert.ToInt32(numDonusKm.Value)

        ' 1. MEVCUT YAPILAN KM HESAPLAMASI
        _yapilanKm = Math.Max(0, donusKm - _teslimKm)
        ' A return reading below the pickup reading is clamped to zero driven kilometres rather
        ' than going negative.
        lblYapilanKmVal.Text = _yapilanKm.ToString("N0") & " KM"

        ' 2. KULLANILAN GUN HESAPLAMASI
        ' Sözleşme toplam gün sayısı
        _toplamGun = Math.Max(1, (_bitisTarihi.Date - _baslangicTarihi.Date).Days)
        ' İade edilen tarihe kadar kullanılan gün sayısı
        _kullanilanGun = Math.Max(1, (dtDonus.Value.Date - _baslangicTarihi.Date).Days)

        ' The total contract days and the days used are each at least 1. A same-day return, or a
        ' return date before the start, still counts as one day, which also avoids dividing by
        ' zero. The delay is left unclamped: negative means early, zero means on time, positive
        ' means late.
        Dim iadeGecikme As Integer = (dtDonus.Value.Date - _bitisTarihi.Date).Days

        ' 3. KISTELYEVM LİMİTİ: Erken iade varsa ve kistelyevm aktifse
        ' limit = tam_limit * (kullanılan_gün / toplam_gün)  (minimum 1 KM)
        If chkKistKm.Checked AndAlso _kullanilanGun < _toplamGun Then
            ' For example, a 3000 km limit on a 30-day contract returned after 12 days gives 3000
            ' / 30 * 12 = 1200 km. The "/" operator divides in floating point, and Math.Round uses
            ' banker's rounding on exact halves. The result never drops below 1 km.
            _gecerliLimit = Math.Max(1, Convert.ToInt32(Math.Round(_kmLimiti / _toplamGun * _kullanilanGun)))
            lblKistBilgi.Text = "Kistelyevm Limiti: " & _gecerliLimit.ToString("N0") & " KM (" & _kullanilanGun & "/" & _toplamGun & " gun orani - Tam sozlesme: " & _kmLimiti.ToString("N0") & " KM)"
            lblKistBilgi.StateCommon.ShortText.Color1 = Color.FromArgb(14, 43, 82)
        Else
            ' The full limit applies when the checkbox is off or when the used days reach or pass
            ' the contract days.
            _gecerliLimit = _kmLimiti
            If _kullanilanGun < _toplamGun Then
                lblKistBilgi.Text = "Kistelyevm kapali: Sozlesmedeki tam donem limiti (" & _kmLimiti.ToString("N0") & " KM) uygulaniyor."
            Else
                lblKistBilgi.Text = "Sozlesme suresi doldu/asildi: Tam donem limiti (" & _kmLimiti.ToString("N0") & " KM) uygulaniyor."
            End If
            lblKistBilgi.StateCommon.ShortText.Color1 = Color.FromArgb(100, 100, 100)
        End If

        ' 4. CEZA HESAPLAMASI
        If _yapilanKm > _gecerliLimit Then
            Dim asimKm As Integer = _yapilanKm - _gecerliLimit
            ' For example, 1500 km driven against a 1200 km limit gives 300 km over, multiplied by
            ' the per-kilometre rate.
            _hesaplananCeza = asimKm * _asimBirimBedeli

            lblAsilanKmVal.Text = asimKm.ToString("N0") & " KM ASIM (Limit: " & _gecerliLimit.ToString("N0") & " KM)"
            lblAsilanKmVal.StateCommon.ShortText.Color1 = Color.DarkRed

            lblCezaTutariVal.Text = _hesaplananCeza.ToString("C2")
            lblCezaTutariVal.StateCommon.ShortText.Color1 = Color.DarkRed
        Else
            Dim kalanKm As Integer = _gecerliLimit - _yapilanKm
            ' The charge is reset to zero here so that a later change which removes the overage
            ' also clears the stored amount.
            _hesaplananCeza = 0

            lblAsilanKmVal.Text = "Limit Asilmadi (" & kalanKm.ToString("N0") & " KM Kaldi / Limit: " & _gecerliLimit.ToString("N0") & " KM)"
            lblAsilanKmVal.StateCommon.ShortText.Color1 = Color.DarkGreen

            lblCezaTutariVal.Text = "0,00 TL"
            lblCezaTutariVal.StateCommon.ShortText.Color1 = Color.DarkGreen
        End If

        ' 5. ERKEN/GEÇ TESLİM HESAPLAMASI
        If iadeGecikme < 0 Then
            ' For early returns the used-days ratio is shown again, matching the ratio used by the
            ' pro-rata limit.
            lblErkenIadeVal.Text = Math.Abs(iadeGecikme) & " Gun Erken Teslim (" & _kullanilanGun & "/" & _toplamGun & " Gun)"
            lblErkenIadeVal.StateCommon.ShortText.Color1 = Color.DarkBlue
        ElseIf iadeGecikme > 0 Then
            lblErkenIadeVal.Text = iadeGecikme & " Gun Gecikmeli Teslim"
            lblErkenIadeVal.StateCommon.ShortText.Color1 = Color.DarkOrange
        Else
            lblErkenIadeVal.Text = "Zamaninda Teslim"
            lblErkenIadeVal.StateCommon.ShortText.Color1 = Color.DarkSlateGray
        End If
    End Sub

    Private Sub btnOnayla_Click(sender As Object, e As EventArgs) Handles btnOnayla.Click
        Dim donusKm As Integer = Convert.ToInt32(numDonusKm.Value)

        ' Kontrol: donus km teslim km degerinden kucuk olamaz
        If donusKm < _teslimKm Then
            ' The return reading is checked again at confirmation, and a lower value stops the
            ' return before any fuel check or save.
            MessageBox.Show("Donus kilometresi, aracin teslim edildigi (" & _teslimKm & " KM) degerinden kucuk olamaz!", "Uyari", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim iadeYakit As String = If(cbIadeYakit.SelectedItem IsNot Nothing, cbIadeYakit.SelectedItem.ToString(), "")

        ' Yakit seviyesi karsilastirmasi
        Dim yakitSeviyeleri() As String = {"Full / Dolu Depo", "7/8 Depo", "3/4 Depo", "1/2 Depo (Yarım)", "3/8 Depo", "1/4 Depo (Çeyrek)", "1/8 Depo", "Rezerv / Boş Depo"}
        ' The levels run from full to empty, so a higher index means less fuel.
        Dim teslimIndex As Integer = Array.IndexOf(yakitSeviyeleri, _teslimYakit)
        Dim iadeIndex As Integer = Array.IndexOf(yakitSeviyeleri, iadeYakit)
        ' The warning appears only when both texts are found in this list and the return level is
        ' lower than the pickup level. An unknown level on either side skips the comparison.
        If teslimIndex >= 0 AndAlso iadeIndex > teslimIndex Then
            Dim yakitDevam As DialogResult = MessageBox.Show("DIKKAT: Arac teslim edilirken yakit seviyesi '" & _teslimYakit & "' idi." & vbCrLf & "Simdi iade edilen yakit seviyesi '" & iadeYakit & "' - bu daha dusuk!" & vbCrLf & vbCrLf & "Yine de devam etmek istiyor musunuz?", "Yakit Uyarisi", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If yakitDevam = DialogResult.No Then Return
        End If

        Dim onayMsg As String = "Arac " & donusKm.ToString("N0") & " KM ile iade alinacak." & vbCrLf
        onayMsg &= "Iade Yakit: " & iadeYakit & vbCrLf
        onayMsg &= "Yapilan Toplam KM: " & _yapilanKm.ToString("N0") & " KM" & vbCrLf
        ' This condition repeats the one in Hesapla so the summary labels the limit the same way
        ' the calculation chose it.
        If chkKistKm.Checked AndAlso _kullanilanGun < _toplamGun Then
            onayMsg &= "Kistelyevm Limiti: " & _gecerliLimit.ToString("N0") & " KM (" & _kullanilanGun & "/" & _toplamGun & " gun)" & vbCrLf
        Else
            onayMsg &= "Uygulanan Limit: " & _gecerliLimit.ToString("N0") & " KM" & vbCrLf
        End If

        If _hesaplananCeza > 0 Then
            onayMsg &= vbCrLf & "DIKKAT: " & _hesaplananCeza.ToString("C2") & " tutarinda KM Asim Cezasi bulunmaktadir!" & vbCrLf
        End If

        onayMsg &= vbCrLf & "Iade islemini onayliyor musunuz?"

        Dim result As DialogResult = MessageBox.Show(onayMsg, "Iade Onay", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If result = DialogResult.Yes Then
            Try
                ' The kilometre reading comes from the control, while the charge is the cached
                ' value from the last Hesapla run.
                VeritabaniModulu.SozlesmeIadeAl(_sozlesmeId, donusKm, _hesaplananCeza, txtNotlar.Text, iadeYakit)

                MessageBox.Show("Arac basariyla teslim alindi ve filo envanterine iade edildi.", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' Returning OK tells the caller that the return was recorded. A save failure
                ' leaves the form open so the user can retry.
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("Iade kaydi sirasinda hata: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub btnKontrolTutanagi_Click(sender As Object, e As EventArgs) Handles btnKontrolTutanagi.Click
        Try
            ' Teslim tutanagi olustur (onizleme modu - acilir)
            Dim tutanakYolu As String = Servisler.WordServisi.TeslimTutanagiOlustur(_sozlesmeId, True)
            ' The path returned by WordServisi.TeslimTutanagiOlustur is shown to the user.
            ' Creating the document does not change the form's state.
            MessageBox.Show("Kontrol Tutanagi acildi:" & vbCrLf & tutanakYolu, "Tutanak Acildi", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Tutanak olusturulamadi: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnIptal_Click(sender As Object, e As EventArgs) Handles btnIptal.Click
        ' Cancel closes the form without saving anything.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
