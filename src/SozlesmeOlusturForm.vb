' Collects a vehicle rental contract: customer, available vehicle, rental period, price, km terms
' and visa date. Whenever the inputs change, it recomputes the end date and the displayed total.
' On save it stores the contract through VeritabaniModulu and uses the returned id for every later
' step: Word documents, an optional KABİS report, and a signing-method dialog that leads to SMS
' approval, manual activation or a draft. Money text is read in Turkish style, with dots removed
' as thousands separators and the comma turned into the decimal point.
Imports System.Data.OleDb

Public Class SozlesmeOlusturForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub SozlesmeOlusturForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Varsayilan tarih ve periyod
        dtBaslangic.Value = DateTime.Today
        ' This one-year default may be overwritten as soon as a vehicle with a VizeBitis value is
        ' selected during AraclariYukle.
        dtVizeTarihi.Value = DateTime.Today.AddYears(1)
        numSure.Value = 12
        ' TarihVeTutarHesapla returns early while no rent type is selected, so this selection has
        ' to be in place before the calculation can produce anything.
        cbKiraTipi.SelectedItem = "Aylık"

        MusterileriYukle()
        AraclariYukle()
        ' Recalculated once all defaults and lists are set, because the event-driven calls fired
        ' by the assignments above may have run before the rent type was selected.
        TarihVeTutarHesapla()

        ' KABİS checkbox'ını Ayarlar tablosundan tazele
        Try
            Dim ayarRow As DataRow = VeritabaniModulu.AyarlariGetir()
            ' The stored KabisAktif value is used only when the settings row exists, has that
            ' column and the value is not null. Every other case, including any exception, leaves
            ' the checkbox ticked.
            If ayarRow IsNot Nothing AndAlso ayarRow.Table.Columns.Contains("KabisAktif") AndAlso
               Not IsDBNull(ayarRow("KabisAktif")) Then
                chkKabisBildir.Checked = Convert.ToBoolean(ayarRow("KabisAktif"))
            Else
                ' KabisAktif kolonu yoksa veya null ise varsayılan True
                chkKabisBildir.Checked = True
            End If
        Catch
            ' Hata olursa varsayılan True kullan
            chkKabisBildir.Checked = True
        End Try
    End Sub

    Private Sub MusterileriYukle()
        Dim dt As DataTable = VeritabaniModulu.MusteriListele()
        cbMusteri.DataSource = dt
        cbMusteri.DisplayMember = "FirmaAdi"
        ' Id is the value that btnKaydet_Click reads as the customer id.
        cbMusteri.ValueMember = "Id"
    End Sub

    Private Sub AraclariYukle()
        ' Sadece kirada olmayan araclari getiriyoruz
        Dim dt As DataTable = VeritabaniModulu.AracListele()
        ' Clone copies only the schema, so uygunDt starts empty with the same columns and
        ' ImportRow fills it with copies of the rows that pass the filter.
        Dim uygunDt As DataTable = dt.Clone()

        For Each row As DataRow In dt.Rows
            Dim aracId As Integer = Convert.ToInt32(row("Id"))
            ' The availability check runs once per vehicle row, so loading costs one AracKiradaMi
            ' call for each vehicle in the list.
            If Not VeritabaniModulu.AracKiradaMi(aracId) Then
                uygunDt.ImportRow(row)
            End If
        Next

        cbArac.DataSource = uygunDt
        cbArac.DisplayMember = "Plaka"
        cbArac.ValueMember = "Id"

        If uygunDt.Rows.Count > 0 Then
            cbArac.SelectedIndex = 0
            ' The handler is called directly so the KM and visa fields are filled even when
            ' setting the index raises no change event. The handler ignores its sender and e
            ' arguments, so Nothing is passed.
            cbArac_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub cbArac_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbArac.SelectedIndexChanged
        ' Gecerli seçili arac verilerini cek ve formu güncelle
        If cbArac.SelectedItem Is Nothing Then Return
        ' During binding the selected item may not yet be a DataRowView, and the column reads
        ' below need one.
        If Not TypeOf cbArac.SelectedItem Is DataRowView Then Return

        Dim row As DataRow = CType(cbArac.SelectedItem, DataRowView).Row
        Dim gelisKM As Integer = Convert.ToInt32(row("GelisKM"))

        ' Arac giriş KM'yi teslim edilen baslangıc KM'si yap
        numTeslimKm.Value = gelisKM

        ' Vize tarihi varsa form üzerinde pasif arayüze bas
        If Not IsDBNull(row("VizeBitis")) Then
            Try
                ' An unparseable VizeBitis value falls back to the same one-year default as a null
                ' value.
                dtVizeTarihi.Value = Convert.ToDateTime(row("VizeBitis"))
            Catch
                dtVizeTarihi.Value = DateTime.Today.AddYears(1)
            End Try
        Else
            dtVizeTarihi.Value = DateTime.Today.AddYears(1)
        End If
    End Sub

    ''' <summary>
    ''' This single handler is wired to four controls, so a change to the rent type, duration, start
    ''' date or rent text each triggers a recalculation.
    ''' </summary>
    Private Sub cbKiraTipi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbKiraTipi.SelectedIndexChanged, numSure.ValueChanged, dtBaslangic.ValueChanged, txtKiraBedeli.TextChanged
        TarihVeTutarHesapla()
    End Sub

    ''' <summary>
    ''' The end date is found by adding the duration in the unit named by the rent type; both the
    ''' ASCII and the Turkish spellings are accepted. For example, a start of 15 January with
    ''' "Aylık" and 12 gives 15 January of the next year. An unrecognised type leaves dtBitis
    ''' unchanged but still updates the total.
    ''' </summary>
    Private Sub TarihVeTutarHesapla()
        If cbKiraTipi.SelectedItem Is Nothing Then Return

        Dim sure As Integer = Convert.ToInt32(numSure.Value)
        Dim tip As String = cbKiraTipi.SelectedItem.ToString()
        Dim baslangic As DateTime = dtBaslangic.Value

        If tip = "Aylik" OrElse tip = "Aylık" Then
            dtBitis.Value = baslangic.AddMonths(sure)
        ElseIf tip = "Yillik" OrElse tip = "Yıllık" Then
            dtBitis.Value = baslangic.AddYears(sure)
        ElseIf tip = "Gunluk" OrElse tip = "Günlük" Then
            dtBitis.Value = baslangic.AddDays(sure)
        End If

        ' Tutar hesaplaması (ekranda gostermek icin)
        Dim birimBedel As Decimal = 0
        ' "35.000,00" becomes "35000,00" once the dots are removed, then "35000.00", which parses
        ' to 35000. If parsing fails, birimBedel stays 0.
        Decimal.TryParse(txtKiraBedeli.Text.Replace(".", "").Replace(",", ".").Trim(), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, birimBedel)
        ' The total is the unit price times the duration for every rent type. For example, 35000 ×
        ' 12 = 420000, and the VAT-inclusive figure is 420000 × 1.2 = 504000.
        Dim toplamBedel As Decimal = birimBedel * sure
        Dim toplamKdvli As Decimal = toplamBedel * 1.2D ' %20 KDV dahil

        txtToplamTutar.Text = toplamBedel.ToString("N2") & " TL (KDV Dahil: " & toplamKdvli.ToString("N2") & " TL)"
    End Sub

    Private Sub btnKaydet_Click(sender As Object, e As EventArgs) Handles btnKaydet.Click
        ' SelectedValue is Nothing when the bound list is empty or nothing is chosen.
        If cbMusteri.SelectedValue Is Nothing Then
            MessageBox.Show("Lutfen kiralayan musteri secin!", "Uyari", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If cbArac.SelectedValue Is Nothing Then
            MessageBox.Show("Lutfen kiralanacak araci secin!", "Uyari", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim musteriId As Integer = Convert.ToInt32(cbMusteri.SelectedValue)
        Dim aracId As Integer = Convert.ToInt32(cbArac.SelectedValue)
        Dim kiraTipi As String = cbKiraTipi.SelectedItem.ToString()
        Dim kiraSuresi As Integer = Convert.ToInt32(numSure.Value)
        Dim teslimKm As Integer = Convert.ToInt32(numTeslimKm.Value)
        Dim kmLimiti As Integer = Convert.ToInt32(numKmLimiti.Value)

        ' Kiranın ondalıklı/kdvsiz halini al
        Dim aylikBedel As Decimal = 0
        ' Parsed the same way as the on-screen total; the stored toplamBedel excludes VAT.
        Decimal.TryParse(txtKiraBedeli.Text.Replace(".", "").Replace(",", ".").Trim(), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, aylikBedel)
        Dim toplamBedel As Decimal = aylikBedel * kiraSuresi ' Toplam Tutar kdvsiz
        Dim asimBedeli As Decimal = 13.6D ' Varsayilan
        ' A failed TryParse sets its output to 0, so the 13.6 default has to be reassigned after
        ' the failure.
        If Not Decimal.TryParse(txtAsimBedeli.Text.Replace(".", "").Replace(",", ".").Trim(), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, asimBedeli) Then asimBedeli = 13.6D

        Dim sozNo As String = txtSozlesmeNo.Text.Trim()
        Dim sasiNo As String = txtSasiNo.Text.Trim()
        Dim notlar As String = txtNotlar.Text.Trim()
        Dim teslimYakit As String = If(cbTeslimYakit.SelectedItem IsNot Nothing, cbTeslimYakit.SelectedItem.ToString(), "Full / Dolu Depo")
        ' A DateTimePicker always holds a date, so this nullable value always has one here.
        Dim vizeTarihi As DateTime? = dtVizeTarihi.Value

        Try
            ' The id returned here keys every document, report and status update that follows.
            Dim sozlesmeId As Integer = VeritabaniModulu.SozlesmeKaydet(
                musteriId, aracId, kiraTipi, kiraSuresi, teslimKm, kmLimiti, aylikBedel,
                dtBaslangic.Value, dtBitis.Value,
                toplamBedel, asimBedeli,
                sozNo, sasiNo, notlar, teslimYakit, vizeTarihi)

            ' 1) 2 tane kira sozlesmesi uretiliyor
            Dim sozlesmelerPath As List(Of String) = Servisler.WordServisi.HerIkiSozlesmeyiOlustur(sozlesmeId)

            ' 1.5) Arac Teslim Tutanagi (Check-List) olusturuluyor
            Try
                ' A failure to build the handover document is swallowed so the remaining steps
                ' still run for the saved contract.
                Servisler.WordServisi.TeslimTutanagiOlustur(sozlesmeId, True)
            Catch ex As Exception
                ' Sessizce gec, sorun yaratmasin (Sozlesme basariyla kaydedilmistir)
            End Try

            Dim klasorYolu As String = System.IO.Path.GetDirectoryName(sozlesmelerPath(0))

            ' 2) KABİS — kullanicinin chkKabisBildir tercihiyle belirlenir
            Dim kabisMesaj As String = ""
            ' The KABİS outcome, whether success, a service message or an exception, is folded
            ' into kabisMesaj and shown inside the signing dialog; it never stops the flow.
            If chkKabisBildir.Checked Then
                Try
                    Dim kabisSonuc As Servisler.KabisServisi.KabisSonuc = Servisler.KabisServisi.KabisBildir(sozlesmeId)
                    If kabisSonuc.Basarili Then
                        kabisMesaj = vbCrLf & "• KABİS Durumu: Başarıyla EGM Sistemine Bildirildi."
                    Else
                        kabisMesaj = vbCrLf & "• KABİS Durumu: " & kabisSonuc.Mesaj
                    End If
                Catch ex As Exception
                    kabisMesaj = vbCrLf & "• KABİS Bildirim Hatası: " & ex.Message
                End Try
            Else
                kabisMesaj = vbCrLf & "• KABİS Durumu: Kullanıcı tercihiyle bildirim yapılmadı (işaretsiz)."
            End If

            ' 3) Elektronik onay / manuel imza secimi sor
            Dim detayRow As DataRow = VeritabaniModulu.SozlesmeDetayGetir(sozlesmeId)
            ' Values stored with the saved contract are preferred; the combo box text is the
            ' fallback, and the phone is empty when the column is missing or null.
            Dim firmaAdi As String = If(detayRow IsNot Nothing AndAlso Not IsDBNull(detayRow("FirmaAdi")), detayRow("FirmaAdi").ToString(), cbMusteri.Text)
            Dim plaka As String = If(detayRow IsNot Nothing AndAlso Not IsDBNull(detayRow("Plaka")), detayRow("Plaka").ToString(), cbArac.Text)
            Dim telefon As String = If(detayRow IsNot Nothing AndAlso detayRow.Table.Columns.Contains("Telefon") AndAlso Not IsDBNull(detayRow("Telefon")), detayRow("Telefon").ToString(), "")
            Dim tutar As String = txtKiraBedeli.Text.Trim() & " TL"

            Using secimForm As New ImzaYontemiSecimForm(firmaAdi, plaka, tutar, kabisMesaj)
                secimForm.ShowDialog(Me)

                ' Any result other than SMS or manual signing falls through to the draft message
                ' below.
                If secimForm.Sonuc = SecilenImzaYontemi.SmsElektronik Then
                    Using onayForm As New ElektronikOnayForm(sozlesmeId, telefon)
                        ' Signed documents are produced only when the approval dialog returns OK.
                        ' Each document has its own Try block so that one failure does not block
                        ' the other.
                        If onayForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                            Try
                                Servisler.WordServisi.KiraSozlesmesiOlustur(sozlesmeId, True)
                            Catch ex As Exception
                                MessageBox.Show("İmzalı Kira Sözleşmesi oluşturulamadı: " & ex.Message, "Belge Hatası", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End Try
                            Try
                                Servisler.WordServisi.CerceveSozlesmesiOlustur(sozlesmeId, True)
                            Catch ex As Exception
                                MessageBox.Show("İmzalı Çerçeve Sözleşmesi oluşturulamadı: " & ex.Message, "Belge Hatası", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End Try
                        End If
                    End Using
                ElseIf secimForm.Sonuc = SecilenImzaYontemi.ManuelIslakImza Then
                    ' 3b) Sözleşmeyi hemen aktif yap (manuel islak imza)
                    Try
                        ' The status update uses a positional OleDb parameter. Because the
                        ' messages and documents below sit in the same Try block, they are skipped
                        ' if this update throws.
                        Using con As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                            Dim cmd As New OleDbCommand("UPDATE Sozlesmeler SET Durum = 'Aktif', EOnayDurumu = 'Manuel' WHERE Id = ?", con)
                            cmd.Parameters.Add("?", OleDbType.Integer).Value = sozlesmeId
                            con.Open()
                            cmd.ExecuteNonQuery()
                        End Using
                        MessageBox.Show("Sözleşme manuel (ıslak imza & kaşe) yöntemiyle aktifleştirildi." & vbCrLf &
                                        "Standart sözleşmeler ve teslim tutanağı açılıyor...", "Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        ' 4) Manuel yöntemde de Word sablonlarini hemen uret
                        Try
                            Servisler.WordServisi.KiraSozlesmesiOlustur(sozlesmeId, True)
                        Catch ex As Exception
                            MessageBox.Show("Kira Sözleşmesi oluşturulamadı: " & ex.Message, "Belge Hatası", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End Try
                        Try
                            Servisler.WordServisi.CerceveSozlesmesiOlustur(sozlesmeId, True)
                        Catch ex As Exception
                            MessageBox.Show("Çerçeve Sözleşmesi oluşturulamadı: " & ex.Message, "Belge Hatası", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End Try
                        Try
                            Servisler.WordServisi.TeslimTutanagiOlustur(sozlesmeId, True)
                        Catch ex As Exception
                            MessageBox.Show("Teslim Tutanağı oluşturulamadı: " & ex.Message, "Belge Hatası", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End Try
                    Catch ex As Exception
                        MessageBox.Show("Durum güncellenirken hata: " & ex.Message)
                    End Try
                Else
                    MessageBox.Show("Sözleşme taslak olarak kaydedildi. Dilediğiniz zaman Sözleşme Listesi ekranından SMS Onay başlatabilir veya manuel çıktı alabilirsiniz.", "Taslak Kaydedildi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End Using

            ' Reloading runs the availability filter again after the save and also resets the
            ' vehicle selection along with its KM and visa fields.
            AraclariYukle()
        Catch ex As Exception
            ' Reached by failures in the save itself or in steps that have no handler of their
            ' own; if the failure comes after SozlesmeKaydet, the contract is already stored.
            MessageBox.Show("Hata: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnTeslimTutanagi_Click(sender As Object, e As EventArgs) Handles btnTeslimTutanagi.Click
        MessageBox.Show("Teslim Tutanağı sözleşme kaydedildiğinde otomatik oluşturulur." & vbCrLf & vbCrLf &
                        "Kayıtlı bir sözleşme için Sözleşme Listesi -> Teslim Tutanağı butonunu kullanın.",
                        "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub txtKiraBedeli_Leave(sender As Object, e As EventArgs) Handles txtKiraBedeli.Leave
        Dim val As Decimal = 0
        ' The value is reformatted with N2 in the current culture. The next dot/comma parse reads
        ' it back correctly only when that culture uses dots for thousands and a comma for
        ' decimals.
        If Decimal.TryParse(txtKiraBedeli.Text.Replace(".", "").Replace(",", ".").Trim(), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, val) Then
            txtKiraBedeli.Text = val.ToString("N2")
        End If
    End Sub

    Private Sub btnTemizle_Click(sender As Object, e As EventArgs) Handles btnTemizle.Click
        ' Form alanlarını varsayılan değerlere döndür
        txtSozlesmeNo.Text = DateTime.Now.ToString("yyyy") & "-01"
        txtSasiNo.Text = ""
        txtNotlar.Text = ""
        ' The default is written in the format the parser expects, and the TextChanged wiring
        ' recalculates the total when it is set.
        txtKiraBedeli.Text = "35.000,00"
        numSure.Value = 12
        numKmLimiti.Value = 10000
        txtAsimBedeli.Text = "13,60"
        dtBaslangic.Value = DateTime.Today
        If cbTeslimYakit.Items.Count > 0 Then cbTeslimYakit.SelectedIndex = 0
        dtVizeTarihi.Value = DateTime.Today.AddYears(1)
        ' Müşteri ve araç cb'lerini ilk item'a çek
        If cbMusteri.Items.Count > 0 Then cbMusteri.SelectedIndex = 0
        ' Changing the vehicle index refreshes the KM and may replace the visa date set above with
        ' the vehicle's own VizeBitis.
        If cbArac.Items.Count > 0 Then cbArac.SelectedIndex = 0
        chkKabisBildir.Checked = True
        ' A final recalculation runs once every field is reset, after the individual change events
        ' have fired.
        TarihVeTutarHesapla()
        MessageBox.Show("Form temizlendi.", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
