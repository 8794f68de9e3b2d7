' Test helpers: the tests share one database beside the test assembly and drive forms on one
' thread, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestOrtami
    Private _veritabaniHazir As Boolean
    Private _sayac As Integer

    ''' <summary>
    ''' Runs the action and answers its message boxes with <paramref name="yanit"/> (the second and
    ''' later ones with <paramref name="sonrakiYanit"/> when given); returns
    ''' their texts. Any other dialog it opens is handed once to <paramref name="diyalog"/>.
    ''' </summary>
    Public Function MesajlariYakala(islem As Action, Optional diyalog As Action(Of Form) = Nothing, Optional yanit As DialogResult = DialogResult.OK, Optional sonrakiYanit As DialogResult? = Nothing) As List(Of String)
        Dim mesajlar As New List(Of String)
        Dim gorulen As New HashSet(Of Form)
        Using zamanlayici As New Timer With {.Interval = 50}
            AddHandler zamanlayici.Tick, Sub()
                                             For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                 If f.GetType().Name = "MessageBoxForm" Then
                                                     Dim metin = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                     mesajlar.Add(f.Text & vbLf & CStr(metin?.GetValue(f)))
                                                     f.DialogResult = If(mesajlar.Count > 1, If(sonrakiYanit, yanit), yanit)
                                                     f.Close()
                                                 ElseIf f.Modal AndAlso diyalog IsNot Nothing AndAlso gorulen.Add(f) Then
                                                     diyalog(f)
                                                 End If
                                             Next
                                         End Sub
            zamanlayici.Start()
            islem()
        End Using
        Return mesajlar
    End Function

    ''' <summary>A new database beside the test assembly, as the program makes it on its first start.</summary>
    Public Sub YeniVeritabani()
        IO.File.Delete(VeritabaniModulu.VeritabaniYolunuBul())
        VeritabaniModulu.VeritabaniniHazirla()
        _veritabaniHazir = True
    End Sub

    ''' <summary>Saves a customer, a vehicle and a contract between them; returns the contract's id.</summary>
    Public Function OrnekSozlesme(Optional firma As String = "Deneme Lojistik A.Ş.", Optional baslangic As Date? = Nothing) As Integer
        If Not _veritabaniHazir Then YeniVeritabani()
        _sayac += 1
        Dim plaka = $"34 TST {_sayac:000}{DateTime.Now:ssfff}"
        VeritabaniModulu.MusteriKaydet(firma, "Kadıköy", "1234567890", "Ayşe Yılmaz", "05321234567", "ayse@ornek.example", "İstanbul")
        VeritabaniModulu.AracKaydet(plaka, "Ford", "Transit", 2023, 45000, True, Date.Today.AddDays(30), False, False, "Dizel", True)
        Dim musteriId = VeritabaniModulu.MusteriListele().AsEnumerable().Where(Function(r) r("FirmaAdi").ToString() = firma).Max(Function(r) CInt(r("Id")))
        Dim aracId = VeritabaniModulu.AracListele().AsEnumerable().First(Function(r) r("Plaka").ToString() = plaka)("Id")
        Dim bas = If(baslangic, Date.Today)
        Return VeritabaniModulu.SozlesmeKaydet(musteriId, CInt(aracId), "Aylık", 12, 45000, 3000, 35000D, bas, bas.AddMonths(12), 420000D, 13.6D, "2026-" & _sayac, "WF0XXX", "", "3/4 Depo")
    End Function

    Public Function SozlesmeSatiri(id As Integer) As DataRow
        Return VeritabaniModulu.SozlesmeListele().AsEnumerable().First(Function(r) CInt(r("Id")) = id)
    End Function

    ''' <summary>Raises the grid's CellClick for a row, as a mouse click on it does.</summary>
    Public Sub HucreyeTikla(dgv As DataGridView, satir As DataGridViewRow)
        satir.Selected = True
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {New DataGridViewCellEventArgs(1, satir.Index)})
    End Sub

    ''' <summary>Clicks a button that drops down a menu, and returns the menu's item with the text.</summary>
    Public Function MenuOgesi(dugme As Button, metin As String) As ToolStripItem
        dugme.PerformClick()
        ' Mono keeps every tool strip it made in ToolStripManager; the one just shown is open.
        Dim seritler = DirectCast(GetType(ToolStripManager).GetField("toolstrips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), List(Of WeakReference))
        Dim menu = seritler.Select(Function(w) TryCast(w.Target, ContextMenuStrip)).Last(Function(m) m IsNot Nothing AndAlso m.Visible)
        menu.Close()
        Return menu.Items.Cast(Of ToolStripItem)().First(Function(o) o.Text.Contains(metin))
    End Function

    ''' <summary>Activates a contract with a wet signature from the contract list, as a user does.</summary>
    Public Function IslakImzaIleAktiflestir(id As Integer) As List(Of String)
        Using f As New SozlesmeListeForm()
            f.Show()
            f.btnTabTumu.PerformClick()
            f.dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Id").Value) = id).Selected = True
            Dim menu = f.dgv.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(m) m.Text.Contains("E-İmza Onayı"))
            Return MesajlariYakala(Sub() menu.PerformClick(), Sub(d) DirectCast(d, ImzaYontemiSecimForm).btnManuelImza.PerformClick())
        End Using
    End Function
