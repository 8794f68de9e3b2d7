' Builds a full-width, borderless two-column Word table that shows two electronic SMS approvals
' side by side, using the Open XML SDK. A single shared function assembles the table properties,
' grid, one row and two cells in document order. Each cell holds one centered paragraph with one
' bold red run, and break elements split its text into lines. The phone, code and date strings are
' inserted exactly as given, and the caller must place the returned table in a document body.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Validation

Namespace Servisler
Partial Public Class WordServisi

    Private Shared Function OlusturImzaTablosu(maskYetkiliTel As String, yetkiliKod As String, yetkiliTarih As String,
                                                maskMusteriTel As String, musteriKod As String, musteriTarih As String) As Wordprocessing.Table
        Dim tbl As New Table()

        ' With the Pct type, width is measured in fiftieths of a percent, so 5000 means 100% of
        ' the text width. Setting all six borders to None keeps the table from showing as a
        ' visible grid.
        Dim tblPr As New TableProperties(
            New TableWidth() With {.Width = "5000", .Type = TableWidthUnitValues.Pct},
            New TableBorders(
                New TopBorder() With {.Val = BorderValues.None},
                New LeftBorder() With {.Val = BorderValues.None},
                New BottomBorder() With {.Val = BorderValues.None},
                New RightBorder() With {.Val = BorderValues.None},
                New InsideHorizontalBorder() With {.Val = BorderValues.None},
                New InsideVerticalBorder() With {.Val = BorderValues.None}
            )
        )
        tbl.AppendChild(tblPr)

        ' Grid columns are in twentieths of a point: 2 × 4500 = 9000. The percentage widths on the
        ' table and cells set the rendered split.
        Dim tblGrid As New TableGrid(
            New GridColumn() With {.Width = "4500"},
            New GridColumn() With {.Width = "4500"}
        )
        tbl.AppendChild(tblGrid)

        Dim tr As New TableRow()

        Dim tc1 As New TableCell()
        ' 2500 fiftieths of a percent is 50%, so the two cells divide the row evenly.
        Dim tc1Pr As New TableCellProperties(
            New TableCellWidth() With {.Width = "2500", .Type = TableWidthUnitValues.Pct}
        )
        tc1.AppendChild(tc1Pr)

        Dim p1 As New Paragraph()
        Dim pPr1 As New ParagraphProperties(
            New SpacingBetweenLines() With {.Before = "100", .After = "100", .Line = "240", .LineRule = LineSpacingRuleValues.Auto},
            New Justification() With {.Val = JustificationValues.Center}
        )
        p1.AppendChild(pPr1)

        Dim r1 As New Run()
        ' FontSize is in half-points, so 15 renders as 7.5 pt.
        r1.AppendChild(New RunProperties(
            New Bold(),
            New Color() With {.Val = "C00000"},
            New FontSize() With {.Val = "15"}
        ))
        r1.AppendChild(New Text("KİRALAYAN YETKİLİ ONAYI"))
        ' A Break keeps every line inside the same run, so all lines share the formatting above
        ' without needing extra paragraphs.
        r1.AppendChild(New Break())
        ' If the argument is Nothing, String.Format leaves the placeholder empty instead of
        ' throwing.
        r1.AppendChild(New Text(String.Format("Tel: {0}", maskYetkiliTel)))
        r1.AppendChild(New Break())
        r1.AppendChild(New Text(String.Format("SMS Kod: {0} | {1}", yetkiliKod, yetkiliTarih)))
        r1.AppendChild(New Break())
        r1.AppendChild(New Text("Elektronik Olarak Onaylanmıştır."))
        p1.AppendChild(r1)
        tc1.AppendChild(p1)

        Dim tc2 As New TableCell()
        Dim tc2Pr As New TableCellProperties(
            New TableCellWidth() With {.Width = "2500", .Type = TableWidthUnitValues.Pct}
        )
        tc2.AppendChild(tc2Pr)

        Dim p2 As New Paragraph()
        Dim pPr2 As New ParagraphProperties(
            New SpacingBetweenLines() With {.Before = "100", .After = "100", .Line = "240", .LineRule = LineSpacingRuleValues.Auto},
            New Justification() With {.Val = JustificationValues.Center}
        )
        p2.AppendChild(pPr2)

        Dim r2 As New Run()
        r2.AppendChild(New RunProperties(
            New Bold(),
            New Color() With {.Val = "C00000"},
            New FontSize() With {.Val = "15"}
        ))
        r2.AppendChild(New Text("KİRACI İMZA KAŞE"))
        r2.AppendChild(New Break())
        r2.AppendChild(New Text(String.Format("Tel: {0}", maskMusteriTel)))
        r2.AppendChild(New Break())
        r2.AppendChild(New Text(String.Format("SMS Kod: {0} | {1}", musteriKod, musteriTarih)))
        r2.AppendChild(New Break())
        r2.AppendChild(New Text("Elektronik Olarak Onaylanmıştır."))
        p2.AppendChild(r2)
        tc2.AppendChild(p2)

        ' Append order sets column order: the first cell appears on the left, the second on the
        ' right.
        tr.AppendChild(tc1)
        tr.AppendChild(tc2)
        tbl.AppendChild(tr)

        ' The table is returned unattached to any document.
        Return tbl
    End Function

End Class
End Namespace
