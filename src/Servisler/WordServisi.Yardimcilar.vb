' Helpers for building WordprocessingML content with the Open XML SDK: a bordered, centred table
' shell, a formatted table cell, a plain fallback contract document written from a DataRow, and a
' phone-number masker. The table function returns only a table with its properties, so callers
' append rows of cells built by HucreOlustur after it. The contract writer creates, fills and
' saves a file in one call. The phone masker works on the input string alone and needs no other
' helper.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.IO

Namespace Servisler
Partial Public Class WordServisi

    ' ══════════════════════════════════════════════════════════════════════════
    ' YARDIMCI FONKSİYONLAR — Kenarlıklı Tablo ve Hücre
    ' ══════════════════════════════════════════════════════════════════════════

    Private Shared Function KenarlikliTabloOlustur(Optional toplamGenislikDxa As Integer = 9600) As Table
        ' The table starts with only TableProperties, and rows appended later by the caller land
        ' after it, which keeps the properties as the first child.
        Dim tablo As New Table()

        ' Width is in dxa (twentieths of a point), so the default 9600 is 480 pt, about 6.67
        ' inches. Border Size is in eighths of a point, so 4 gives half-point lines, with a darker
        ' outer frame than the inner grid.
        Dim tableProp As New TableProperties(
            New TableWidth() With {
                .Type = TableWidthUnitValues.Dxa,
                .Width = toplamGenislikDxa.ToString()
            },
            New TableJustification() With {.Val = TableRowAlignmentValues.Center},
            New TableBorders(
                New TopBorder() With {.Val = BorderValues.Single, .Size = 4UI, .Color = "BDC3C7"},
                New LeftBorder() With {.Val = BorderValues.Single, .Size = 4UI, .Color = "BDC3C7"},
                New BottomBorder() With {.Val = BorderValues.Single, .Size = 4UI, .Color = "BDC3C7"},
                New RightBorder() With {.Val = BorderValues.Single, .Size = 4UI, .Color = "BDC3C7"},
                New InsideHorizontalBorder() With {.Val = BorderValues.Single, .Size = 4UI, .Color = "E0E0E0"},
                New InsideVerticalBorder() With {.Val = BorderValues.Single, .Size = 4UI, .Color = "E0E0E0"}
            )
        )
        tablo.AppendChild(tableProp)
        Return tablo
    End Function

    ''' <summary>
    ''' The cell returned always holds one paragraph, with each text line in its own run. yaziBoyutu
    ''' is in half-points, so the default 18 renders at 9 pt.
    ''' </summary>
    Private Shared Function HucreOlustur(metin As String,
                                         Optional kalin As Boolean = False,
                                         Optional arkaplanRengi As String = "",
                                         Optional genislikDxa As Integer = 0,
                                         Optional hizalama As System.Nullable(Of JustificationValues) = Nothing,
                                         Optional yaziBoyutu As Integer = 18,
                                         Optional yaziRengi As String = "000000") As TableCell
        Dim hc As New TableCell()

        ' Satır içi hizalama: parametre verilmişse onu kullan, yoksa varsayılan Left
        Dim hizalamaDegeri As JustificationValues = If(hizalama.HasValue, hizalama.Value, JustificationValues.Left)

        ' Hücre genişliği — SADECE parametre verilmişse
        Dim cellProp As New TableCellProperties()
        ' A zero or negative width adds no TableCellWidth, which leaves the column width to the
        ' table and to Word.
        If genislikDxa > 0 Then
            cellProp.AppendChild(New TableCellWidth() With {
                .Type = TableWidthUnitValues.Dxa,
                .Width = genislikDxa.ToString()
            })
        End If

        ' Arkaplan rengi
        If Not String.IsNullOrEmpty(arkaplanRengi) Then
            ' A Clear pattern with Fill set paints a solid background, and a null or empty colour
            ' leaves the cell unshaded.
            cellProp.AppendChild(New Shading() With {
                .Val = ShadingPatternValues.Clear,
                .Color = "auto",
                .Fill = arkaplanRengi
            })
        End If

        ' Hücre margin
        cellProp.AppendChild(New TableCellMargin(
            New TopMargin() With {.Width = "80", .Type = TableWidthUnitValues.Dxa},
            New LeftMargin() With {.Width = "120", .Type = TableWidthUnitValues.Dxa},
            New BottomMargin() With {.Width = "80", .Type = TableWidthUnitValues.Dxa},
            New RightMargin() With {.Width = "120", .Type = TableWidthUnitValues.Dxa}
        ))

        ' The properties are appended before the paragraph so they stay the cell's first child.
        hc.AppendChild(cellProp)

        Dim para As New Paragraph()
        Dim paraProp As New ParagraphProperties()
        ' The paragraph properties go in before any run so they stay the first child. Line
        ' spacing comes before justification, in the order Word requires.
        ' Satır aralığı: Auto — birleştirilen hücrelerde "Aracımız..." gibi uzun metin
        ' sarmalanınca satırlar arasında ekstra boşluk oluşmasın
        paraProp.AppendChild(New SpacingBetweenLines() With {
            .Before = "20",
            .After = "20",
            .Line = "240",
            .LineRule = LineSpacingRuleValues.Auto
        })
        ' When hizalama is Nothing, hizalamaDegeri has already fallen back to Left.
        paraProp.AppendChild(New Justification() With {.Val = hizalamaDegeri})
        para.AppendChild(paraProp)

        ' \n varsa Break ile ayır
        Dim satirlar As String() = metin.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
        ' vbCrLf is listed before vbLf, so a Windows line ending splits once without leaving a
        ' stray carriage return. StringSplitOptions.None keeps empty lines, so "A" & vbLf & vbLf &
        ' "B" gives three runs with two breaks between them. metin must not be Nothing, because
        ' Split is called on it directly.
        For i As Integer = 0 To satirlar.Length - 1
            Dim satir = satirlar(i)
            Dim run As New Run()
            Dim runProp As New RunProperties()
            ' Each line gets fresh RunProperties because an Open XML element can have only one
            ' parent.
            runProp.AppendChild(New RunFonts() With {
                .Ascii = "Segoe UI",
                .HighAnsi = "Segoe UI",
                .ComplexScript = "Segoe UI"
            })
            ' Fonts, bold, colour and size go in the order Word requires.
            If kalin Then
                runProp.AppendChild(New Bold())
            End If
            runProp.AppendChild(New Color() With {.Val = yaziRengi})
            runProp.AppendChild(New FontSize() With {.Val = yaziBoyutu.ToString()})
            run.AppendChild(runProp)
            run.AppendChild(New Text(satir))
            para.AppendChild(run)
            ' A break run goes only between lines, never after the last one, so the cell does not
            ' end with an empty line.
            If i < satirlar.Length - 1 Then
                para.AppendChild(New Run(New Break()))
            End If
        Next
        hc.AppendChild(para)
        Return hc
    End Function

    ' ══════════════════════════════════════════════════════════════════════════
    ' VarsayilanSozlesmeOlustur — Bitti-TeslimEdildi / Bitti-TefTazmin için
    ' ══════════════════════════════════════════════════════════════════════════

    ''' <summary>
    ''' Manuel kapatma senaryolarında (Bitti - TeslimEdildi / Bitti - TefTazmin)
    ''' şablon yerine dönem bilgilerini içeren sade bir Word sözleşmesi oluşturur.
    ''' </summary>
    Private Shared Sub VarsayilanSozlesmeOlustur(dosyaYolu As String, row As DataRow, baslikMetni As String)
        ' Every paragraph is written as an unstyled run of plain text. Save runs before the Using
        ' block disposes the package.
        Using wordDoc As WordprocessingDocument = WordprocessingDocument.Create(dosyaYolu, WordprocessingDocumentType.Document)
            Dim mainPart As MainDocumentPart = wordDoc.AddMainDocumentPart()
            mainPart.Document = New Document()
            Dim body As Body = mainPart.Document.AppendChild(New Body())

            ' Başlık
            Dim hdr As New Paragraph(New Run(New Text(baslikMetni)))
            body.AppendChild(hdr)

            ' Kiralayan + vergi
            Dim kir As New Paragraph(New Run(New Text(
                $"KİRALAYAN: {row("FirmaAdi")} - Vergi Dairesi: {row("VergiDairesi")} - Vergi No: {row("VergiNo")}")))
            body.AppendChild(kir)

            ' Firma adresi — boşsa tamamen atlanır
            Dim firmaAdresiVal As String = If(
                row.Table.Columns.Contains("Adres") AndAlso
                Not IsDBNull(row("Adres")),
                row("Adres").ToString().Trim(),
                "")
            ' The Adres column is optional, and a missing column, a DBNull or a whitespace-only
            ' value all skip the address paragraph.
            If Not String.IsNullOrEmpty(firmaAdresiVal) Then
                body.AppendChild(New Paragraph(New Run(New Text($"ADRES: {firmaAdresiVal}"))))
            End If

            ' Araç bilgileri
            Dim arac As New Paragraph(New Run(New Text(
                $"ARAÇ: {row("Marka")} {row("Model")} - Plaka: {row("Plaka")} - Yıl: {row("Yil")}")))
            body.AppendChild(arac)

            ' Dönem
            Dim bas As Date = Convert.ToDateTime(row("BaslangicTarihi"))
            ' Convert.ToDateTime throws on a DBNull, so both date columns must be filled. The
            ' dates print as dd.MM.yyyy, for example 05.03.2024.
            Dim bit As Date = Convert.ToDateTime(row("BitisTarihi"))
            Dim donem As New Paragraph(New Run(New Text(
                $"BAŞLANGIÇ: {bas:dd.MM.yyyy} - BİTİŞ: {bit:dd.MM.yyyy} - SÜRE: {row("Sure")} {row("KiralamaTipi")}")))
            body.AppendChild(donem)

            ' Kilometre
            Dim km As New Paragraph(New Run(New Text(
                $"TESLİM KM: {Convert.ToInt32(row("TeslimKm")):N0} - KM LİMİTİ: {Convert.ToInt32(row("KmSiniri")):N0} KM - AŞIM BEDELİ: {Convert.ToDecimal(row("KmAsimUcreti")):N2} TL/KM")))
            ' The N0 and N2 formats here use the thread's current culture, unlike the prices
            ' below, which force tr-TR.
            body.AppendChild(km)

            ' Fiyat
            Dim aylikBedel As String = Convert.ToDecimal(row("PeriyotTutari")).ToString("N2", New System.Globalization.CultureInfo("tr-TR"))
            ' With tr-TR, N2 uses a dot for thousands and a comma for decimals, so 1234.5 becomes
            ' "1.234,50".
            Dim toplamBedel As String = Convert.ToDecimal(row("ToplamTutar")).ToString("N2", New System.Globalization.CultureInfo("tr-TR"))
            Dim fiyat As New Paragraph(New Run(New Text(
                $"AYLIK KİRA BEDELİ: {aylikBedel} TL - TOPLAM BEDEL: {toplamBedel} TL")))
            body.AppendChild(fiyat)

            mainPart.Document.Save()
        End Using
    End Sub


    ' ══════════════════════════════════════════════════════════════════════════
    ' MaskeleTelefon
    ' ══════════════════════════════════════════════════════════════════════════

    Private Shared Function MaskeleTelefon(tel As String) As String
        ' Null, empty or whitespace input returns a fixed placeholder rather than an empty string.
        If String.IsNullOrWhiteSpace(tel) Then Return "05** *** ** **"
        ' Every non-digit is stripped, so "+90 532 123 45 67" becomes "905321234567" (12 digits),
        ' which masks to "9053 *** ** 67". "0532 123 45 67" gives "0532 *** ** 67".
        Dim rakam As String = System.Text.RegularExpressions.Regex.Replace(tel, "\D", "")
        If rakam.Length >= 10 Then
            Dim bas As String = rakam.Substring(0, 4)
            Dim son As String = rakam.Substring(rakam.Length - 2)
            Return $"{bas} *** ** {son}"
        ElseIf rakam.Length > 4 Then
            ' Five to nine digits keep only the first three, for example "1234567" becomes "123
            ' ***".
            Return rakam.Substring(0, 3) & " ***"
        End If
        ' Input with four or fewer digits, including text with no digits at all, is returned
        ' unchanged and unmasked.
        Return tel
    End Function

End Class
End Namespace