End Module

''' <summary>
''' Dış servislerin yerine geçen DisServisler programını (stubs/DisServisler) test klasöründen
''' başlatır ve koleksiyonun testleri bitince durdurur. Kayıtları Veri klasörüne yazar.
''' </summary>
Public Class DisServislerProgrami
    Implements IDisposable
    Public Shared ReadOnly Veri As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Veri")
    Private ReadOnly _surec As Process

    Public Sub New()
        If IO.Directory.Exists(Veri) Then IO.Directory.Delete(Veri, True)
        _surec = Process.Start(New ProcessStartInfo("mono", "DisServisler.exe") With {.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False})
        For i = 1 To 100
            Try
                Using New Net.Sockets.TcpClient("127.0.0.1", 5080)
                End Using
                Using New Net.Sockets.TcpClient("127.0.0.1", 2525)
                End Using
                Return
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _surec.Kill()
        _surec.WaitForExit()
    End Sub
End Class

<CollectionDefinition("DisServisler")>
Public Class DisServislerKoleksiyonu
    Implements ICollectionFixture(Of DisServislerProgrami)
End Class

Public Module DisServisKayitlari
    ''' <summary>Koşul sağlanana dek, en çok 20 saniye, pencere mesajlarını işler.</summary>
    Public Sub Bekle(kosul As Func(Of Boolean))
        Dim sure = Stopwatch.StartNew()
        Do Until kosul() OrElse sure.Elapsed.TotalSeconds > 20
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Ayarlar satırına firma telefonunu ve DisServisler'deki Netgsm ve KABİS hesaplarını yazar;
    ''' değiştirilmek istenen alan parametreyle verilir.
    ''' </summary>
    Public Sub HesaplariKaydet(Optional netgsmSifre As String = "DEMO_SIFRE", Optional kabisKullanici As String = "kabis@ornekfirma.example",
                               Optional kabisSifre As String = "KABIS_DEMO", Optional kabisAdres As String = "http://127.0.0.1:5080/kabis")
        VeritabaniModulu.AyarlariKaydet("RalveLin", "0500 111 22 33", "info@ralvelin.example", "8501234567", netgsmSifre, "LANRINOR",
                                        kabisAktif:=True, kabisKullanici:=kabisKullanici, kabisSifre:=kabisSifre, kabisSirketKodu:="34001", kabisWsUrl:=kabisAdres)
    End Sub

    ''' <summary>DisServisler'in sms.log dosyasındaki SMS kayıtları, eskiden yeniye.</summary>
    Public Function SmsKayitlari() As List(Of String)
        Dim dosya = IO.Path.Combine(DisServislerProgrami.Veri, "sms.log")
        If Not IO.File.Exists(dosya) Then Return New List(Of String)
        Return IO.File.ReadAllText(dosya).Split({New String("-"c, 60)}, StringSplitOptions.None).Select(Function(k) k.Trim()).Where(Function(k) k <> "").ToList()
    End Function

    ''' <summary>DisServisler'in Giden klasöründeki e-postalar, eskiden yeniye; base64 bölümleri çözülmüş.</summary>
    Public Function GidenEpostalar() As List(Of String)
        Dim klasor = IO.Path.Combine(DisServislerProgrami.Veri, "Giden")
        If Not IO.Directory.Exists(klasor) Then Return New List(Of String)
        Return IO.Directory.GetFiles(klasor, "*.eml").OrderBy(Function(f) IO.File.GetLastWriteTime(f)).ThenBy(Function(f) f).
            Select(Function(f) Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(f), "(?m)^(?i:Content-Transfer-Encoding): base64\r\n(?:.+\r\n)*\r\n((?:[A-Za-z0-9+/=]+\r\n)+)",
                                                                     Function(m) m.Value.Replace(m.Groups(1).Value, Text.Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(1).Value))))).ToList()
    End Function
End Module
