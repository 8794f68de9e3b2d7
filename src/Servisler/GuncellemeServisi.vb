Imports System.Net
Imports System.IO

Namespace Servisler
''' <summary>
''' Decides whether a newer release exists by comparing this assembly's version with plain text
''' fetched from the configured version URL, and opens GuncellemeForm with the setup URL when one
''' does. Three entry points share that logic: a blocking startup check, a background check on its
''' own thread, and a manual check that reports every outcome.
''' </summary>
Public Class GuncellemeServisi
    ' Sunucu üzerindeki versiyon kontrol metni
    Public Shared ReadOnly SURUM_URL As String = ConfigurationManager.AppSettings("SurumUrl")
    Public Shared ReadOnly SETUP_URL As String = ConfigurationManager.AppSettings("SetupUrl")

    Public Shared Function MevcutVersiyon() As String
        Dim v = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Return $"{v.Major}.{v.Minor}.{v.Build}"
    End Function

    Public Shared Function SunucuVersiyonuGetir() As String
        Try
            ' TLS 1.2 zorunluluğu olan modern HTTPS ağları için
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
            ' The ticks query string, together with the no-cache policy, keeps a cached copy of
            ' the version text from being returned.
            Dim req = DirectCast(WebRequest.Create(SURUM_URL & "?t=" & DateTime.Now.Ticks.ToString()), HttpWebRequest)
            req.CachePolicy = New Cache.HttpRequestCachePolicy(Cache.HttpRequestCacheLevel.NoCacheNoStore)
            ' A 4 second limit keeps startup short when the server is unreachable.
            req.Timeout = 4000
            Using resp = DirectCast(req.GetResponse(), HttpWebResponse)
                Using sr = New StreamReader(resp.GetResponseStream())
                    Dim veri = sr.ReadToEnd().Trim()
                    If Not String.IsNullOrWhiteSpace(veri) Then
                        Return veri
                    End If
                End Using
            End Using
        Catch
            ' Internet yok veya sunucu down ise
        End Try
        ' Callers read Nothing as unknown; an empty response body also ends here.
        Return Nothing
    End Function

    Public Shared Function DahaYeniMi(mevcutStr As String, sunucuStr As String) As Boolean
        Try
            Dim m As New Version(mevcutStr)
            Dim s As New Version(sunucuStr)
            Return s > m
        Catch
            ' Unparsable text on either side means no update.
            Return False
        End Try
    End Function

    ''' <summary>Program başlarken çalıştırılır. Yeni sürüm varsa uyarır.</summary>
    Public Shared Function BaslangictaGuncellemeKontrolEt() As Boolean
        Try
            Dim sunucu = SunucuVersiyonuGetir()
            If String.IsNullOrWhiteSpace(sunucu) Then Return False

            If DahaYeniMi(MevcutVersiyon(), sunucu) Then
                Using frm As New GuncellemeForm(sunucu, SETUP_URL)
                    frm.ShowDialog()
                End Using
                ' True tells Main to exit instead of showing the login.
                Return True
            End If
        Catch
        End Try
        Return False
    End Function

    ''' <summary>Arka planda otomatik kontrol (isteğe bağlı çağır). Yeni sürüm varsa form açar.</summary>
    Public Shared Sub SessizKontrolEt(Optional ustForm As Form = Nothing)
        ' Runs the network call off the caller's thread; as a background thread, it does not keep
        ' the process alive on exit.
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Dim sunucu = SunucuVersiyonuGetir()
                                              If String.IsNullOrWhiteSpace(sunucu) Then Return
                                              If Not DahaYeniMi(MevcutVersiyon(), sunucu) Then Return
                                              ' With a parent form that needs Invoke, the dialog
                                              ' is marshalled to that form's UI thread; otherwise
                                              ' it is shown on this worker thread.
                                              If ustForm IsNot Nothing AndAlso ustForm.InvokeRequired Then
                                                  ustForm.Invoke(Sub()
                                                                     Using frm As New GuncellemeForm(sunucu, SETUP_URL)
                                                                         frm.ShowDialog(ustForm)
                                                                     End Using
                                                                 End Sub)
                                              Else
                                                  Using frm As New GuncellemeForm(sunucu, SETUP_URL)
                                                      frm.ShowDialog(ustForm)
                                                  End Using
                                              End If
                                          Catch
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Manuel "Güncelleme Kontrol Et" butonu için — kullanıcı anında geri dönüş ister.</summary>
    Public Shared Sub ManuelKontrolEt(Optional ustForm As Form = Nothing)
        Try
            Dim sunucu = SunucuVersiyonuGetir()
            Dim mevcut = MevcutVersiyon()
            ' Unlike the other checks, failure to reach the server is reported here, along with
            ' the URL tried.
            If String.IsNullOrWhiteSpace(sunucu) Then
                MessageBox.Show("Sunucuya bağlanılamadı. Lütfen internet bağlantınızı kontrol ediniz." & vbCrLf &
                                "Adres: " & SURUM_URL, "Bağlantı Hatası",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            If DahaYeniMi(mevcut, sunucu) Then
                Using frm As New GuncellemeForm(sunucu, SETUP_URL)
                    If ustForm IsNot Nothing Then
                        frm.ShowDialog(ustForm)
                    Else
                        frm.ShowDialog()
                    End If
                End Using
            Else
                MessageBox.Show("Tebrikler, programınız güncel!" & vbCrLf & vbCrLf &
                                $"Mevcut Sürüm: v{mevcut}" & vbCrLf &
                                "Yeni bir güncelleme bulunmuyor.", "Sürüm Güncel",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Errors here are shown to the user rather than swallowed.
            MessageBox.Show("Güncelleme kontrolü sırasında hata: " & ex.Message, "Hata",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
End Namespace
