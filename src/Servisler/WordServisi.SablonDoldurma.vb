' Fills rental contract Word templates with data from one contract row and keeps the desktop
' copies of the templates current. SozlesmeSozluguOlustur turns the contract row and the company
' settings row into a map from placeholder to display text. SozlukleDoldur writes those values
' into a document body. The two contract fillers open a .docx in place, run that general pass,
' then swap the template's two fixed sample names for the real lessor and lessee names before
' saving. TeslimTutanagiOlustur returns an existing PDF or .docx for a contract and only builds a
' new document when neither file is on disk.
Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.Globalization

Namespace Servisler
Partial Public Class WordServisi

    ' =========================================================================================
    '  ŞABLON DOLDURMA — Şablon placeholder'larını doldurur
    '  Şablon değişken formatı: $kiralayan$, $kiraci$, $plaka$, vb.
    '  {FirmaAdi} formatı da geriye uyumluluk için eklenir.
    '  Renk ve font bilgisi korunur.
    ' =========================================================================================

    Private Shared Function SozlesmeSozluguOlustur(row As DataRow) As Dictionary(Of String, String)
        ' Keys are matched ignoring case, so a lookup for "$PLAKA$" finds "$plaka$". Adding a key
        ' that differs from an existing one only by letter case throws ArgumentException.
        Dim sozluk As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' Used only for the "N0"/"N2" number formats below, which produce Turkish separators:
        ' 12345 becomes "12.345" and 1234.5 becomes "1.234,50".
        Dim trCulture As New CultureInfo("tr-TR")

        ' The lessor values start as hard-coded defaults and are only overwritten by settings
        ' values that are present. FirmaAdi, Telefon and Email are overwritten only when
        ' non-blank. If the settings row is Nothing, every default stays.
        Dim firmaAyarRow As DataRow = VeritabaniModulu.AyarlariGetir()
        Dim firmaUnvan As String = "Örnek Yazılım"
        Dim firmaYetkili As String = ""
        Dim firmaTel As String = "0500 000 00 00"
        Dim firmaMail As String = "destek@ornekyazilim.example"

        Dim firmaAdres As String = ""
        Dim firmaVD As String = ""
        Dim firmaVN As String = ""

        If firmaAyarRow IsNot Nothing Then
            ' FirmaAdi, Telefon and Email are read without a Columns.Contains check, so the
            ' settings table must have those columns or the indexer throws.
            If Not IsDBNull(firmaAyarRow("FirmaAdi")) AndAlso Not String.IsNullOrWhiteSpace(firmaAyarRow("FirmaAdi").ToString()) Then
                firmaUnvan = firmaAyarRow("FirmaAdi").ToString().Trim()
            End If
            ' Optional columns are read only when the column exists and is not DBNull. Unlike the
            ' three above, a blank value here still replaces the default, so it ends up as "".
            If firmaAyarRow.Table.Columns.Contains("Yetkili") AndAlso Not IsDBNull(firmaAyarRow("Yetkili")) Then
                firmaYetkili = firmaAyarRow("Yetkili").ToString().Trim()
            End If
            If Not IsDBNull(firmaAyarRow("Telefon")) AndAlso Not String.IsNullOrWhiteSpace(firmaAyarRow("Telefon").ToString()) Then
                firmaTel = firmaAyarRow("Telefon").ToString().Trim()
            End If
            If Not IsDBNull(firmaAyarRow("Email")) AndAlso Not String.IsNullOrWhiteSpace(firmaAyarRow("Email").ToString()) Then
                firmaMail = firmaAyarRow("Email").ToString().Trim()
            End If
            If firmaAyarRow.Table.Columns.Contains("Adres") AndAlso Not IsDBNull(firmaAyarRow("Adres")) Then
                firmaAdres = firmaAyarRow("Adres").ToString().Trim()
            End If
            If firmaAyarRow.Table.Columns.Contains("VergiDairesi") AndAlso Not IsDBNull(firmaAyarRow("VergiDairesi")) Then
                firmaVD = firmaAyarRow("VergiDairesi").ToString().Trim()
            End If
            If firmaAyarRow.Table.Columns.Contains("VergiNo") AndAlso Not IsDBNull(firmaAyarRow("VergiNo")) Then
                firmaVN = firmaAyarRow("VergiNo").ToString().Trim()
            End If
        End If

        ' Joins tax office and tax number with one space. When one side is empty the Trim removes
        ' the stray space, e.g. "" and "123" give "123", and both empty give "".
        Dim firmaVergiTam As String = (firmaVD & " " & firmaVN).Trim()

        ' ===== KİRALAYAN BİLGİLERİ (SİSTEM SAHİBİ) =====
        ' $kiralayan$ = Kiralayan firma adı
        Dim kiralayanBilgi As String = firmaUnvan

        ' ===== KİRACI BİLGİLERİ (DİNAMİK VERİLER) =====
        ' $kiraci$ = Firma adı ve vergi dairesi/no (tek satır replace)
        Dim kiraciFirma As String = row("FirmaAdi").ToString().Trim()
        ' The contract row must contain FirmaAdi, Yetkili, Telefon, VergiDairesi and VergiNo,
        ' because they are indexed without a column check. Email and Adres are optional and fall
        ' back to "".
        Dim kiraciYetkili As String = If(IsDBNull(row("Yetkili")), "", row("Yetkili").ToString().Trim())
        Dim kiraciTel As String = If(IsDBNull(row("Telefon")), "", row("Telefon").ToString().Trim())
        Dim kiraciMail As String = If(row.Table.Columns.Contains("Email") AndAlso Not IsDBNull(row("Email")), row("Email").ToString().Trim(), "")
        Dim kiraciAdres As String = If(row.Table.Columns.Contains("Adres") AndAlso Not IsDBNull(row("Adres")), row("Adres").ToString().Trim(), "")
        Dim kiraciVD As String = If(IsDBNull(row("VergiDairesi")), "", row("VergiDairesi").ToString().Trim())
        ' Strips the tax-office labels so the office name is not printed with the label twice,
        ' e.g. "MERKEZ VD." becomes "MERKEZ". "V.D." is removed before "VD." and "VD." before
        ' "VD", so the dot goes with the label. These replacements are case-sensitive.
        Dim kiraciVDTemiz As String = kiraciVD.Replace("VERGİ DAİRESİ", "").Replace("Vergi Dairesi", "").Replace("V.D.", "").Replace("VD.", "").Replace("VD", "").Trim()
        ' If the value was only a label, stripping leaves nothing, and the original text is kept
        ' instead of printing an empty office.
        If String.IsNullOrEmpty(kiraciVDTemiz) Then kiraciVDTemiz = kiraciVD

        Dim kiraciVN As String = If(IsDBNull(row("VergiNo")), "", row("VergiNo").ToString().Trim())
        ' Inserts " VD. : " only when both parts are present, e.g. "MERKEZ" and "1234567890" give
        ' "MERKEZ VD. : 1234567890". With one part missing, only the other part appears, with no
        ' separator.
        Dim kiraciVergiTam As String = kiraciVDTemiz & If(Not String.IsNullOrEmpty(kiraciVDTemiz) AndAlso Not String.IsNullOrEmpty(kiraciVN), " VD. : ", "") & kiraciVN

        Dim firmaSatiri As String = kiraciFirma
        ' Builds the single-line $kiraci$ text, e.g. "ABC LTD - MERKEZ VD. : 123". The " - "
        ' suffix is added only when a tax office or tax number exists.
        If Not String.IsNullOrWhiteSpace(kiraciVDTemiz) OrElse Not String.IsNullOrWhiteSpace(kiraciVN) Then
            firmaSatiri &= " - " & kiraciVergiTam
        End If

        ' ===== ARAÇ BİLGİLERİ =====
        Dim plaka As String = row("Plaka").ToString().Trim()
        Dim marka As String = row("Marka").ToString().Trim()
        Dim model As String = row("Model").ToString().Trim()
        Dim yil As String = row("Yil").ToString().Trim()
        ' Convert.ToInt32 and Convert.ToDecimal throw InvalidCastException on DBNull, so TeslimKm,
        ' KmSiniri, KmAsimUcreti, PeriyotTutari and ToplamTutar must all be filled.
        Dim teslimKm As Integer = Convert.ToInt32(row("TeslimKm"))
        Dim kmSiniri As Integer = Convert.ToInt32(row("KmSiniri"))
        Dim gelisKm As Integer = teslimKm

        ' "N0" adds Turkish thousands separators, so 15000 prints as "15.000". The limit also gets
        ' a " KM" suffix, e.g. "15.000 KM".
        Dim teslimKmStr As String = teslimKm.ToString("N0", trCulture)
        Dim kmSiniriStr As String = kmSiniri.ToString("N0", trCulture) & " KM"
        Dim gelisKmStr As String = gelisKm.ToString("N0", trCulture)

        Dim kmAsimUcreti As Decimal = Convert.ToDecimal(row("KmAsimUcreti"))
        ' "0.##" keeps up to two decimals without thousands separators, e.g. 2.5 gives "2,5 TL". A
        ' whole number such as 5 gives "5 TL" with no decimal mark.
        Dim kmAsimUcretiStr As String = kmAsimUcreti.ToString("0.##", trCulture) & " TL"
        ' That whole-number case is reformatted with "N2", so 5 becomes "5,00 TL". Fractional
        ' values keep the shorter "0.##" form.
        If kmAsimUcretiStr.Contains(",") = False AndAlso kmAsimUcretiStr.Contains(".") = False Then
            kmAsimUcretiStr = kmAsimUcreti.ToString("N2", trCulture) & " TL"
        End If

        Dim aylikTutar As Decimal = Convert.ToDecimal(row("PeriyotTutari"))
        Dim aylikTutarStr As String = aylikTutar.ToString("N2", trCulture) & " TL"

        Dim toplamTutar As Decimal = Convert.ToDecimal(row("ToplamTutar"))
        Dim toplamTutarStr As String = toplamTutar.ToString("N2", trCulture) & " TL"

        Dim sure As String = row("Sure").ToString().Trim()
        ' The type is upper-cased before comparing. "AYLIK" maps to "AY", "YILLIK" to "YIL", and
        ' any other value to "GÜN", e.g. Sure 12 with AYLIK gives "12 AY".
        Dim kiralamaTipi As String = row("KiralamaTipi").ToString().ToUpper().Trim()
        Dim sureStr As String = sure & " " & (If(kiralamaTipi = "AYLIK", "AY", If(kiralamaTipi = "YILLIK", "YIL", "GÜN")))

        Dim baslangic As Date = Convert.ToDateTime(row("BaslangicTarihi"))
        Dim bitis As Date = Convert.ToDateTime(row("BitisTarihi"))
        ' In a custom date format the dots are literal characters, so the output is always
        ' day.month.year with dots.
        Dim baslangicStr As String = baslangic.ToString("dd.MM.yyyy")
        Dim bitisStr As String = bitis.ToString("dd.MM.yyyy")

        ' A DBNull or blank contract number is replaced by a fixed default string rather than left
        ' empty.
        Dim sozlesmeNo As String = If(IsDBNull(row("SozlesmeNo")) OrElse String.IsNullOrWhiteSpace(row("SozlesmeNo").ToString()), "2026-01", row("SozlesmeNo").ToString().Trim())

        Dim vizeStr As String = "Belirtilmedi"
        ' VizeTarihi takes precedence over VizeBitis. When neither column exists or both are
        ' DBNull, the text "Belirtilmedi" is used.
        If row.Table.Columns.Contains("VizeTarihi") AndAlso Not IsDBNull(row("VizeTarihi")) Then
            vizeStr = Convert.ToDateTime(row("VizeTarihi")).ToString("dd.MM.yyyy")
        ElseIf row.Table.Columns.Contains("VizeBitis") AndAlso Not IsDBNull(row("VizeBitis")) Then
            vizeStr = Convert.ToDateTime(row("VizeBitis")).ToString("dd.MM.yyyy")
        End If

        ' #############################################################################
        ' ## ARAÇ TESLİM YAKIT DURUMU                                                ##
        ' #############################################################################
        Dim teslimYakitStr As String = If(row.Table.Columns.Contains("TeslimYakit") AndAlso Not IsDBNull(row("TeslimYakit")), row("TeslimYakit").ToString().Trim(), "Full / Dolu Depo")

        ' Şablondaki placeholder'ları eşle
        ' Yeni format: $değişken$
        ' Geriye uyumluluk: {DegiskenAdi}
        ' KİRALAYAN — Sistem sahibinin bilgileri
        sozluk.Add("$kiralayan$", kiralayanBilgi)                 ' Kiralayan firma adı
        ' Several placeholders deliberately share one value, such as mail/email and modelyili/yil.
        ' "$geliskm$" and "$gelişkm$" do not collide, because ordinal case-insensitive comparison
        ' treats ş and s as different characters.
        sozluk.Add("$kiralayan_unvan$", firmaUnvan)                ' Kiralayan firma adı
        sozluk.Add("$kiralayan_yetkili$", firmaYetkili)            ' Kiralayan yetkilisi
        sozluk.Add("$kiralayan_adres$", firmaAdres)                ' Kiralayan adresi
        sozluk.Add("$kiralayan_vergi$", firmaVergiTam)             ' Kiralayan vergi (vd+vn)
        sozluk.Add("$kiralayan_vd$", firmaVD)                      ' Kiralayan vergi dairesi
        sozluk.Add("$kiralayan_vn$", firmaVN)                      ' Kiralayan vergi no
        sozluk.Add("$kiralayan_tel$", firmaTel)                    ' Kiralayan telefon
        sozluk.Add("$kiralayan_mail$", firmaMail)                  ' Kiralayan email
        sozluk.Add("$kiralayan_email$", firmaMail)                 ' Kiralayan email (alternatif)

        ' KİRACI — Müşteri bilgileri (dinamik veriler)
        sozluk.Add("$kiraci$", firmaSatiri)                        ' Firma adı + vergi dairesi/no satırı
        sozluk.Add("$kiraci_unvan$", kiraciFirma)                   ' Kiracı firma adı
        sozluk.Add("$kiraci_yetkili$", kiraciYetkili)               ' Kiracı yetkilisi
        sozluk.Add("$kiraci_adres$", kiraciAdres)                   ' Kiracı adresi
        sozluk.Add("$adres$", kiraciAdres)                         ' Alternatif adres formatı
        sozluk.Add("$kiraci_vergi$", kiraciVergiTam)               ' Kiracı vergi (vd + vn)
        sozluk.Add("$kiraci_vd$", kiraciVDTemiz)                   ' Kiracı vergi dairesi (temiz)
        sozluk.Add("$kiraci_vn$", kiraciVN)                        ' Kiracı vergi no
        sozluk.Add("$kiraci_tel$", kiraciTel)                       ' Kiracı telefon
        sozluk.Add("$kiraci_mail$", kiraciMail)                     ' Kiracı email
        sozluk.Add("$kiraci_email$", kiraciMail)                    ' Kiracı email (alternatif)

        ' ARAÇ bilgileri
        sozluk.Add("$plaka$", plaka)
        ' Brand and model are joined with one space, e.g. "Ford" and "Focus" give "Ford Focus".
        ' This same value is reused for {AracCinsi} below.
        sozluk.Add("$araccinsi$", marka & " " & model)              ' Marka + Model (şablon tek satır bekliyor)
        sozluk.Add("$marka$", marka)
        sozluk.Add("$model$", model)
        sozluk.Add("$modelyili$", yil)                              ' Şablonda "$modelyili$" var
        sozluk.Add("$yil$", yil)                                    ' Alternatif
        sozluk.Add("$teslimkm$", teslimKmStr)                       ' Şablonda "$teslimkm$" var
        sozluk.Add("$kmlimiti$", kmSiniriStr)                       ' Şablonda "$kmlimiti$" var
        sozluk.Add("$geliskm$", gelisKmStr)                         ' Şablonda "$geliskm$" var
        sozluk.Add("$gelişkm$", gelisKmStr)                         ' Alternatif (Türkçe ş)
        sozluk.Add("$kmasim$", kmAsimUcretiStr)                     ' KM aşım ücreti
        sozluk.Add("$aylikkira$", aylikTutarStr)                    ' Aylık kira
        sozluk.Add("$toplamkira$", toplamTutarStr)                  ' Toplam kira
        sozluk.Add("$sure$", sureStr)
        sozluk.Add("$baslangic$", baslangicStr)                     ' Şablonda "$baslangic$" var
        sozluk.Add("$bitis$", bitisStr)                             ' Şablonda "$bitis$" var
        sozluk.Add("$sozlesmeno$", sozlesmeNo)                      ' Şablonda "$sozlesmeno$" var
        sozluk.Add("$vize$", vizeStr)                               ' Vize tarihi
        sozluk.Add("$depo$", teslimYakitStr)                        ' Araç teslim yakıt durumu

        ' GERİYE UYUMLULUK — Eski format
        sozluk.Add("{FirmaAdi}", kiraciFirma)
        ' Brace-style keys map to the same computed lessee, vehicle and contract values as the
        ' dollar-style keys. Either style of template fills identically, but the brace set has no
        ' lessor fields.
        sozluk.Add("{VergiDairesi}", kiraciVDTemiz)
        sozluk.Add("{VergiNo}", kiraciVN)
        sozluk.Add("{Yetkili}", kiraciYetkili)
        sozluk.Add("{Telefon}", kiraciTel)
        sozluk.Add("{Adres}", kiraciAdres)
        sozluk.Add("{Plaka}", plaka)
        sozluk.Add("{AracCinsi}", marka & " " & model)
        sozluk.Add("{ModelYili}", yil)
        sozluk.Add("{TeslimKm}", teslimKmStr)
        sozluk.Add("{KmLimiti}", kmSiniriStr)
        sozluk.Add("{GelisKm}", gelisKmStr)
        sozluk.Add("{KmAsimBedeli}", kmAsimUcretiStr)
        sozluk.Add("{KiraBedeliAylik}", aylikTutarStr)
        sozluk.Add("{KiraBedeliToplam}", toplamTutarStr)
        sozluk.Add("{SozlesmeSuresi}", sureStr)
        sozluk.Add("{BaslangicTarihi}", baslangicStr)
        sozluk.Add("{BitisTarihi}", bitisStr)
        sozluk.Add("{SozlesmeNo}", sozlesmeNo)
        sozluk.Add("{Vize}", vizeStr)
        sozluk.Add("{Depo}", teslimYakitStr)

        ' Every key is always present, so callers can index the result (as the fillers below do
        ' with the two title keys) without checking for missing keys.
        Return sozluk
    End Function

    ''' <summary>
    ''' Body içindeki her paragrafı tarar. Placeholder bulunan paragraflarda
    ''' run'ların Text elemanlarını tek tek replace eder.
    ''' Renk/font yapısı korunur.
    ''' </summary>
    Private Shared Sub SozlukleDoldur(body As Body, sozluk As Dictionary(Of String, String))
        ' Descendants also walks paragraphs inside tables, so table cells are filled as well. Only
        ' Text values change, never the element tree, which keeps this enumeration valid while
        ' values are written.
        For Each para As Paragraph In body.Descendants(Of Paragraph)()
            ' Paragraphs without text are skipped before the placeholder loop runs.
            If String.IsNullOrEmpty(para.InnerText) Then Continue For

            ' Each placeholder is checked against the paragraph's current InnerText, which already
            ' includes replacements made for earlier keys in the same paragraph.
            For Each kvp In sozluk
                Dim eskiDeger As String = kvp.Key
                Dim yeniDeger As String = kvp.Value

                ' InnerText concatenates all runs, so this test also catches a placeholder that
                ' Word split across several runs.
                If para.InnerText.IndexOf(eskiDeger, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    ' Aynı paragraf içindeki TÜM Text elemanlarını dene
                    ' Bir değişken bir run'a, bir sonraki farklı run'a düşebilir
                    Dim replaced As Boolean = False

                    ' The first pass edits each Text element on its own. This keeps each run's
                    ' formatting, but it only matches placeholders that sit whole inside a single
                    ' Text.
                    For Each t As Text In para.Descendants(Of Text)().ToList()
                        If t.Text.IndexOf(eskiDeger, StringComparison.OrdinalIgnoreCase) >= 0 Then
                            ' The key is regex-escaped because "$" and braces are regex
                            ' metacharacters. Every "$" in the value is doubled so Regex.Replace
                            ' does not read it as a group reference: a value "A$1" would otherwise
                            ' print "A" followed by the matched text.
                            t.Text = Regex.Replace(t.Text, Regex.Escape(eskiDeger), yeniDeger.Replace("$", "$$"), RegexOptions.IgnoreCase)
                            replaced = True
                            ' Replace sonrası devam et — aynı paragrafta başka değişken de olabilir
                        End If
                    Next

                    ' Eğer eskiDeger run sınırlarını aştıysa (birden fazla run'a yayılmışsa):
                    If Not replaced AndAlso para.InnerText.IndexOf(eskiDeger, StringComparison.OrdinalIgnoreCase) >= 0 Then
                        ' Tüm paragraf metnini birleştirip replace et
                        Dim fullText As String = para.InnerText
                        ' Fallback for a placeholder that no single Text contained whole. The
                        ' whole paragraph text is rebuilt with the same escaped, case-insensitive
                        ' replacement.
                        Dim newText As String = Regex.Replace(fullText, Regex.Escape(eskiDeger), yeniDeger.Replace("$", "$$"), RegexOptions.IgnoreCase)

                        ' İlk Text elemanına yeni metni ata, geri kalanları temizle
                        Dim allTexts = para.Descendants(Of Text)().ToList()
                        If allTexts.Count > 0 Then
                            ' All of the rebuilt text goes into the first Text element and the
                            ' rest are emptied. The whole paragraph then shows the first run's
                            ' formatting.
                            allTexts(0).Text = newText
                            For i = 1 To allTexts.Count - 1
                                allTexts(i).Text = ""
                            Next
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ' Kira Sözleşmesi — Şablondaki örnek kiralayan ve kiracı unvanlarını gerçek değerlerle değiştirir
    Private Shared Sub KiraSozlesmesiDoldur(dosyaYolu As String, row As DataRow)
        ' The file is opened for editing and changed in place; nothing is saved unless the method
        ' reaches Document.Save.
        Using doc As WordprocessingDocument = WordprocessingDocument.Open(dosyaYolu, True)
            Dim mainPart As MainDocumentPart = doc.MainDocumentPart
            ' A package with no main part, document or body is left untouched and not saved.
            If mainPart Is Nothing OrElse mainPart.Document Is Nothing OrElse mainPart.Document.Body Is Nothing Then Return

            ' The general placeholder pass runs first, so the sample-name pass below sees text
            ' that is already filled.
            Dim sozluk = SozlesmeSozluguOlustur(row)

            ' 1. Genel placeholder replace
            SozlukleDoldur(mainPart.Document.Body, sozluk)

            ' 2. Kiralayan ve kiracı satırlarını bul ve unvanları yaz
            Dim kiralayanUnvan As String = sozluk("$kiralayan_unvan$")
            ' Both keys always exist in the map, so this indexer lookup cannot throw
            ' KeyNotFoundException.
            Dim kiraciUnvan As String = sozluk("$kiraci_unvan$")

            ' This second pass handles templates that contain the two fixed sample names instead
            ' of placeholders. Any paragraph that contains either name has its text rewritten.
            For Each para As Paragraph In mainPart.Document.Body.Descendants(Of Paragraph)()
                Dim paraText As String = para.InnerText

                ' Kiralayan/kiracı satırı: ETIKETLI replace et
                If paraText.IndexOf("AHMET KAYA", StringComparison.OrdinalIgnoreCase) >= 0 OrElse _
                   paraText.IndexOf("DENIZ MATBAA", StringComparison.OrdinalIgnoreCase) >= 0 Then

                    ' Run içindeki unvan değerini değiştir
                    Dim allTexts = para.Descendants(Of Text)().ToList()
                    ' Tracks whether either name was found whole inside one Text element. The
                    ' fallback below only runs when neither was.
                    Dim replaced As Boolean = False

                    For Each t As Text In allTexts
                        ' Kiralayan firma adını değiştir
                        If t.Text.IndexOf("AHMET KAYA", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            t.Text = Regex.Replace(t.Text, "AHMET KAYA", kiralayanUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                            replaced = True
                        End If
                        ' Kiracı firma adını değiştir
                        If t.Text.IndexOf("DENIZ MATBAA", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            t.Text = Regex.Replace(t.Text, "DENIZ MATBAA", kiraciUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                            replaced = True
                        End If
                    Next

                    ' Run sınırı fallback
                    If Not replaced AndAlso allTexts.Count > 0 Then
                        ' The sample names are plain letters and spaces, so they are used as
                        ' patterns without escaping. The replacement values still have "$"
                        ' doubled, as in SozlukleDoldur.
                        Dim newText As String = Regex.Replace(paraText, "AHMET KAYA", kiralayanUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                        newText = Regex.Replace(newText, "DENIZ MATBAA", kiraciUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                        allTexts(0).Text = newText
                        For i = 1 To allTexts.Count - 1
                            allTexts(i).Text = ""
                        Next
                    End If
                End If
            Next

            ' Saves the modified main document part. Disposing the package at End Using then
            ' closes the file.
            mainPart.Document.Save()
        End Using
    End Sub

    ' =========================================================================================
    ' Çerçeve Sözleşmesi — Etiketli kiralayan/kiracı replace
    ' Örnek kiralayan unvanı → kiralayan unvan, örnek kiracı unvanı → kiracı unvan
    ' =========================================================================================

    Private Shared Sub CerceveSozlesmesiDoldur(dosyaYolu As String, row As DataRow)
        ' Runs the same steps as KiraSozlesmesiDoldur: open for editing, build the map, run the
        ' general pass, replace the two sample names, and save.
        Using doc As WordprocessingDocument = WordprocessingDocument.Open(dosyaYolu, True)
            Dim mainPart As MainDocumentPart = doc.MainDocumentPart
            If mainPart Is Nothing OrElse mainPart.Document Is Nothing OrElse mainPart.Document.Body Is Nothing Then Return

            Dim sozluk = SozlesmeSozluguOlustur(row)

            ' The general pass must run before the sample-name loop, because that loop reads the
            ' already-filled paragraph text.
            SozlukleDoldur(mainPart.Document.Body, sozluk)

            ' Kiralayan ve kiracı unvan değerlerini al
            Dim kiralayanUnvan As String = sozluk("$kiralayan_unvan$")
            Dim kiraciUnvan As String = sozluk("$kiraci_unvan$")

            For Each para As Paragraph In mainPart.Document.Body.Descendants(Of Paragraph)()
                Dim paraText As String = para.InnerText

                If paraText.IndexOf("AHMET KAYA", StringComparison.OrdinalIgnoreCase) >= 0 OrElse _
                   paraText.IndexOf("DENIZ MATBAA", StringComparison.OrdinalIgnoreCase) >= 0 Then

                    Dim allTexts = para.Descendants(Of Text)().ToList()
                    Dim replaced As Boolean = False

                    For Each t As Text In allTexts
                        ' Kiralayan firma adını değiştir
                        If t.Text.IndexOf("AHMET KAYA", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            t.Text = Regex.Replace(t.Text, "AHMET KAYA", kiralayanUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                            replaced = True
                        End If
                        ' Kiracı firma adını değiştir
                        If t.Text.IndexOf("DENIZ MATBAA", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            t.Text = Regex.Replace(t.Text, "DENIZ MATBAA", kiraciUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                            replaced = True
                        End If
                    Next

                    ' As in the lease filler, the merge into the first Text only happens when
                    ' neither name was found inside a single Text element.
                    If Not replaced AndAlso allTexts.Count > 0 Then
                        Dim newText As String = Regex.Replace(paraText, "AHMET KAYA", kiralayanUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                        newText = Regex.Replace(newText, "DENIZ MATBAA", kiraciUnvan.Replace("$", "$$"), RegexOptions.IgnoreCase)
                        allTexts(0).Text = newText
                        For i = 1 To allTexts.Count - 1
                            allTexts(i).Text = ""
                        Next
                    End If
                End If
            Next

            mainPart.Document.Save()
        End Using
    End Sub

    ' =========================================================================================

    Public Shared Sub EskiSablonlariTemizleVeGuncelle()
        ' Every failure is swallowed by the individual and outer Catch blocks, so this routine
        ' never throws to its caller and can be called at startup without guarding.
        Try
            Dim uygulamaYolu As String = AppDomain.CurrentDomain.BaseDirectory
            Dim sablonlarKlasoru As String = Path.Combine(uygulamaYolu, "Sablonlar")
            Dim desktopKlasoru As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

            ' 1. Şablonların .bak yedeklerini sil (şablonlar, uygulama klasörü ve masaüstü); başka
            ' programların .bak dosyalarına dokunulmaz
            Dim searchPaths As String() = {sablonlarKlasoru, uygulamaYolu, desktopKlasoru}
            ' The application folder, the templates folder and the desktop are each searched for
            ' backups. A folder that does not exist is skipped.
            For Each searchPath In searchPaths
                If Directory.Exists(searchPath) Then
                    ' The search pattern has no wildcards, so only files with exactly this backup
                    ' name are matched. Each delete has its own Try, so one locked file does not
                    ' stop the others.
                    For Each bakFile In Directory.GetFiles(searchPath, "KİRA SÖZLEŞMESİ.docx.bak")
                        Try
                            File.Delete(bakFile)
                        Catch
                        End Try
                    Next
                    ' Çerçeve sözleşmesi şablonunun yedeği
                    For Each bakFile In Directory.GetFiles(searchPath, "OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ.docx.bak")
                        Try
                            File.Delete(bakFile)
                        Catch
                        End Try
                    Next
                End If
            Next

            ' 2. Yalnızca değiştirilmiş (eski içerikli) dosyaları güncelle
            If Directory.Exists(sablonlarKlasoru) Then
                Dim sablonKiraPath As String = Path.Combine(sablonlarKlasoru, "KİRA SÖZLEŞMESİ.docx")
                Dim sablonCerceve As String = Path.Combine(sablonlarKlasoru, "OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ.docx")

                If Directory.Exists(desktopKlasoru) Then
                    Dim masaustuKiraPath As String = Path.Combine(desktopKlasoru, "KİRA SÖZLEŞMESİ.docx")
                    Dim masaustuCerceve As String = Path.Combine(desktopKlasoru, "OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ.docx")

                    ' Kira sözleşmesi: Masaüstündeki dosya eski etiketleri içeriyorsa güncelle
                    If File.Exists(sablonKiraPath) AndAlso File.Exists(masaustuKiraPath) Then
                        ' A desktop copy is replaced only when it still contains either sample
                        ' name. DosyadaMetinVarMi returns False on any read error, so an
                        ' unreadable copy is left alone.
                        If DosyadaMetinVarMi(masaustuKiraPath, "AHMET KAYA") OrElse DosyadaMetinVarMi(masaustuKiraPath, "DENIZ MATBAA") Then
                            Try
                                ' The template copy overwrites the desktop copy. A copy failure,
                                ' such as the file being open in Word, is silently ignored.
                                File.Copy(sablonKiraPath, masaustuKiraPath, True)
                            Catch
                            End Try
                        End If
                    End If

                    ' Çerçeve: Masaüstündeki dosya eski etiketleri içeriyorsa güncelle
                    If File.Exists(sablonCerceve) AndAlso File.Exists(masaustuCerceve) Then
                        If DosyadaMetinVarMi(masaustuCerceve, "AHMET KAYA") OrElse DosyadaMetinVarMi(masaustuCerceve, "DENIZ MATBAA") Then
                            Try
                                File.Copy(sablonCerceve, masaustuCerceve, True)
                            Catch
                            End Try
                        End If
                    End If
                End If
            End If

        Catch
            ' Hata olursa sessizce geç
        End Try
    End Sub

    ''' <summary>Docx dosyasının body'sinde belirli bir metin var mı kontrol eder</summary>
    Private Shared Function DosyadaMetinVarMi(docxYolu As String, arananMetin As String) As Boolean
        Try
            ' The file is opened read-only, so checking it never modifies the desktop copy.
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(docxYolu, False)
                Dim mainPart As MainDocumentPart = doc.MainDocumentPart
                If mainPart IsNot Nothing AndAlso mainPart.Document IsNot Nothing AndAlso mainPart.Document.Body IsNot Nothing Then
                    ' Body.InnerText joins every run, so a name split across runs is still found.
                    ' The search ignores case.
                    Return mainPart.Document.Body.InnerText.IndexOf(arananMetin, StringComparison.OrdinalIgnoreCase) >= 0
                End If
            End Using
        Catch
        End Try
        ' Reached when the body is missing or when opening or reading throws (missing file, lock,
        ' invalid package). Callers treat all of these as "text not present".
        Return False
    End Function

    ''' <summary>
    ''' Veritabanından teslim tutanağı detaylarını çekip belge oluşturur ve dosya yolunu döndürür.
    ''' PDF zaten varsa PDF'in yolunu döndürür.
    ''' </summary>
    Public Shared Function TeslimTutanagiOlustur(sozlesmeId As Integer, Optional dosyayiAc As Boolean = True) As String
        Dim row As DataRow = VeritabaniModulu.SozlesmeDetayGetir(sozlesmeId)
        ' An unknown contract id throws here, before any folder or file is created.
        If row Is Nothing Then Throw New Exception("Sözleşme detayları veritabanından alınamadı (ID: " & sozlesmeId & ")")

        Dim sozlesmeKlasoru As String = KlasorYoluGetir(row)
        If Not Directory.Exists(sozlesmeKlasoru) Then Directory.CreateDirectory(sozlesmeKlasoru)

        Dim temizFirmaAdi As String = TemizAd(row("FirmaAdi").ToString())
        ' Spaces are removed from the plate for the file name, e.g. "34 ABC 123" becomes
        ' "34ABC123".
        Dim plakaTemiz As String = row("Plaka").ToString().Replace(" ", "").Trim()
        Dim dosyaAdi As String = $"{temizFirmaAdi}_{plakaTemiz}_TESLIM_TUTANAGI.docx"
        Dim tamYol As String = Path.Combine(sozlesmeKlasoru, dosyaAdi)
        Dim pdfYolu As String = Path.ChangeExtension(tamYol, ".pdf")

        ' Existing output wins: a PDF is preferred over the .docx, and neither is regenerated.
        ' Later changes to the contract data do not appear until these files are removed.
        If File.Exists(pdfYolu) Then
            If dosyayiAc Then
                Try
                    Process.Start(New ProcessStartInfo(pdfYolu) With {.UseShellExecute = True})
                Catch
                End Try
            End If
            Return pdfYolu
        ElseIf File.Exists(tamYol) Then
            ' Zaten üretilmiş, direkt açıyoruz
            If dosyayiAc Then
                Try
                    Process.Start(New ProcessStartInfo(tamYol) With {.UseShellExecute = True})
                Catch
                End Try
            End If
            Return tamYol
        Else
            ' Hiç yoksa üret
            TeslimTutanagiBelgesiUret(tamYol, row)
            ' PDF conversion is best effort. If it fails, the .docx is still returned and the next
            ' call finds only the .docx.
            Try
                DocxToPdfDonustur(tamYol)
            Catch
            End Try

            ' UseShellExecute opens the file with the application registered for its extension.
            ' The .docx is tried first.
            If dosyayiAc Then
                Try
                    Process.Start(New ProcessStartInfo(tamYol) With {.UseShellExecute = True})
                Catch
                    ' If opening the .docx fails, the freshly converted PDF is opened instead,
                    ' when it exists.
                    If File.Exists(pdfYolu) Then
                        Try
                            Process.Start(New ProcessStartInfo(pdfYolu) With {.UseShellExecute = True})
                        Catch
                        End Try
                    End If
                End Try
            End If
            ' After generation the .docx path is returned even if a PDF was produced. A later call
            ' returns the PDF path instead.
            Return tamYol
        End If
    End Function

End Class
End Namespace
