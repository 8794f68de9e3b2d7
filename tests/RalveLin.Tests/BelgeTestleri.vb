Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports RalveLin.Servisler

''' <summary>
''' Builds contracts from a sample record and reads the written .docx files back with the Open XML
''' SDK. The two tests that rename the template folder or point the desktop at a temp folder undo
''' that in a Finally block, so later tests see the usual setup.
''' </summary>
Public Class BelgeTestleri

    ''' <summary>
    ''' Opens the file read-only and returns the body's InnerText, which joins every text node with
    ''' no separator, so the expected strings below run paragraph and cell texts together.
    ''' </summary>
    Private Shared Function Metin(docx As String) As String
        Using doc = WordprocessingDocument.Open(docx, False)
            Return doc.MainDocumentPart.Document.Body.InnerText
        End Using
    End Function

    ''' <summary>Writes an SMS e-approval as ElektronikOnayForm does, then signs the documents as it does.</summary>
    Private Shared Sub Onayla(id As Integer)
        ' The program's OleDb stand-in lives in RalveLin.exe beside System.Data's own, so it is reached late-bound.
        Dim komut As Object = Activator.CreateInstance(GetType(VeritabaniModulu).Assembly.GetType("System.Data.OleDb.OleDbCommand"),
            "UPDATE Sozlesmeler SET Durum = 'Aktif', EOnayDurumu = 'Onaylandi', EOnayKodu = ?, ECerceveOnayKodu = ?, EOnayTarihi = ?, EOnayTelefon = ?, EYetkiliOnayDurumu = 'Onaylandi', EYetkiliOnayKodu = ?, EYetkiliOnayTarihi = ?, EYetkiliOnayTelefon = ? WHERE Id = ?",
            VeritabaniModulu.BaglantiGetir())
        ' Every parameter is added under the same name "?", so they bind by position and this
        ' order must match the placeholders: tenant SMS code, tenant framework code, tenant time
        ' and phone, then the lessor's code, time and phone, and last the contract Id.
        For Each deger In New Object() {"111111", "222222", New Date(2026, 12, 15, 10, 30, 0), "05321234567", "333333", New Date(2026, 12, 15, 10, 20, 0), "05001112233", id}
            ' komut is typed Object, so Parameters, Connection and ExecuteNonQuery are looked up
            ' at run time and a misspelt member fails only when the test runs.
            komut.Parameters.AddWithValue("?", deger)
        Next
        komut.Connection.Open()
        komut.ExecuteNonQuery()
        komut.Connection.Close()
        ' Runs after the update so the signing step reads the approved codes, times and phones
        ' that appear in the signature tables; the approval test calls Onayla twice to check that
        ' the signatures are not added again.
        WordServisi.MevcutSozlesmelereImzaEkle(id)
    End Sub

    <Fact>
    Public Sub SozlesmelerSablondanSozlesmeninVerileriyleDoldurulurPdfYanindaYazilir()
        Dim id = OrnekSozlesme("Yılmaz Nakliyat Ltd.")
        ' The rent contract comes back first and the framework contract second, as the two
        ' StartsWith checks at the end require.
        Dim yollar = WordServisi.HerIkiSozlesmeyiOlustur(id)
        ' The plate is not passed to OrnekSozlesme, so it is read back from the stored contract.
        Dim plaka = VeritabaniModulu.SozlesmeDetayGetir(id)("Plaka").ToString()
        For Each yol In yollar
            Dim t = Metin(yol)
            ' No $ may remain, so every $name$ placeholder in both templates must have been
            ' filled.
            Assert.DoesNotContain("$", t)
            ' Figures use Turkish formats, e.g. 35.000,00 monthly × 12 months gives the 420.000,00
            ' total, and dates come out as dd.MM.yyyy.
            For Each beklenen In {"Kiralayan: RalveLin", "Kiracı: Yılmaz Nakliyat Ltd. - Kadıköy VD. : 1234567890", $"Araç: {plaka} - Ford Transit - Model Yılı: 2023",
                                  $"Muayene (Vize): {Date.Today.AddDays(30):dd.MM.yyyy}", "Teslim KM: 45.000 - KM Limiti: 3.000 KM - KM Aşım Bedeli: 13,6 TL - Yakıt: 3/4 Depo",
                                  $"Süre: 12 AY - Başlangıç: {Date.Today:dd.MM.yyyy} - Bitiş: {Date.Today.AddMonths(12):dd.MM.yyyy}", "Aylık Kira: 35.000,00 TL - Toplam Kira: 420.000,00 TL"}
                Assert.Contains(beklenen, t)
            Next
            ' ChangeExtension swaps .docx for .pdf, so this checks that a PDF was written under
            ' the same name in the same folder.
            Assert.True(File.Exists(Path.ChangeExtension(yol, ".pdf")), yol)
        Next
        Assert.StartsWith("KİRA SÖZLEŞMESİ (EK-1 PROTOKOL)", Metin(yollar(0)))
        Assert.StartsWith("OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ", Metin(yollar(1)))
    End Sub

    ''' <summary>
    ''' With the Sablonlar folder gone, contract writing must fall back to a built-in layout with
    ''' numbered uppercase headings, the tenant's tax office and number, and a two-decimal excess
    ''' rate (13,60, where the template gives 13,6).
    ''' </summary>
    <Fact>
    Public Sub SablonBulunamazsaSadeSozlesmeYazilir()
        Dim id = OrnekSozlesme()
        Dim sablonlar = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sablonlar")
        ' The folder is renamed rather than deleted so that Finally can move it back; other tests
        ' need the templates, so the restore has to run even when an assertion fails.
        Directory.Move(sablonlar, sablonlar & "_")
        Try
            Dim t = Metin(WordServisi.KiraSozlesmesiOlustur(id, False))
            Assert.StartsWith("1. KİRA SÖZLEŞMESİ (EK-1 PROTOKOL)KİRALAYAN: Deneme Lojistik A.Ş. - Vergi Dairesi: Kadıköy - Vergi No: 1234567890ADRES: İstanbul", t)
            Assert.Contains("TESLİM KM: 45.000 - KM LİMİTİ: 3.000 KM - AŞIM BEDELİ: 13,60 TL/KMAYLIK KİRA BEDELİ: 35.000,00 TL - TOPLAM BEDEL: 420.000,00 TL", t)
        Finally
            Directory.Move(sablonlar & "_", sablonlar)
        End Try
    End Sub

    ''' <summary>
    ''' The checks index the report's top-level tables by position, so adding or reordering tables
    ''' in the report shifts every index below.
    ''' </summary>
    <Fact>
    Public Sub TeslimTutanagiTablolariylaYazilir()
        Dim id = OrnekSozlesme()
        Dim yol = WordServisi.TeslimTutanagiOlustur(id, True)
        Using doc = WordprocessingDocument.Open(yol, False)
            Dim tablolar = doc.MainDocumentPart.Document.Body.Elements(Of Table)().Select(Function(t) t.InnerText).ToList()
            Assert.Equal(6, tablolar.Count)
            Assert.Contains("Firma / Müşteri: Deneme Lojistik A.Ş.", tablolar(0))
            Assert.Contains($"VİZE) BİTİŞ TARİHİ: {Date.Today.AddDays(30):dd.MM.yyyy}", tablolar(1))
            ' The delivery date is filled from the contract start, while the return date stays a
            ' blank form field.
            Assert.Contains($"{Date.Today:dd.MM.yyyy}..... / ..... / 202...", tablolar(2))
            Assert.Contains("45.000 KM.................. KM", tablolar(2))
            Assert.Contains("⛽ 3/4 Depo[  ] Dolu", tablolar(2))
            Assert.Contains("Kiralama Limiti: 3.000 KM", tablolar(2))
            Assert.Contains("12HGS Bakiyesi / Geçiş Borcu, Trafik Cezası ve Genel Borç Kontrolü[  X  ] Tam / Eksiksiz", tablolar(3))
        End Using
        ' Called with False, the same report comes back as the path of the PDF beside its .docx.
        Assert.Equal(Path.ChangeExtension(yol, ".pdf"), WordServisi.TeslimTutanagiOlustur(id, False))
    End Sub

    ''' <summary>
    ''' Approving twice must leave exactly one signature table, rewrite the rent PDF and store
    ''' archive copies byte-identical to the PDFs on disk.
    ''' </summary>
    <Fact>
    Public Sub OnaydanSonraImzalarIkiBelgeyeBirKezEklenirPdfYenilenirArsivlenir()
        Dim id = OrnekSozlesme()
        Dim yollar = WordServisi.HerIkiSozlesmeyiOlustur(id)
        Dim kiraPdf = Path.ChangeExtension(yollar(0), ".pdf")
        ' Taken before approval, because the later check needs the signing step to rewrite the PDF
        ' and not only the .docx.
        Dim ilkPdf = File.GetLastWriteTimeUtc(kiraPdf)
        Onayla(id)
        Onayla(id)
        Assert.True(File.GetLastWriteTimeUtc(kiraPdf) > ilkPdf)
        Using doc = WordprocessingDocument.Open(yollar(0), False)
            ' Descendants is used because the signature table is nested, and its parent must also
            ' hold the lessor line that the next assertion checks.
            Dim imza = doc.MainDocumentPart.Document.Body.Descendants(Of Table)().Where(Function(t) t.InnerText.StartsWith("KİRALAYAN YETKİLİ ONAYI")).ToList()
            Assert.Single(imza)
            Assert.StartsWith("KİRALAYAN: RalveLin", imza(0).Parent.InnerText)
            ' Each phone keeps its first four and last two digits. The rent contract shows the
            ' tenant's EOnayKodu, the framework contract below shows ECerceveOnayKodu, and both
            ' show the same lessor code.
            Assert.Equal("KİRALAYAN YETKİLİ ONAYITel: 0500 *** ** 33SMS Kod: 333333 | 15.12.2026 10:20Elektronik Olarak Onaylanmıştır." &
                         "KİRACI İMZA KAŞETel: 0532 *** ** 67SMS Kod: 111111 | 15.12.2026 10:30Elektronik Olarak Onaylanmıştır.", imza(0).InnerText)
        End Using
        Using doc = WordprocessingDocument.Open(yollar(1), False)
            ' SkipWhile drops everything before the first top-level element starting with the
            ' lessor label, so only the closing signature block is compared; the final empty
            ' string is the last child, which has no text.
            Dim satirlar = doc.MainDocumentPart.Document.Body.ChildElements.Select(Function(c) c.InnerText).SkipWhile(Function(s) Not s.StartsWith("KİRALAYAN")).ToList()
            Assert.Equal({"KİRALAYAN: RalveLin - NOTER GÜNCEL",
                          "[KİRAYA VEREN YETKİLİ E-ONAY: 0500 *** ** 33 | SMS Kod: 333333 | 15.12.2026 10:20 tarihinde elektronik olarak onaylanmıştır.]",
                          "NOTER GÜNCEL",
                          "KİRALAYAN YETKİLİ ONAYITel: 0500 *** ** 33SMS Kod: 333333 | 15.12.2026 10:20Elektronik Olarak Onaylanmıştır.KİRACI İMZA KAŞETel: 0532 *** ** 67SMS Kod: 222222 | 15.12.2026 10:30Elektronik Olarak Onaylanmıştır.",
                          "KİRACI: Deneme Lojistik A.Ş.",
                          "[KİRACI İMZA KAŞE: 0532 *** ** 67 | SMS Kod: 222222 | 15.12.2026 10:30 tarihinde elektronik olarak onaylanmıştır.]", ""}, satirlar)
            Assert.Equal("[E-İMZA][✓ Kiralayan E-İmza: 0500 *** ** 33 | Kod: 333333]          [✓ Kiracı E-İmza: 0532 *** ** 67 | Kod: 222222]",
                         doc.MainDocumentPart.FooterParts.Single().Footer.InnerText)
        End Using
        For Each yol In yollar
            ' yol comes straight out of yollar, so reference equality with yollar(0) selects the
            ' rent archive key, and any other path selects the framework key.
            Dim arsiv = VeritabaniModulu.SozlesmeArsivPdfGetir(id, If(yol Is yollar(0), "KIRA_SOZLESMESI", "CERCEVE_SOZLESMESI"))
            Assert.Equal(File.ReadAllBytes(Path.ChangeExtension(yol, ".pdf")), File.ReadAllBytes(arsiv))
        Next
    End Sub

    ''' <summary>
    ''' Only errors on elements that lie in the handover report or inside a signature table, and of
    ''' the listed types, are kept, so schema faults in the templates themselves do not fail the
    ''' test.
    ''' </summary>
    <Fact>
    Public Sub TeslimTutanagiVeImzaTablolariSemaSirasindaYazilir()
        Dim id = OrnekSozlesme()
        Dim yollar = WordServisi.HerIkiSozlesmeyiOlustur(id)
        Onayla(id)
        ' yollar now holds the rent, framework and handover paths in that order; the yazilan
        ' filter relies on index 2 being the handover report.
        yollar.Add(WordServisi.TeslimTutanagiOlustur(id, False))
        ' The program writes the whole handover document, and the signature tables in the contracts.
        Dim yazilan = Function(yol As String, e As DocumentFormat.OpenXml.OpenXmlElement) yol = yollar(2) OrElse
                          e.Ancestors(Of Table)().Any(Function(t) t.InnerText.StartsWith("KİRALAYAN YETKİLİ ONAYI"))
        Dim dogrulayici As New DocumentFormat.OpenXml.Validation.OpenXmlValidator()
        Dim hatalar As New List(Of String)
        For Each yol In yollar
            Using doc = WordprocessingDocument.Open(yol, False)
                ' Each error keeps its file name, XPath and description, so a failure shows which
                ' element breaks the schema order.
                hatalar.AddRange(dogrulayici.Validate(doc).Where(Function(h) yazilan(yol, h.Node) AndAlso
                    {GetType(Body), GetType(ParagraphProperties), GetType(RunProperties), GetType(TableBorders), GetType(TableCellMargin)}.Contains(h.Node.GetType())).
                    Select(Function(h) $"{Path.GetFileName(yol)} {h.Path.XPath}: {h.Description}"))
            End Using
        Next
        Assert.Empty(hatalar)
    End Sub

    ''' <summary>
    ''' tikla selects the test contract's row, clicks the first context menu item whose text
    ''' contains baslik, answers Yes to every prompt and returns the last message; the checks expect
    ''' that message to end with the opened file's path.
    ''' </summary>
    <Fact>
    Public Sub ListedenBelgelerAcilirYazdirilirOnayliSozlesmeArsivdenAcilir()
        Dim id = OrnekSozlesme()
        Using f As New SozlesmeListeForm()
            f.Show()
            Dim tikla = Function(baslik As String)
                            f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = id).Selected = True
                            Dim menu = f.dgv.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(m) m.Text.Contains(baslik))
                            Return MesajlariYakala(Sub() menu.PerformClick(), yanit:=DialogResult.Yes).Last()
                        End Function
            Assert.EndsWith("_KIRA_SOZLESMESI.pdf", tikla("1. Kira Sözleşmesini Aç"))
            Assert.EndsWith("_CERCEVE_SOZLESMESI.pdf", tikla("2. Operasyonel Çerçeve"))
            ' Mono refuses to open or print a document file: the list says so and names the document.
            Assert.Matches("^Belge Açılamadı\n.*açılamadı: \S.*\s+Belge:\s+\S.*_KIRA_SOZLESMESI\.pdf$", tikla("Her İki Sözleşmeyi"))
            ' The last line of the message is the report's path, and a PDF must exist beside it.
            Dim tutanak = tikla("Teslim ve Kontrol Tutanağını Aç").Split(ChrW(10)).Last()
            Assert.True(File.Exists(Path.ChangeExtension(tutanak, ".pdf")), tutanak)
            Assert.StartsWith("Yazdırma Hatası", tikla("Sözleşmeleri Yazdır"))

            ' After approval and a list refresh, opening either contract must lead to its archived
            ' PDF.
            Onayla(id)
            MesajlariYakala(Sub() f.btnYenile.PerformClick())
            Dim arsiv = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "KIRA_SOZLESMESI")
            Assert.EndsWith(vbLf & arsiv, tikla("1. Kira Sözleşmesini Aç"))
            Assert.EndsWith(vbLf & VeritabaniModulu.SozlesmeArsivPdfGetir(id, "CERCEVE_SOZLESMESI"), tikla("2. Operasyonel Çerçeve"))
        End Using
    End Sub

    ''' <summary>
    ''' The extra footer table is saved when the writable document is disposed; FooterTemizleVeOnar
    ''' must then remove it and leave only the [E-İMZA] text.
    ''' </summary>
    <Fact>
    Public Sub FooterTemizleVeOnarAltbilgiTablolariniSiler()
        Dim yol = WordServisi.CerceveSozlesmesiOlustur(OrnekSozlesme(), False)
        Using doc = WordprocessingDocument.Open(yol, True)
            doc.MainDocumentPart.FooterParts.Single().Footer.AppendChild(New Table(New TableRow(New TableCell(New Paragraph(New Run(New Text("eski imza")))))))
        End Using
        WordServisi.FooterTemizleVeOnar(yol)
        Using doc = WordprocessingDocument.Open(yol, False)
            Assert.Equal("[E-İMZA]", doc.MainDocumentPart.FooterParts.Single().Footer.InnerText)
        End Using
    End Sub

    ''' <summary>
    ''' XDG_DESKTOP_DIR points to a temp folder that serves as the desktop. Cleanup must delete only
    ''' the .bak files named after templates, rewrite the rent document from its template and leave
    ''' the framework document unchanged.
    ''' </summary>
    <Fact>
    Public Sub BaslangictaSablonYedekleriSilinirBaskaBakKalirMasaustundekiEskiSablonYenilenir()
        Dim masaustu = Path.Combine(Path.GetTempPath(), "ralvelin_masaustu")
        Directory.CreateDirectory(masaustu)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", masaustu)
        ' Writes a minimal one-paragraph .docx so that each desktop file has known text to compare
        ' afterwards.
        Dim belge = Sub(yol As String, metin As String)
                        Using doc = WordprocessingDocument.Create(yol, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                            doc.AddMainDocumentPart().Document = New Document(New Body(New Paragraph(New Run(New Text(metin)))))
                        End Using
                    End Sub
        Try
            Dim yedekler = {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sablonlar", "KİRA SÖZLEŞMESİ.docx.bak"), Path.Combine(masaustu, "OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ.docx.bak")}
            ' Kullanıcının başka bir programdan kalan yedeği.
            Dim baskaYedek = Path.Combine(masaustu, "eski.bak")
            For Each yedek In yedekler.Append(baskaYedek)
                ' Empty files are enough, because only their existence is checked.
                File.WriteAllText(yedek, "")
            Next
            Dim kira = Path.Combine(masaustu, "KİRA SÖZLEŞMESİ.docx"), cerceve = Path.Combine(masaustu, "OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ.docx")
            belge(kira, "KİRALAYAN: AHMET KAYA")
            belge(cerceve, "KİRALAYAN: Yıldız Filo")
            WordServisi.EskiSablonlariTemizleVeGuncelle()
            Assert.DoesNotContain(yedekler, AddressOf File.Exists)
            Assert.True(File.Exists(baskaYedek))
            ' The rewritten file starts with the template heading and an unfilled $sozlesmeno$, so
            ' the blank template is copied rather than a filled contract.
            Assert.StartsWith("KİRA SÖZLEŞMESİ (EK-1 PROTOKOL)Sözleşme No: $sozlesmeno$", Metin(kira))
            Assert.Equal("KİRALAYAN: Yıldız Filo", Metin(cerceve))
        Finally
            ' Clearing the variable and deleting the folder runs even when an assertion fails, so
            ' later tests get the normal desktop.
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
            Directory.Delete(masaustu, True)
        End Try
    End Sub

End Class
