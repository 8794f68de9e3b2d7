' Adds electronic-approval signature blocks to a contract's existing Word files after the fact. It
' reads approval details from the contract record, then rewrites the rental and framework
' documents in the contract folder. Each approval field falls back in turn: tenant date to the
' current time, tenant phone to the contact phone column, framework code to the rental code,
' lessor phone to the settings row, and a missing or non-numeric lessor code to a six-digit code
' from the SMS log or a computed one. Both documents first lose their earlier signature notes and
' tables, so a rerun replaces them rather than stacking them. Each edited file's PDF is then
' regenerated, and any PDF present is recorded in the archive.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace Servisler
Partial Public Class WordServisi

    ' ====================================================================================
    ' MEVCUT SÖZLEŞMELERE İMZA EKLEME (Migration)
    ' ====================================================================================
    Public Shared Sub MevcutSozlesmelereImzaEkle(sozlesmeId As Integer)
        ' Any exception in here, such as a missing FirmaAdi or Plaka column, ends the method
        ' without reporting it. The inner Try blocks keep a failure in one file from stopping work
        ' on the other.
        Try
            ' When the contract cannot be found, neither the files nor the database are touched.
            Dim dr = VeritabaniModulu.SozlesmeDetayGetir(sozlesmeId)
            If dr Is Nothing Then Return

            ' ─── E-Onay tarihi ───
            Dim eOnaylanmaTarih As String = ""
            If dr.Table.Columns.Contains("EOnayTarihi") AndAlso Not IsDBNull(dr("EOnayTarihi")) Then
                ' Day.month.year and 24-hour time, the same format as the lessor date, so both
                ' print alike.
                eOnaylanmaTarih = Convert.ToDateTime(dr("EOnayTarihi")).ToString("dd.MM.yyyy HH:mm")
            End If
            If String.IsNullOrEmpty(eOnaylanmaTarih) Then
                ' With no stored approval time, the time of this run is printed, so reruns on such
                ' a contract show different times.
                eOnaylanmaTarih = DateTime.Now.ToString("dd.MM.yyyy HH:mm")
            End If

            ' ─── Kiracı telefon ───
            Dim kiraciTelefon As String = ""
            If dr.Table.Columns.Contains("EOnayTelefon") AndAlso Not IsDBNull(dr("EOnayTelefon")) Then
                ' Spaces are stripped before masking. The approval phone takes priority over the
                ' contact phone column.
                kiraciTelefon = dr("EOnayTelefon").ToString().Replace(" ", "").Trim()
            End If
            If String.IsNullOrEmpty(kiraciTelefon) AndAlso dr.Table.Columns.Contains("Telefon") AndAlso Not IsDBNull(dr("Telefon")) Then
                kiraciTelefon = dr("Telefon").ToString().Replace(" ", "").Trim()
            End If

            ' ─── Kiracı e-onay kodu ───
            Dim kiraciOnayKodu As String = ""
            If dr.Table.Columns.Contains("EOnayKodu") AndAlso Not IsDBNull(dr("EOnayKodu")) Then
                kiraciOnayKodu = dr("EOnayKodu").ToString().Trim()
            End If
            ' When no code was stored, the literal text ONAYLANDI is printed wherever the tenant
            ' code appears.
            If String.IsNullOrEmpty(kiraciOnayKodu) Then kiraciOnayKodu = "ONAYLANDI"

            ' ─── Kiracı çerçeve onay kodu ───
            Dim kiraciCerceveKodu As String = ""
            If dr.Table.Columns.Contains("ECerceveOnayKodu") AndAlso Not IsDBNull(dr("ECerceveOnayKodu")) Then
                kiraciCerceveKodu = dr("ECerceveOnayKodu").ToString().Trim()
            End If
            ' The framework document reuses the rental code when its own code is empty or is the
            ' ONAYLANDI marker, so both documents then show the same code.
            If String.IsNullOrEmpty(kiraciCerceveKodu) OrElse kiraciCerceveKodu = "ONAYLANDI" Then kiraciCerceveKodu = kiraciOnayKodu

            ' ─── Kiralayan (yetkili) onay bilgileri ───
            Dim yetkiliOnayTarih As String = ""
            If dr.Table.Columns.Contains("EYetkiliOnayTarihi") AndAlso Not IsDBNull(dr("EYetkiliOnayTarihi")) Then
                yetkiliOnayTarih = Convert.ToDateTime(dr("EYetkiliOnayTarihi")).ToString("dd.MM.yyyy HH:mm")
            End If
            ' The lessor date falls back to the tenant date, which may itself be the time of this
            ' run.
            If String.IsNullOrEmpty(yetkiliOnayTarih) Then yetkiliOnayTarih = eOnaylanmaTarih

            Dim yetkiliOnayTelefon As String = ""
            If dr.Table.Columns.Contains("EYetkiliOnayTelefon") AndAlso Not IsDBNull(dr("EYetkiliOnayTelefon")) Then
                yetkiliOnayTelefon = dr("EYetkiliOnayTelefon").ToString().Replace(" ", "").Trim()
            End If
            If String.IsNullOrEmpty(yetkiliOnayTelefon) Then
                ' Read only when the contract has no lessor phone. Only DBNull is checked, so the
                ' settings row must have a Telefon column.
                Dim ayarRow = VeritabaniModulu.AyarlariGetir()
                If ayarRow IsNot Nothing AndAlso Not IsDBNull(ayarRow("Telefon")) Then
                    yetkiliOnayTelefon = ayarRow("Telefon").ToString().Replace(" ", "").Trim()
                End If
            End If

            Dim yetkiliOnayKod As String = ""
            If dr.Table.Columns.Contains("EYetkiliOnayKodu") AndAlso Not IsDBNull(dr("EYetkiliOnayKodu")) Then
                yetkiliOnayKod = dr("EYetkiliOnayKodu").ToString().Trim()
            End If

            ' A lessor code counts as valid only when it is all digits. An empty code, the
            ' ONAYLANDI marker or anything containing letters goes through the SMS-log lookup and,
            ' if that fails, the computed code.
            If String.IsNullOrEmpty(yetkiliOnayKod) OrElse yetkiliOnayKod = "ONAYLANDI" OrElse Not Regex.IsMatch(yetkiliOnayKod, "^\d+$") Then
                Dim smsLogOkundu As Boolean = False
                Try
                    Using tmpC As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                        tmpC.Open()
                        ' ExecuteScalar returns the first column of the first row, so with ORDER
                        ' BY Id DESC only the newest matching SMS is used. A row matches when its
                        ' type contains Patron or Yetkili, or its message contains YETKILI.
                        Using tmpCmd As New OleDbCommand("SELECT Mesaj FROM SmsLog WHERE SozlesmeId = ? AND (SmsTipi LIKE '%Patron%' OR SmsTipi LIKE '%Yetkili%' OR Mesaj LIKE '%YETKILI%') ORDER BY Id DESC", tmpC)
                            tmpCmd.Parameters.AddWithValue("?", sozlesmeId)
                            Dim smsSonucu = tmpCmd.ExecuteScalar()
                            If smsSonucu IsNot Nothing Then
                                Dim smsMesaj As String = smsSonucu.ToString()
                                ' The first standalone six-digit number in the message becomes the
                                ' code. A message without one leaves the old value, which the
                                ' check below then replaces.
                                Dim smsKodMatch = Regex.Match(smsMesaj, "\b(\d{6})\b")
                                If smsKodMatch.Success Then yetkiliOnayKod = smsKodMatch.Groups(1).Value
                            End If
                        End Using
                    End Using
                    ' Set only when the query ran to completion, whether or not a row or a code
                    ' was found. It decides whether the code is written back below.
                    smsLogOkundu = True
                Catch
                End Try
                ' The same validity test is repeated here because the SMS lookup may have failed
                ' or found nothing usable.
                If String.IsNullOrEmpty(yetkiliOnayKod) OrElse yetkiliOnayKod = "ONAYLANDI" OrElse Not Regex.IsMatch(yetkiliOnayKod, "^\d+$") Then
                    ' For id 1: 1*7919+482910 = 490829, Mod 900000 = 490829, plus 100000 = 590829.
                    ' Abs turns a negative remainder positive, so the result always lies in 100000
                    ' to 999999. The same id always yields the same code.
                    yetkiliOnayKod = (System.Math.Abs((sozlesmeId * 7919 + 482910) Mod 900000) + 100000).ToString()
                End If
                ' The code is written back even when it came from the SMS log, so later runs find
                ' a valid stored code and skip this whole block. When the SMS log could not be
                ' read, nothing is written, so a later run looks the real code up again.
                Try
                    ' Exit Try skips the update, so no connection is opened when the log was not
                    ' read.
                    If Not smsLogOkundu Then Exit Try
                    Using updC As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                        updC.Open()
                        ' OleDb parameters are bound by position, so the code must be added before
                        ' the id to match the order of the question marks.
                        Using updCmd As New OleDbCommand("UPDATE Sozlesmeler SET EYetkiliOnayKodu = ? WHERE Id = ?", updC)
                            updCmd.Parameters.AddWithValue("?", yetkiliOnayKod)
                            updCmd.Parameters.AddWithValue("?", sozlesmeId)
                            updCmd.ExecuteNonQuery()
                        End Using
                    End Using
                Catch
                End Try
            End If

            ' The masked forms made here feed every table, note and footer line below.
            Dim kiraciMasked As String = MaskeleTelefon(kiraciTelefon)
            Dim yetkiliMasked As String = MaskeleTelefon(yetkiliOnayTelefon)

            ' ─── Dosya yolları ───
            Dim klasor As String = KlasorYoluGetir(dr)
            ' The cleaned name is used only in file names. The raw trimmed name is used for
            ' matching cell text.
            Dim temizFirma As String = TemizAd(dr("FirmaAdi").ToString())
            Dim firmaAdiTam As String = dr("FirmaAdi").ToString().Trim()
            Dim plaka As String = dr("Plaka").ToString().Replace(" ", "").Trim()
            ' Both documents are located only by this naming pattern; a file under any other name
            ' is skipped.
            Dim kiraPath As String = Path.Combine(klasor, $"{temizFirma}_{plaka}_KIRA_SOZLESMESI.docx")
            Dim cercevePath As String = Path.Combine(klasor, $"{temizFirma}_{plaka}_CERCEVE_SOZLESMESI.docx")

            ' ─── Kira sözleşmesine imza tablosu ekle ───
            If File.Exists(kiraPath) Then
                Try
                    ' Opened for editing. Changes reach the file through the explicit Save before
                    ' the Using block closes the package.
                    Using doc As WordprocessingDocument = WordprocessingDocument.Open(kiraPath, True)
                        Dim body As Body = doc.MainDocumentPart.Document.Body

                        ' The list includes the two note texts this method itself writes into the
                        ' framework file, so reruns do not stack copies of them.
                        Dim eskiNotlar = body.Descendants(Of Paragraph)().Where(Function(p) p.InnerText.Contains("[KİRA SÖZLEŞMESİ İMZALI BOYUTTA TARAFINIZA ULAŞTIRILACAKTIR") OrElse
                                                                                    p.InnerText.Contains("[KİRAYA VEREN YETKİLİ E-ONAY:") OrElse
                                                                                    p.InnerText.Contains("[KİRALAYAN E-ONAY:") OrElse
                                                                                    p.InnerText.Contains("[KİRACI İMZA KAŞE:") OrElse
                                                                                    p.InnerText.Contains("[✓ Kiralayan E-İmza:")).ToList()
                        ' The matches are copied into a list first because removing nodes while
                        ' enumerating Descendants would disturb the enumeration.
                        For Each eskiNot In eskiNotlar
                            Try
                                eskiNot.Remove()
                            Catch
                            End Try
                        Next

                        ' A table whose text starts with the signature table's first line is an
                        ' earlier signature table and is deleted (the template table around it does
                        ' not start so).
                        Dim eskiImzaT = body.Descendants(Of Table)().Where(Function(t) t.InnerText.StartsWith("KİRALAYAN YETKİLİ ONAYI")).ToList()
                        For Each eski In eskiImzaT
                            Try
                                eski.Remove()
                            Catch
                            End Try
                        Next

                        ' For the tenant, the rental document uses the rental approval code,
                        ' unlike the framework document below.
                        Dim imzaT As Table = OlusturImzaTablosu(yetkiliMasked, yetkiliOnayKod, yetkiliOnayTarih, kiraciMasked, kiraciOnayKodu, eOnaylanmaTarih)

                        Dim kefilSatir As TableCell = Nothing
                        ' Descendants visits an outer cell before the cells nested in it, and the
                        ' outer cell's InnerText includes the nested text. The table therefore
                        ' lands in the outermost cell that matches.
                        For Each cell As TableCell In body.Descendants(Of TableCell)()
                            Dim cellText = cell.InnerText
                            ' The first matching cell in document order wins. An empty FirmaAdi
                            ' is not searched for, since it would match every cell.
                            If cellText.IndexOf("MEHMET KAYA", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                               cellText.IndexOf("kiralayan", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                               (firmaAdiTam <> "" AndAlso cellText.IndexOf(firmaAdiTam, StringComparison.OrdinalIgnoreCase) >= 0) Then
                                kefilSatir = cell : Exit For
                            End If
                        Next

                        ' The empty paragraph appended after the table keeps the cell valid,
                        ' because a Word table cell must end with a paragraph.
                        If kefilSatir IsNot Nothing Then
                            kefilSatir.AppendChild(imzaT)
                            kefilSatir.AppendChild(New Paragraph())
                        Else
                            ' With no matching cell, the table goes to the end of the body.
                            body.AppendChild(imzaT)
                        End If
                        doc.MainDocumentPart.Document.Save()
                    End Using
                    ' The PDF is regenerated only after the Using block has saved and closed the
                    ' file.
                    PdfYenile(kiraPath)
                Catch
                End Try
            End If

            ' ─── Çerçeve sözleşmesine imza tablosu + metin notu ekle ───
            If File.Exists(cercevePath) Then
                Try
                    Using doc As WordprocessingDocument = WordprocessingDocument.Open(cercevePath, True)
                        Dim body As Body = doc.MainDocumentPart.Document.Body

                        Dim eskiNotlar = body.Descendants(Of Paragraph)().Where(Function(p) p.InnerText.Contains("[KİRA SÖZLEŞMESİ İMZALI BOYUTTA TARAFINIZA ULAŞTIRILACAKTIR") OrElse
                                                                                    p.InnerText.Contains("[KİRAYA VEREN YETKİLİ E-ONAY:") OrElse
                                                                                    p.InnerText.Contains("[KİRALAYAN E-ONAY:") OrElse
                                                                                    p.InnerText.Contains("[KİRACI İMZA KAŞE:") OrElse
                                                                                    p.InnerText.Contains("[✓ Kiralayan E-İmza:")).ToList()
                        For Each eskiNot In eskiNotlar
                            Try
                                eskiNot.Remove()
                            Catch
                            End Try
                        Next

                        Dim eskiImzaT = body.Descendants(Of Table)().Where(Function(t) t.InnerText.StartsWith("KİRALAYAN YETKİLİ ONAYI")).ToList()
                        For Each eski In eskiImzaT
                            Try
                                eski.Remove()
                            Catch
                            End Try
                        Next

                        ' The table goes directly after the first paragraph whose whole trimmed
                        ' text is NOTER GÜNCEL. If there is none, this document gets no table.
                        Dim sonKefilParagraf = body.Descendants(Of Paragraph)().FirstOrDefault(Function(p) p.InnerText.Trim() = "NOTER GÜNCEL")
                        If sonKefilParagraf IsNot Nothing Then
                            sonKefilParagraf.InsertAfterSelf(OlusturImzaTablosu(yetkiliMasked, yetkiliOnayKod, yetkiliOnayTarih, kiraciMasked, kiraciCerceveKodu, eOnaylanmaTarih))
                        End If

                        Dim sonParaYetkili = body.Descendants(Of Paragraph)().LastOrDefault(Function(p) p.InnerText.Contains("KİRALAYAN") AndAlso p.InnerText.Contains("NOTER GÜNCEL"))
                        If sonParaYetkili IsNot Nothing Then
                            ' 1) Kiralayan e-onay notu
                            Dim yParaProps As New ParagraphProperties(New SpacingBetweenLines() With {.Before = "60", .After = "100"})
                            ' FontSize is in half-points, so 15 means 7.5 pt. Spacing is in
                            ' twentieths of a point, so 60 and 100 give 3 pt and 5 pt.
                            Dim yRprFix As New RunProperties(New Bold(), New Color() With {.Val = "C00000"}, New FontSize() With {.Val = "15"})
                            Dim yRun As New Run(yRprFix, New Text($"[KİRAYA VEREN YETKİLİ E-ONAY: {yetkiliMasked} | SMS Kod: {yetkiliOnayKod} | {yetkiliOnayTarih} tarihinde elektronik olarak onaylanmıştır.]"))
                            Dim yetkiliImzaP As New Paragraph(yParaProps, yRun)
                            sonParaYetkili.InsertAfterSelf(yetkiliImzaP)
                        End If

                        ' This lookup runs on the updated body. The lessor note just inserted has
                        ' no KİRACI in it, so it is never chosen here.
                        Dim sonParagrafKiraci = body.Descendants(Of Paragraph)().LastOrDefault(Function(p) p.InnerText.Contains("KİRACI"))
                        If sonParagrafKiraci IsNot Nothing Then
                            ' 2) Kiracı e-onay notu
                            Dim kParaProps As New ParagraphProperties(New SpacingBetweenLines() With {.Before = "60", .After = "100"})
                            Dim kRprFix As New RunProperties(New Bold(), New Color() With {.Val = "C00000"}, New FontSize() With {.Val = "15"})
                            Dim kRun As New Run(kRprFix, New Text($"[KİRACI İMZA KAŞE: {kiraciMasked} | SMS Kod: {kiraciCerceveKodu} | {eOnaylanmaTarih} tarihinde elektronik olarak onaylanmıştır.]"))
                            Dim kiraciImzaP As New Paragraph(kParaProps, kRun)
                            sonParagrafKiraci.InsertAfterSelf(kiraciImzaP)
                        End If

                        For Each footerPart In doc.MainDocumentPart.FooterParts
                            Dim footer = footerPart.Footer
                            If footer IsNot Nothing Then
                                ' Every table placed directly in each footer is removed, not only
                                ' signature tables. Tables nested deeper are left alone.
                                For Each t In footer.Elements(Of Table)().ToList()
                                    Try
                                        t.Remove()
                                    Catch
                                    End Try
                                Next
                                ' Earlier signature lines are removed; the bracketed header that the
                                ' new line goes under stays.
                                Dim altNots = footer.Descendants(Of Paragraph)().Where(Function(p) p.InnerText.Contains("[✓ Kiralayan E-İmza:")).ToList()
                                For Each an In altNots
                                    Try
                                        an.Remove()
                                    Catch
                                    End Try
                                Next

                                ' One centred line carries both parties' masked phones and codes
                                ' at 6.5 pt (13 half-points). Both codes come from the framework
                                ' values.
                                Dim ftImzaP As New Paragraph(
                                    New ParagraphProperties(
                                        New SpacingBetweenLines() With {.Before = "40", .After = "40"},
                                        New Justification() With {.Val = JustificationValues.Center}),
                                    New Run(
                                        New RunProperties(New Bold(), New Color() With {.Val = "C00000"}, New FontSize() With {.Val = "13"}),
                                        New Text($"[✓ Kiralayan E-İmza: {yetkiliMasked} | Kod: {yetkiliOnayKod}]          [✓ Kiracı E-İmza: {kiraciMasked} | Kod: {kiraciCerceveKodu}]")))

                                ' The new line goes after the first footer paragraph containing an
                                ' opening bracket, or at the footer's end when there is none.
                                Dim noterHeader = footer.Descendants(Of Paragraph)().FirstOrDefault(Function(p) p.InnerText.Contains("["))
                                If noterHeader IsNot Nothing Then
                                    noterHeader.InsertAfterSelf(ftImzaP)
                                Else
                                    footer.AppendChild(ftImzaP)
                                End If
                                ' Each footer part is saved on its own. The main document is saved
                                ' after the loop.
                                footerPart.Footer.Save()
                            End If
                        Next
                        doc.MainDocumentPart.Document.Save()
                    End Using
                    PdfYenile(cercevePath)
                Catch
                End Try
            End If

            ' ─── Arşiv güncelleme ───
            Dim kiraPdf As String = Path.ChangeExtension(kiraPath, ".pdf")
            ' A PDF is archived only if it exists. If regeneration failed, an older PDF still on
            ' disk is archived; if there was none, that document is left out of the archive.
            If File.Exists(kiraPdf) Then VeritabaniModulu.SozlesmeArsivKaydet(sozlesmeId, "KIRA_SOZLESMESI", IO.Path.GetFileName(kiraPdf), kiraPdf)
            Dim cercevePdf As String = Path.ChangeExtension(cercevePath, ".pdf")
            If File.Exists(cercevePdf) Then VeritabaniModulu.SozlesmeArsivKaydet(sozlesmeId, "CERCEVE_SOZLESMESI", IO.Path.GetFileName(cercevePdf), cercevePdf)

        Catch
        End Try
    End Sub

End Class
End Namespace
