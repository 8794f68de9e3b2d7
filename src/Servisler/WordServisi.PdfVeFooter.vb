' Two shared helpers of WordServisi edit files on disk: one deletes the .pdf beside a .docx, then
' passes the .docx to DocxToPdfDonustur; the other removes tables from every footer part of the
' .docx in place. Both swallow all exceptions, so failures leave no signal.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.IO

Namespace Servisler
Partial Public Class WordServisi

    ' =========================================================================
    ' ▼▼▼ PDF YENİLEME ALTYAPISI BURADA BAŞLIYOR ▼▼▼
    ' =========================================================================

    ' PDF'i zorla silip yeniden üreten YARDIMCI METOT
    Private Shared Sub PdfYenile(docxYolu As String)
        ' For C:\a\rapor.docx this gives C:\a\rapor.pdf.
        Dim pdfYolu As String = System.IO.Path.ChangeExtension(docxYolu, ".pdf")

        ' 1. Eski PDF'i sil — önce denemeden sonra acrobat process'i öldürüp tekrar dene
        Try
            If System.IO.File.Exists(pdfYolu) Then
                System.IO.File.Delete(pdfYolu)
            End If
        Catch
            Try
                ' A failed delete is taken as the PDF being held open: each AcroRd32 or Acrobat
                ' process is killed and given up to a second to exit, with errors ignored per
                ' process.
                For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("AcroRd32").Concat(System.Diagnostics.Process.GetProcessesByName("Acrobat"))
                    Try
                        p.Kill()
                        p.WaitForExit(1000)
                    Catch
                    End Try
                Next
                ' After the pause the delete is retried once; if it fails again the old PDF stays.
                Threading.Thread.Sleep(300)
                If System.IO.File.Exists(pdfYolu) Then System.IO.File.Delete(pdfYolu)
            Catch
            End Try
        End Try

        ' 2. DOCX → PDF dönüşümü
        Try
            DocxToPdfDonustur(docxYolu)
        Catch
                ' Kilit varsa PDF dönüşümünü atla — DOCX basılabilir
        End Try
    End Sub

    ' =========================================================================
    ' ▲▲▲ PDF YENİLEME ALTYAPISI BURADA BİTİYOR ▲▲▲
    ' =========================================================================

    ' =========================================================================
    ' 🦩 FOOTER TABLOSU IMHA TIRI
    ' Footer kısımlarındaki tabloları sil ve belgeyi kaydet.
    ' =========================================================================
    Public Shared Sub FooterTemizleVeOnar(docxYolu As String)
        Try
            If Not IO.File.Exists(docxYolu) Then Return
            ' The file is opened for writing; a missing file or a package without a main part
            ' returns with no changes.
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(docxYolu, True)
                Dim mainPart As MainDocumentPart = doc.MainDocumentPart
                If mainPart Is Nothing Then Return

                For Each part As FooterPart In mainPart.FooterParts
                    Dim ftr As Footer = part.Footer
                    If ftr IsNot Nothing Then
                        ' Footer içindeki Table nesnelerini topla ve sil
                        Dim tblList = ftr.Elements(Of Wordprocessing.Table)().ToList()
                        For Each t As Wordprocessing.Table In tblList
                            Try
                                t.Remove()
                            Catch
                            End Try
                        Next
                        ' Footer'ı kaydet
                        part.Footer.Save()
                    End If
                Next
                ' The main document is saved after every footer is cleaned; closing the Using
                ' block writes the package.
                mainPart.Document.Save()
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
