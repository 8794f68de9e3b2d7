' Builds a Word handover and return checklist for one rental record and writes it to the given
' path. It uses the Open XML SDK to create a document, reads customer, vehicle, date, kilometre,
' fuel and note values from a single DataRow, and substitutes placeholders for absent ones. It
' then appends a title block and five bordered tables built through KenarlikliTabloOlustur and
' HucreOlustur, separated by empty spacer paragraphs. The page margins are created first, but they
' are attached to the body only after all content so that they end up as its last child.
Imports System.Globalization
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml

Namespace Servisler
Partial Public Class WordServisi

    ' ==========================================================
    ' 1. TESLİM TUTANAĞI BELGESİ - TAM KONTROL LİSTELİ SİHİRLİ SÜRÜM
    ' ==========================================================
    Private Shared Sub TeslimTutanagiBelgesiUret(dosyaYolu As String, row As DataRow)
        ' WordprocessingDocument.Create builds a new package at dosyaYolu, and End Using closes
        ' it. Any column read below without a guard must exist in the row, or the indexer throws
        ' before anything is saved.
        Using wordDoc As WordprocessingDocument = WordprocessingDocument.Create(dosyaYolu, WordprocessingDocumentType.Document)
            ' MainDocumentPart ekle ve dokümanı başlat
            Dim mainPart As MainDocumentPart = wordDoc.AddMainDocumentPart()
            ' The Document must be assigned before a Body can be appended to it. AppendChild
            ' returns the added Body, typed, so later code can append to it directly.
            mainPart.Document = New Document()
            Dim body As Body = mainPart.Document.AppendChild(New Body())

            ' Sayfa Yapılandırması (Kenar boşlukları)
            Dim sectProps As New SectionProperties()
            ' Margins are in twentieths of a point, so 720 is 36 pt, which is half an inch on
            ' every side. Left and Right are unsigned properties, which is why those two literals
            ' carry the UI suffix.
            Dim pageMargin As New PageMargin() With {.Top = 720, .Bottom = 720, .Left = 720UI, .Right = 720UI}
            sectProps.Append(pageMargin)

            ' This Turkish culture is used only for the N0 kilometre formatting. For example,
            ' 12345 becomes "12.345", with a dot as the thousands separator.
            Dim dil As New CultureInfo("tr-TR")

            ' --- Veri Okuma ---
            Dim sozlesmeNo As String = If(Not IsDBNull(row("SozlesmeNo")), row("SozlesmeNo").ToString(), "2026-01")
            ' FirmaAdi has no DBNull guard, but DBNull.ToString returns an empty string, so a null
            ' company name renders blank instead of throwing.
            Dim firmaAdi As String = row("FirmaAdi").ToString()
            Dim yetkili As String = If(Not IsDBNull(row("Yetkili")), row("Yetkili").ToString(), "-")
            Dim tel As String = If(Not IsDBNull(row("Telefon")), row("Telefon").ToString(), "-")
            Dim vD As String = If(Not IsDBNull(row("VergiDairesi")), row("VergiDairesi").ToString(), "-")
            Dim vNo As String = If(Not IsDBNull(row("VergiNo")), row("VergiNo").ToString(), "-")

            Dim plaka As String = row("Plaka").ToString()
            ' Trim removes the joining space when Marka or Model is empty, so a missing model does
            ' not leave a trailing blank.
            Dim aracTipi As String = (row("Marka").ToString() & " " & row("Model").ToString()).Trim()
            Dim yil As String = row("Yil").ToString()
            Dim sasiNo As String = If(Not IsDBNull(row("SasiNo")), row("SasiNo").ToString(), "-")
            Dim yakitTipi As String = If(Not IsDBNull(row("YakitTipi")), row("YakitTipi").ToString(), "Dizel")

            ' Adres is the only column checked with Columns.Contains. Its absence yields "-",
            ' while every other column read here must be present in the table.
            Dim adres As String = If(row.Table.Columns.Contains("Adres") AndAlso Not IsDBNull(row("Adres")), row("Adres").ToString(), "-")

            ' Muayene (Vize) Tarihi Belirleme
            Dim vizeBitisTarihi As String = "Belirtilmedi"
            ' VizeTarihi takes precedence. VizeBitis is read only when VizeTarihi is DBNull, and
            ' if both are null, "Belirtilmedi" stays. In the custom format, the dots are literal
            ' characters and are not culture separators.
            If Not IsDBNull(row("VizeTarihi")) Then
                vizeBitisTarihi = Convert.ToDateTime(row("VizeTarihi")).ToString("dd.MM.yyyy")
            ElseIf Not IsDBNull(row("VizeBitis")) Then
                vizeBitisTarihi = Convert.ToDateTime(row("VizeBitis")).ToString("dd.MM.yyyy")
            End If

            ' Teknik ve Operasyonel Veriler
            Dim teslimKm As String = Convert.ToInt32(row("TeslimKm")).ToString("N0", dil)
            Dim kmLimiti As String = Convert.ToInt32(row("KmSiniri")).ToString("N0", dil)
            Dim teslimYakit As String = If(Not IsDBNull(row("TeslimYakit")), row("TeslimYakit").ToString(), "Full / Dolu Depo")
            ' A whitespace-only IadeYakit is treated as empty. The return fuel cell then falls
            ' back to tick boxes instead of printing blanks.
            Dim iadeYakit As String = If(Not IsDBNull(row("IadeYakit")) AndAlso Not String.IsNullOrWhiteSpace(row("IadeYakit").ToString()), row("IadeYakit").ToString(), "")

            Dim baslangicTarihi As String = Convert.ToDateTime(row("BaslangicTarihi")).ToString("dd.MM.yyyy")
            ' Empty return values are deliberately "" rather than "-". The table cells test for
            ' emptiness and substitute fill-in placeholders.
            Dim iadeTarihi As String = If(IsDBNull(row("IadeTarihi")), "", Convert.ToDateTime(row("IadeTarihi")).ToString("dd.MM.yyyy"))
            Dim iadeKm As String = If(IsDBNull(row("IadeKm")), "", Convert.ToInt32(row("IadeKm")).ToString("N0", dil))

            Dim eklemeNotlari As String = If(IsDBNull(row("EkNotlar")), "", row("EkNotlar").ToString())
            Dim iadeNotu As String = If(IsDBNull(row("IadeNotu")), "", row("IadeNotu").ToString())

            ' --- BELGE BAŞLIĞI VE BİLGİ ÇUBUĞU ---

            ' Firma Ismi (Mavi)
            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "0", .After = "40"}, New Justification With {.Val = JustificationValues.Center}),
                New Run(New RunProperties(New RunFonts With {.Ascii = "Segoe UI", .HighAnsi = "Segoe UI"}, New Bold(), New Color With {.Val = "1A5276"}, New FontSize With {.Val = "28"}), New Text("DRATEZO ARAÇ KİRALAMA VE YÖNETİMİ"))))

            ' Tutanak Başlığı ve Check-List Birleşik Vurgu
            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "0", .After = "120"}, New Justification With {.Val = JustificationValues.Center}),
                New Run(New RunProperties(New RunFonts With {.Ascii = "Segoe UI", .HighAnsi = "Segoe UI"}, New Bold(), New Color With {.Val = "2C3E50"}, New FontSize With {.Val = "22"}), New Text("ARAÇ TESLİM ETME VE TESLİM ALMA KONTROL PROTOKOLÜ (CHECK-LIST)"))))

            ' Both justification spreads the line across the page. Durum is interpolated straight
            ' from the row, so a DBNull status prints as empty text.
            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "0", .After = "80"}, New Justification With {.Val = JustificationValues.Both}),
                   New Run(New RunProperties(New RunFonts With {.Ascii = "Segoe UI", .HighAnsi = "Segoe UI"}, New Bold(), New Color With {.Val = "34495E"}, New FontSize With {.Val = "18"}), New Text($"Sözleşme No: {sozlesmeNo}               Tutanak Tarihi: {DateTime.Now:dd.MM.yyyy HH:mm}               Durum: {row("Durum")}"))))

            ' --- TABLO 1: TARAFLAR ---
            Dim t1 As Table = KenarlikliTabloOlustur(9600)
            Dim tr1 As New TableRow()
            tr1.Append(
                HucreOlustur("1. KİRALAYAN (MÜŞTERİ) BİLGİLERİ", True, "D4E6F1", 4800, JustificationValues.Left, 19, "154360"),
                HucreOlustur("2. KİRALANAN ARAÇ BİLGİLERİ", True, "D4E6F1", 4800, JustificationValues.Left, 19, "154360")
            )
            t1.Append(tr1)

            Dim tr2 As New TableRow()
            tr2.Append(
                HucreOlustur($"Firma / Müşteri: {firmaAdi}" & vbCrLf &
                             $"Yetkili: {yetkili} | Tel: {tel}" & vbCrLf &
                             $"Vergi Dairesi/No: {vD} - {vNo}" & vbCrLf &
                             $"Adres: {adres}", False, "FFFFFF", 4800, JustificationValues.Left, 17, "000000"),
                HucreOlustur($"Plaka: {plaka} | Model: {aracTipi} ({yil})" & vbCrLf &
                             $"Yakıt Tipi: {yakitTipi} | Şasi No: {sasiNo}" & vbCrLf &
                             "Kiraya Veren: MEHMET KAYA (0555 000 00 00)", False, "FFFFFF", 4800, JustificationValues.Left, 17, "000000")
            )
            t1.Append(tr2)
            body.AppendChild(t1)

            ' --- AYIRAÇ / GEÇİŞ TABLOSU: ARAÇ MUAYENE (VİZE) BİTİŞ TARİHİ UYARI ÇERÇEVESİ ---
            Dim tVize As Table = KenarlikliTabloOlustur(9600)
            Dim trVize As New TableRow()
            Dim metinVize As String =
                $"📌 ARAÇ MUAYENE (VİZE) BİTİŞ TARİHİ: {vizeBitisTarihi}" & vbCrLf &
                "ÖNEMLİ HÜKÜM: Kiralanan aracın muayene (vize) geçerlilik tarihinin takibi, randevu alınması ve muayenesinin zamanında yaptırılması sorumluluğu sözleşme süresince tamamen KİRACI / MÜŞTERİ'ye aittir. Muayene gecikmesinden kaynaklanan her türlü idari para cezası ve trafikten men masrafları Kiracı tarafından karşılanır."

            ' The notice occupies a single full-width cell, so the vize row uses the whole 9600
            ' width on its own.
            trVize.Append(HucreOlustur(metinVize, True, "FDEDEC", 9600, JustificationValues.Left, 18, "922B21"))
            tVize.Append(trVize)
            ' An empty paragraph with 60 twips (3 pt) of space before it sits between tables.
            ' Without it, Word would merge two consecutive tables into one.
            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "60", .After = "0"})))
            body.AppendChild(tVize)

            ' --- TABLO 2: TESLİM VE İADE KONTROL TABLOSU (ÜST ÜSTE VERİMLİ TASARIM) ---
            Dim t2 As Table = KenarlikliTabloOlustur(9600)

            ' BAŞLIK SATIRI: Parametre | Teslim Etme (Çıkış) | Teslim Alma (İade / Giriş)
            Dim trHeaderCombined As New TableRow()
            trHeaderCombined.Append(
                HucreOlustur("KONTROL PARAMETRESİ", True, "D5F5E3", 2600, JustificationValues.Center, 18, "196F3D"),
                HucreOlustur("TESLİM ETME (ÇIKIŞ)", True, "D5F5E3", 3500, JustificationValues.Center, 18, "196F3D"),
                HucreOlustur("TESLİM ALMA (İADE / GİRİŞ)", True, "D5F5E3", 3500, JustificationValues.Center, 18, "196F3D")
            )
            t2.Append(trHeaderCombined)

            ' SATIR 1: TARİH BİLGİSİ
            Dim trTarih As New TableRow()
            trTarih.Append(HucreOlustur("Teslim / İade Tarihi", True, "F9F9F9", 2600, Nothing, 18, "000000"))
            trTarih.Append(HucreOlustur(baslangicTarihi, False, "FFFFFF", 3500, JustificationValues.Center, 18, "000000"))
            ' When there is no return date yet, a dotted placeholder is printed for handwriting.
            trTarih.Append(HucreOlustur(If(Not String.IsNullOrEmpty(iadeTarihi), iadeTarihi, "..... / ..... / 202..."), False, "FFFFFF", 3500, JustificationValues.Center, 18, "000000"))
            t2.Append(trTarih)

            ' SATIR 2: KİLOMETRE BİLGİSİ
            Dim trKm As New TableRow()
            trKm.Append(HucreOlustur("Kilometre Göstergesi", True, "F9F9F9", 2600, Nothing, 18, "000000"))
            trKm.Append(HucreOlustur($"{teslimKm} KM", True, "FFFFFF", 3500, JustificationValues.Center, 18, "000000"))
            ' The " KM" suffix is added only to a real value. The placeholder already carries its
            ' own unit.
            trKm.Append(HucreOlustur(If(Not String.IsNullOrEmpty(iadeKm), $"{iadeKm} KM", ".................. KM"), True, "FFFFFF", 3500, JustificationValues.Center, 18, "000000"))
            t2.Append(trKm)

            ' SATIR 3: YAKIT SEVİYESİ
            Dim trYakit As New TableRow()
            trYakit.Append(HucreOlustur("Depo Yakıt / Mazot", True, "FEF9E7", 2600, JustificationValues.Left, 18, "7D6608"))
            trYakit.Append(HucreOlustur($"⛽ {teslimYakit}", True, "FEF9E7", 3500, JustificationValues.Center, 18, "7D6608"))
            ' A recorded return fuel level is shown with the pump symbol. Otherwise, five tick
            ' boxes from full to empty are offered.
            trYakit.Append(HucreOlustur(If(Not String.IsNullOrEmpty(iadeYakit), $"⛽ {iadeYakit}", "[  ] Dolu  [  ] 3/4  [  ] 1/2  [  ] 1/4  [  ] Boş"), True, "FEF9E7", 3500, JustificationValues.Center, 18, "7D6608"))
            t2.Append(trYakit)

            ' SATIR 4: KM LİMİTİ AYRACI
            Dim trKmLimiti As New TableRow()
            trKmLimiti.Append(HucreOlustur("KM Limiti & Yakıt Kuralı", True, "F9F9F9", 2600, Nothing, 18, "000000"))
            trKmLimiti.Append(HucreOlustur($"Kiralama Limiti: {kmLimiti} KM", False, "FFFFFF", 3500, JustificationValues.Center, 18, "000000"))
            ' This cell uses size 16 (8 pt), one step below the row's other cells, so the longer
            ' rule text fits in the 3500-wide column.
            trKmLimiti.Append(HucreOlustur("Eksik yakıt durumunda güncel yakıt bedeli kiracıya fatura edilir.", False, "FFFFFF", 3500, JustificationValues.Center, 16, "000000"))
            t2.Append(trKmLimiti)

            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "60", .After = "0"})))
            body.AppendChild(t2)

            ' --- TABLO 3: ARAÇ DONANIMI VE TEKNİK GÖVDE CHECK-LIST KONTROLLERİ (DEVASA LİSTE) ---
            Dim t3 As Table = KenarlikliTabloOlustur(9600)
            Dim trH As New TableRow()
            trH.Append(
                HucreOlustur("NO", True, "EAECEE", 600, JustificationValues.Center, 18, "000000"),
                HucreOlustur("ARAÇ KONTROL VE DONANIM MADDESİ", True, "EAECEE", 4400, JustificationValues.Left, 18, "000000"),
                HucreOlustur("TESLİM (ÇIKIŞ)", True, "EAECEE", 2300, JustificationValues.Center, 18, "000000"),
                HucreOlustur("İADE (GİRİŞ)", True, "EAECEE", 2300, JustificationValues.Center, 18, "000000")
            )
            t3.Append(trH)

            ' Denetlenecek Maddeler Dizisi (12 Madde)
            Dim kontrolMaddeleri() As String = {
                "Araç Tescil Belgesi (Ruhsat) ve Trafik Sigorta Poliçesi",
                "Araç Asıl Anahtarı ve Uzaktan Kumandası",
                "Stepne (Yedek Lastik) & Kriko & Bijon Anahtarı Takımı",
                "Trafik Seti (İlk Yardım Çantası, Yangın Söndürücü, 2 Reflektör)",
                "Araç İçi Temizlik (Koltuklar, Tavan, Taban, Paspaslar)",
                "Dış Karoser / Kaporta / Boya Durumu (Çizik, Göçük, Vuruk)",
                "Ön / Arka Farlar, Sis Farları, Stop Lambaları ve Aynalar",
                "Ön Cam ve Tüm Yan / Arka Camlar (Çatlak, Kırık, Taş İzi)",
                "Lastik Diş Derinlikleri, Jantlar ve Lastik Basınçları",
                "Araç İçi Donanım (Klima, Radyo/Multimedya, Cam Mekanizmaları)",
                "Araç Takip Sistemi (GPS Cihazı) ve Donanımı",
                "HGS Bakiyesi / Geçiş Borcu, Trafik Cezası ve Genel Borç Kontrolü"
            }

            ' Rows are numbered from 1 via i + 1.
            For i As Integer = 0 To kontrolMaddeleri.Length - 1
                Dim trC As New TableRow()
                ' Zebra efekti (Yandaki satırları birbirinden okunaklı ayıran renklendirme)
                Dim bgRenk As String = If(i Mod 2 <> 0, "FDFEFE", "FFFFFF")

                trC.Append(HucreOlustur((i + 1).ToString(), False, bgRenk, 600, JustificationValues.Center, 17, "000000"))
                trC.Append(HucreOlustur(kontrolMaddeleri(i), False, bgRenk, 4400, JustificationValues.Left, 17, "000000"))
                ' The handover column is pre-filled as complete for every item, in bold green,
                ' regardless of row data. Only the return column is left for marking.
                trC.Append(HucreOlustur("[  X  ] Tam / Eksiksiz", True, bgRenk, 2300, JustificationValues.Center, 17, "196F3D"))
                trC.Append(HucreOlustur("[      ] Sağlam  [      ] Eksik", False, bgRenk, 2300, JustificationValues.Center, 16, "000000"))
                t3.Append(trC)
            Next

            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "60", .After = "0"})))
            body.AppendChild(t3)

            ' --- TABLO 4: GENEL NOTLAR VE TESLİM ALMA ALANI ---
            Dim t4 As Table = KenarlikliTabloOlustur(9600)
            Dim trNote As New TableRow()
            trNote.Append(HucreOlustur("TESLİM VE İADE ESNASINDA TESPİT EDİLEN HASAR, ÇİZİK VEYA EKSİKLİKLER", True, "F2F4F4", 9600, JustificationValues.Left, 18, "000000"))
            t4.Append(trNote)

            Dim trBlank As New TableRow()
            ' When EkNotlar is empty, a standard no-damage statement stands in. An empty IadeNotu
            ' becomes a dotted line, and the customer statement is always a dotted line.
            Dim notlarDenetim As String = $"Teslim Notu: {If(Not String.IsNullOrEmpty(eklemeNotlari), eklemeNotlari, "Aracın teslim anında bilinen bir hasarı veya arızası bulunmamaktadır.")}" & vbCrLf &
                                          $"İade Notu: {If(Not String.IsNullOrEmpty(iadeNotu), iadeNotu, "...........................................................................................................................................................................")}" & vbCrLf &
                                          "Müşteri Beyanı: ......................................................................................................................................................................."
            trBlank.Append(HucreOlustur(notlarDenetim, False, "FFFFFF", 9600, JustificationValues.Left, 17, "000000"))
            t4.Append(trBlank)
            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "60", .After = "0"})))
            body.AppendChild(t4)

            ' --- YASAL BİLGİLENDİRME MADDESİ ---
            body.AppendChild(New Paragraph(New ParagraphProperties(New SpacingBetweenLines With {.Before = "80", .After = "80"}, New Justification With {.Val = JustificationValues.Both}),
                  New Run(New RunProperties(New RunFonts With {.Ascii = "Segoe UI", .HighAnsi = "Segoe UI"}, New Color With {.Val = "5D6D7E"}, New FontSize With {.Val = "16"}),
                  New Text("Yukarıda plakası ve teknik özellikleri belirtilen araç, kontrol listesinde yer alan evrak, avadanlık ve donanımları tam, belirtilen kilometre ve yakıt seviyesinde ayıpsız ve eksiksiz olarak teslim edilmiş / teslim alınmıştır. Muayene (vize) takibi kiracıya aittir."))))

            ' --- TABLO 5: TARAF İMZA VE MÜHÜR TABLOSU ---
            Dim t5 As Table = KenarlikliTabloOlustur(9600)
            Dim trI As New TableRow()
            trI.Append(
                HucreOlustur("TESLİM EDEN (DRATEZO)", True, "EAEDED", 4800, JustificationValues.Center, 18, "000000"),
                HucreOlustur("TESLİM ALAN (KİRACI / YETKİLİ)", True, "EAEDED", 4800, JustificationValues.Center, 18, "000000")
            )
            t5.Append(trI)

            Dim trI2 As New TableRow()
            ' The three consecutive line breaks leave vertical space for a signature under the
            ' name.
            Dim imzaTeslimEden As String = "MEHMET KAYA" & vbCrLf & vbCrLf & vbCrLf & "Tarih: ..... / ..... / 202..." & vbCrLf & "İmza / Kaşe:"
            ' The customer side repeats firmaAdi and yetkili from the party table. A missing
            ' Yetkili therefore shows "-" here too.
            Dim imzaMus As String = $"{firmaAdi}" & vbCrLf & $"Yetkili: {yetkili}" & vbCrLf & vbCrLf & "Tarih: ..... / ..... / 202..." & vbCrLf & "İmza / Kaşe:"
            trI2.Append(HucreOlustur(imzaTeslimEden, False, "FFFFFF", 4800, JustificationValues.Center, 17, "000000"))
            trI2.Append(HucreOlustur(imzaMus, False, "FFFFFF", 4800, JustificationValues.Center, 17, "000000"))
            t5.Append(trI2)
            ' The signature table is the last content element, and no spacer paragraph precedes
            ' it.
            body.AppendChild(t5)
            ' The section properties (page margins) must be the body's last child.
            body.AppendChild(sectProps)

            ' The document is saved explicitly before End Using disposes the package and completes
            ' writing the file.
            mainPart.Document.Save()
        End Using
    End Sub

End Class
End Namespace
