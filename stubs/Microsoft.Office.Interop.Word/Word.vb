' Stand-in for Microsoft.Office.Interop.Word. Word, the host program, can't be had here, so a
' document is opened by path only, and SaveAs2 to PDF hands the conversion on to LibreOffice
' (soffice --headless --convert-to pdf) and writes the PDF at the path it is given.
Imports System.IO

Namespace Microsoft.Office.Interop.Word

    Public Enum WdSaveFormat
        wdFormatPDF = 17
    End Enum

    Public Interface Application
        Property Visible As Boolean
        ReadOnly Property Documents As Documents
        Sub Quit()
    End Interface

    Public Class ApplicationClass
        Implements Application

        Public Property Visible As Boolean Implements Application.Visible
        Public ReadOnly Property Documents As New Documents() Implements Application.Documents

        Public Sub Quit() Implements Application.Quit
        End Sub
    End Class

    Public Class Documents
        Public Function Open(FileName As Object, Optional [ReadOnly] As Object = Nothing, Optional Visible As Object = Nothing) As Document
            Dim yol = CStr(FileName)
            If Not File.Exists(yol) Then Throw New FileNotFoundException("Belge bulunamadı.", yol)
            Return New Document(yol)
        End Function
    End Class

    Public Class Document
        Private ReadOnly _yol As String

        Public Sub New(yol As String)
            _yol = yol
        End Sub

        Public Sub SaveAs2(FileName As Object, Optional FileFormat As Object = Nothing)
            If FileFormat Is Nothing OrElse CType(FileFormat, WdSaveFormat) <> WdSaveFormat.wdFormatPDF Then
                Throw New NotSupportedException("Yalnızca PDF olarak kaydetme desteklenir.")
            End If
            Dim hedef = Path.GetFullPath(CStr(FileName))
            ' Each conversion gets its own output and LibreOffice profile folder, so two
            ' conversions at the same time never share a lock.
            Dim calisma = Path.Combine(Path.GetTempPath(), "ralvelin_pdf_" & Guid.NewGuid().ToString("N"))
            Dim profil = Path.Combine(calisma, "profil")
            Directory.CreateDirectory(profil)
            Try
                Dim bilgi As New ProcessStartInfo("soffice") With {
                    .UseShellExecute = False,
                    .RedirectStandardOutput = True,
                    .RedirectStandardError = True
                }
                ' LibreOffice reads file names in the locale's charset; a locale the machine lacks
                ' (LANG=tr_TR.UTF-8 without the Turkish locale) leaves it unable to open "Yılmaz_...".
                bilgi.EnvironmentVariables("LC_ALL") = "C.UTF-8"
                bilgi.Arguments = $"-env:UserInstallation={New Uri(profil).AbsoluteUri} --headless --norestore --convert-to pdf --outdir ""{calisma}"" ""{Path.GetFullPath(_yol)}"""
                Using islem = Process.Start(bilgi)
                    islem.StandardOutput.ReadToEnd()
                    islem.StandardError.ReadToEnd()
                    If Not islem.WaitForExit(180000) Then
                        islem.Kill()
                        Throw New TimeoutException("PDF dönüştürme zaman aşımına uğradı.")
                    End If
                End Using
                Dim uretilen = Path.Combine(calisma, Path.GetFileNameWithoutExtension(_yol) & ".pdf")
                If Not File.Exists(uretilen) Then Throw New IOException("LibreOffice PDF üretemedi: " & _yol)
                If File.Exists(hedef) Then File.Delete(hedef)
                File.Move(uretilen, hedef)
            Finally
                Try : Directory.Delete(calisma, True) : Catch : End Try
            End Try
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
        End Sub
    End Class

End Namespace
