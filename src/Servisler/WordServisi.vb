' Builds the rental and framework contract documents for one contract record. Both builders load
' the record's row and derive a per-contract folder from the firm name, plate and contract number.
' Before creating anything, they return the first file they find: an approved archive PDF, then a
' local PDF, then a local .docx. Only when none of these exists do they copy a template found by
' SablonDosyasiBul and fill it, or build a default document, then try a PDF export through Word
' automation. HerIkiSozlesmeyiOlustur runs the rental builder before the framework builder.
Imports System.IO
Imports Microsoft.Office.Interop.Word

Namespace Servisler
Partial Public Class WordServisi

    ' ===================================================================
    '           ORTAK YARDIMCI METODLAR
    ' ===================================================================

    ' ===================================================================
    '           TEMİZLEME FONKSİYONLARI (Klasor Ismi için)
    ' ===================================================================
    Private Shared Function TemizAd(ByVal metin As String) As String
        ' Kullandığın geniş kapsamlı temizlik fonksiyonu
        Dim temiz = metin.Replace("/", "_").Replace("\", "_").Replace(":", "_").
                          Replace("*", "_").Replace("?", "_").Replace("""", "_").
                          Replace("<", "_").Replace(">", "_").Replace("|", "_").Trim()

        ' Çift alt tireleri tek yap (Örn: ARAC___OSMAN -> ARAC_OSMAN)
        While temiz.Contains("__")
            ' The loop is needed because one Replace pass can leave doubles behind. For example,
            ' "A/:?*B" becomes "A____B" after the substitutions, then "A__B" after one pass, and
            ' "A_B" after the next.
            temiz = temiz.Replace("__", "_")
        End While

        ' Klasor adi cok uzamasin (Max 40 karakter)
        If temiz.Length > 40 Then
            ' The name is cut to 40 characters, then trailing underscores are dropped so it never
            ' ends in the separator. If character 40 is "_", the result has 39 characters. Inner
            ' spaces are kept; only the outer whitespace was trimmed earlier.
            temiz = temiz.Substring(0, 40).TrimEnd("_"c)
        End If

        ' Only the listed characters are replaced, and spaces inside the name stay as they are.
        Return temiz
    End Function

    ' ===================================================================
    '           DÜZELTİLMİŞ GÜVENLİ YOL YÖNETİCİSİ
    ' ===================================================================
    Public Shared Function SozlesmeKokKlasoruGetir() As String
        ' Seçenek 1: Çalıştığın EXE'nin yanındaki klasör
        Try
            ' The folder next to the executable is tried first. If creating it throws (for
            ' example, on a write-protected install folder), control falls to the Catch chain.
            Dim localPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sozlesmeler")
            If Not Directory.Exists(localPath) Then Directory.CreateDirectory(localPath)
            Return localPath
        Catch
            ' Local çalışmazsa D:\ dene
            Try
                ' D:\ is tried only when that drive root exists. Any error here is swallowed and
                ' the documents folder is tried next.
                If Directory.Exists("D:\") Then
                    Dim dPath = "D:\Sozlesmeler"
                    If Not Directory.Exists(dPath) Then Directory.CreateDirectory(dPath)
                    Return dPath
                End If
            Catch : End Try

            ' Son Çare: Belgelerim
            Try
                Dim docPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "LanrinorDijital", "Sozlesmeler")
                If Not Directory.Exists(docPath) Then Directory.CreateDirectory(docPath)
                Return docPath
            Catch
                ' The temp path is returned without being created, so callers must create it.
                ' KlasorYoluGetir and both builders do call CreateDirectory.
                Return Path.Combine(Path.GetTempPath(), "LanrinorSozlesmeler")
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Expects the row to carry the FirmaAdi, Plaka, SozlesmeNo and Id columns, and returns one
    ''' folder per contract.
    ''' </summary>
    Private Shared Function KlasorYoluGetir(ByVal row As DataRow) As String
        Dim temizFirma = TemizAd(row("FirmaAdi").ToString())
        ' All spaces are removed from the plate, not just the outer ones: "34 ABC 123" becomes
        ' "34ABC123".
        Dim temizPlaka = row("Plaka").ToString().Replace(" ", "").Trim()

        Dim sKod As String
        ' A non-empty contract number is used with its path separators turned into hyphens, so
        ' "K/15" becomes "K-15". Otherwise "ID" plus the row Id is used, for example "ID7", or
        ' "IDX" when Id is null.
        If Not IsDBNull(row("SozlesmeNo")) AndAlso Not String.IsNullOrWhiteSpace(row("SozlesmeNo").ToString()) Then
            sKod = row("SozlesmeNo").ToString().Replace("/", "-").Replace("\", "-").Replace(":", "-").Trim()
        Else
            sKod = "ID" & If(IsDBNull(row("Id")), "X", row("Id").ToString())
        End If

        ' For example, "FIRMA_34ABC123_K-15".
        Dim klasorAdi = $"{temizFirma}_{temizPlaka}_{sKod}"

        ' Eski D klasoru varsa onu kullan
        Try
            ' An existing folder under D:\Sozlesmeler wins even when the current root lies
            ' elsewhere, so documents created there earlier keep being found.
            Dim dPath = Path.Combine("D:\Sozlesmeler", klasorAdi)
            If Directory.Exists(dPath) Then Return dPath
        Catch : End Try

        ' Yoksa yeni kokten olustur
        Dim klasorPath = Path.Combine(SozlesmeKokKlasoruGetir(), klasorAdi)
        ' Creation errors are swallowed here. Both builders call CreateDirectory again, so a
        ' failure surfaces there instead.
        Try
            If Not Directory.Exists(klasorPath) Then Directory.CreateDirectory(klasorPath)
        Catch : End Try

        Return klasorPath
    End Function

    ''' <summary>
    ''' Search order is: the exact name, then the pattern, in the Sablonlar folder; then in the base
    ''' directory; then on the desktop.
    ''' </summary>
    Private Shared Function SablonDosyasiBul(ByVal arananDesen As String, ByVal varsayilanDosyaAdi As String) As String
        ' Önce uygulamanın çalıştığı ana dizindeki "Sablonlar" klasörüne bak
        Dim baseDir = AppDomain.CurrentDomain.BaseDirectory
        Dim sablonDir = Path.Combine(baseDir, "Sablonlar")

        If Directory.Exists(sablonDir) Then
            ' Varsayılan tam isimle ara
            Dim varsayilanPath = Path.Combine(sablonDir, varsayilanDosyaAdi)
            If File.Exists(varsayilanPath) Then Return varsayilanPath

            ' Desenle ara (Örn: *Kİ?RA*.docx)
            Dim files = Directory.GetFiles(sablonDir, arananDesen)
            If files.Length > 0 Then Return files(0)
        End If

        ' Sablonlar klasörü bulunamazsa (Eski sistem yedek arama)
        Dim yedekPath = Path.Combine(baseDir, varsayilanDosyaAdi)
        If File.Exists(yedekPath) Then Return yedekPath

        If Directory.Exists(baseDir) Then
            Dim files = Directory.GetFiles(baseDir, arananDesen)
            If files.Length > 0 Then Return files(0)
        End If

        Dim desktop = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Dim masaustuPath = Path.Combine(desktop, varsayilanDosyaAdi)
        If File.Exists(masaustuPath) Then Return masaustuPath

        If Directory.Exists(desktop) Then
            Dim files = Directory.GetFiles(desktop, arananDesen)
            If files.Length > 0 Then Return files(0)
        End If

        ' When nothing is found, this returns a path that does not exist. Callers check
        ' File.Exists and then use the default document instead.
        Return If(Directory.Exists(sablonDir), Path.Combine(sablonDir, varsayilanDosyaAdi), yedekPath)
    End Function

    ''' <summary>
    ''' Each call starts its own hidden Word instance and opens the file read-only. It saves a PDF
    ''' with the same base name beside the .docx and returns the PDF path. On any failure it returns
    ''' the .docx path instead.
    ''' </summary>
    Private Shared Function DocxToPdfDonustur(ByVal docxYolu As String) As String
        Dim pdfYolu = Path.ChangeExtension(docxYolu, ".pdf")
        Dim word As Application = Nothing
        Dim doc As Document = Nothing

        Try
            word = New ApplicationClass() With {.Visible = False}

            doc = word.Documents.Open(docxYolu, ReadOnly:=True, Visible:=False)
            doc.SaveAs2(pdfYolu, FileFormat:=WdSaveFormat.wdFormatPDF)

            Return pdfYolu
        Catch
            Return docxYolu
        Finally
            ' Finally runs even after Return. It closes the document without saving and quits
            ' Word, releasing each COM reference. Each step has its own Try so one failed cleanup
            ' does not skip the rest.
            If doc IsNot Nothing Then
                Try : doc.Close(False) : Catch : End Try
                Try : Runtime.InteropServices.Marshal.ReleaseComObject(doc) : Catch : End Try
            End If
            If word IsNot Nothing Then
                Try : word.Quit() : Catch : End Try
                Try : Runtime.InteropServices.Marshal.ReleaseComObject(word) : Catch : End Try
            End If
        End Try
    End Function

    ' ===================================================================
    '           1. KİRA SÖZLEŞMESİ (PROTOKOL - EK-1)
    ' ===================================================================
    Public Shared Function KiraSozlesmesiOlustur(ByVal sozlesmeId As Integer, Optional ByVal dosyayiAc As Boolean = True) As String
        Dim row As DataRow = VeritabaniModulu.SozlesmeDetayGetir(sozlesmeId)
        ' A missing row stops the build before any folder or file is touched.
        If row Is Nothing Then Throw New Exception("Sözleşme detayları veritabanından alınamadı (ID: " & sozlesmeId & ")")

        Dim klasorYolu = KlasorYoluGetir(row)
        ' KlasorYoluGetir swallows creation errors, so the folder is created again here and any
        ' failure throws to the caller.
        If Not Directory.Exists(klasorYolu) Then Directory.CreateDirectory(klasorYolu)

        Dim temizFirma = TemizAd(row("FirmaAdi").ToString())
        Dim temizPlaka = row("Plaka").ToString().Replace(" ", "").Trim()
        ' For example, "FIRMA_34ABC123_KIRA_SOZLESMESI.docx". The PDF shares the same base name.
        Dim dosyaAdi = $"{temizFirma}_{temizPlaka}_KIRA_SOZLESMESI.docx"
        Dim tamYol = Path.Combine(klasorYolu, dosyaAdi)
        Dim pdfYolu = Path.ChangeExtension(tamYol, ".pdf")

        ' Rows without an EOnayDurumu column, or with a null value, get "", so only the value
        ' "Onaylandi" triggers the archive lookup.
        Dim eOnayDurum = If(row.Table.Columns.Contains("EOnayDurumu") AndAlso Not IsDBNull(row("EOnayDurumu")), row("EOnayDurumu").ToString(), "")
        If eOnayDurum = "Onaylandi" Then
            Dim arsivPdfYolu = VeritabaniModulu.SozlesmeArsivPdfGetir(sozlesmeId, "KIRA_SOZLESMESI")
            ' If the archive path is empty or the file is gone, the code falls through to the
            ' local files.
            If Not String.IsNullOrEmpty(arsivPdfYolu) AndAlso File.Exists(arsivPdfYolu) Then
                If dosyayiAc Then
                    Try : Process.Start(New ProcessStartInfo(arsivPdfYolu) With {.UseShellExecute = True}) : Catch : End Try
                End If
                Return arsivPdfYolu
            End If
        End If

        ' An existing PDF is returned without rebuilding, so later changes to the row are not
        ' reflected. The local files must be removed to force a new build.
        If File.Exists(pdfYolu) Then
            If dosyayiAc Then
                Try : Process.Start(New ProcessStartInfo(pdfYolu) With {.UseShellExecute = True}) : Catch : End Try
            End If
            Return pdfYolu
        End If

        If File.Exists(tamYol) Then
            If dosyayiAc Then
                Try : Process.Start(New ProcessStartInfo(tamYol) With {.UseShellExecute = True}) : Catch : End Try
            End If
            Return tamYol
        End If

        ' The pattern is used only when the exact template name is not found.
        Dim sablonDosyasi = SablonDosyasiBul("*K*RA*.docx", "KİRA SÖZLEŞMESİ.docx")

        If File.Exists(sablonDosyasi) Then
            ' The third argument is True, so an existing target file is overwritten.
            File.Copy(sablonDosyasi, tamYol, True)
            ' DOLDURULMUŞ VERSİYON FONKSİYONUNU ÇAĞIR
            KiraSozlesmesiDoldur(tamYol, row)
        Else
            VarsayilanSozlesmeOlustur(tamYol, row, "1. KİRA SÖZLEŞMESİ (EK-1 PROTOKOL)")
        End If

        ' The result is ignored; whether the PDF was made only shows on the next call, through the
        ' File.Exists check on pdfYolu.
        Try : DocxToPdfDonustur(tamYol) : Catch : End Try

        ' The .docx is opened first; the PDF is opened only if launching the .docx throws.
        If dosyayiAc Then
            Try
                Process.Start(New ProcessStartInfo(tamYol) With {.UseShellExecute = True})
            Catch
                If File.Exists(pdfYolu) Then
                    Try : Process.Start(New ProcessStartInfo(pdfYolu) With {.UseShellExecute = True}) : Catch : End Try
                End If
            End Try
        End If

        ' A fresh build returns the .docx path even when a PDF was produced. Later calls return
        ' the PDF path from the earlier branch.
        Return tamYol
    End Function

    ' ===================================================================
    '           2. ÇERÇEVE SÖZLEŞMESİ
    ' ===================================================================
    Public Shared Function CerceveSozlesmesiOlustur(ByVal sozlesmeId As Integer, Optional ByVal dosyayiAc As Boolean = True) As String
        Dim row As DataRow = VeritabaniModulu.SozlesmeDetayGetir(sozlesmeId)
        If row Is Nothing Then Throw New Exception("Sözleşme detayları veritabanından alınamadı (ID: " & sozlesmeId & ")")

        Dim klasorYolu = KlasorYoluGetir(row)
        If Not Directory.Exists(klasorYolu) Then Directory.CreateDirectory(klasorYolu)

        Dim temizFirma = TemizAd(row("FirmaAdi").ToString())
        Dim temizPlaka = row("Plaka").ToString().Replace(" ", "").Trim()
        Dim dosyaAdi = $"{temizFirma}_{temizPlaka}_CERCEVE_SOZLESMESI.docx"
        Dim tamYol = Path.Combine(klasorYolu, dosyaAdi)
        Dim pdfYolu = Path.ChangeExtension(tamYol, ".pdf")

        ' Same archive lookup as in the rental builder, but keyed by "CERCEVE_SOZLESMESI".
        Dim eOnayDurum = If(row.Table.Columns.Contains("EOnayDurumu") AndAlso Not IsDBNull(row("EOnayDurumu")), row("EOnayDurumu").ToString(), "")
        If eOnayDurum = "Onaylandi" Then
            Dim arsivPdfYolu = VeritabaniModulu.SozlesmeArsivPdfGetir(sozlesmeId, "CERCEVE_SOZLESMESI")
            If Not String.IsNullOrEmpty(arsivPdfYolu) AndAlso File.Exists(arsivPdfYolu) Then
                If dosyayiAc Then
                    Try : Process.Start(New ProcessStartInfo(arsivPdfYolu) With {.UseShellExecute = True}) : Catch : End Try
                End If
                Return arsivPdfYolu
            End If
        End If

        If File.Exists(pdfYolu) Then
            If dosyayiAc Then
                Try : Process.Start(New ProcessStartInfo(pdfYolu) With {.UseShellExecute = True}) : Catch : End Try
            End If
            Return pdfYolu
        End If

        ' The same preference order applies: archive PDF, then local PDF, then local .docx.
        If File.Exists(tamYol) Then
            If dosyayiAc Then
                Try : Process.Start(New ProcessStartInfo(tamYol) With {.UseShellExecute = True}) : Catch : End Try
            End If
            Return tamYol
        End If

        ' The framework template is matched by its "OPERASYONEL" part when the exact name is
        ' missing.
        Dim sablonDosyasi = SablonDosyasiBul("*OPERASYONEL*.docx", "OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ.docx")

        If File.Exists(sablonDosyasi) Then
            File.Copy(sablonDosyasi, tamYol, True)
            ' DOLDURULMUŞ VERSİYON FONKSİYONUNU ÇAĞIR
            CerceveSozlesmesiDoldur(tamYol, row)
        Else
            VarsayilanSozlesmeOlustur(tamYol, row, "2. OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ")
        End If

        ' As in the rental builder, a failed conversion leaves only the .docx.
        Try : DocxToPdfDonustur(tamYol) : Catch : End Try

        If dosyayiAc Then
            Try
                Process.Start(New ProcessStartInfo(tamYol) With {.UseShellExecute = True})
            Catch
                If File.Exists(pdfYolu) Then
                    Try : Process.Start(New ProcessStartInfo(pdfYolu) With {.UseShellExecute = True}) : Catch : End Try
                End If
            End Try
        End If

        ' A fresh build again returns the .docx path.
        Return tamYol
    End Function


    ''' <summary>
    ''' The rental document is built and opened first. If it throws, the framework document is not
    ''' built and no list is returned.
    ''' </summary>
    Public Shared Function HerIkiSozlesmeyiOlustur(ByVal sozlesmeId As Integer) As List(Of String)
        Dim liste As New List(Of String)
        liste.Add(KiraSozlesmesiOlustur(sozlesmeId, True))
        liste.Add(CerceveSozlesmesiOlustur(sozlesmeId, True))
        Return liste
    End Function

    Public Shared Function SozlesmeOlusturVeAc(ByVal sozlesmeId As Integer) As String
        ' Both documents are still built and opened, but only the rental document's path (element
        ' 0) is returned.
        Return HerIkiSozlesmeyiOlustur(sozlesmeId)(0)
    End Function


End Class
End Namespace
