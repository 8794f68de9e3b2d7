' Test helpers: the tests share one database beside the test assembly and drive forms on one
' thread, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestOrtami
    ''' <summary>Runs the action and answers every message box it shows with OK; returns their texts.</summary>
    Public Function MesajlariYakala(islem As Action) As List(Of String)
        Dim mesajlar As New List(Of String)
        Using zamanlayici As New Timer With {.Interval = 50}
            AddHandler zamanlayici.Tick, Sub()
                                             For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                 If f.GetType().Name = "MessageBoxForm" Then
                                                     Dim metin = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                     mesajlar.Add(f.Text & vbLf & CStr(metin?.GetValue(f)))
                                                     f.DialogResult = DialogResult.OK
                                                     f.Close()
                                                 End If
                                             Next
                                         End Sub
            zamanlayici.Start()
            islem()
        End Using
        Return mesajlar
    End Function
End Module
