' Test helpers: the tests share one database beside the test assembly and drive forms on one
' thread, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestOrtami
    Private _veritabaniHazir As Boolean
    Private _sayac As Integer

    ''' <summary>
    ''' Runs the action and answers every message box it shows with <paramref name="yanit"/>; returns
    ''' their texts. Any other dialog it opens is handed once to <paramref name="diyalog"/>.
    ''' </summary>
    Public Function MesajlariYakala(islem As Action, Optional diyalog As Action(Of Form) = Nothing, Optional yanit As DialogResult = DialogResult.OK) As List(Of String)
        Dim mesajlar As New List(Of String)
        Dim gorulen As New HashSet(Of Form)
        Using zamanlayici As New Timer With {.Interval = 50}
            AddHandler zamanlayici.Tick, Sub()
                                             For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                 If f.GetType().Name = "MessageBoxForm" Then
                                                     Dim metin = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                     mesajlar.Add(f.Text & vbLf & CStr(metin?.GetValue(f)))
                                                     f.DialogResult = yanit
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
End Module
