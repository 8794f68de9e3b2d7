''' <summary>
''' Starts the desktop app. It sets up Windows Forms rendering, installs two global exception
''' handlers that show the error message instead of crashing, and applies a Krypton palette. It then
''' runs the startup steps in a fixed order. If the database cannot be prepared, the program ends;
''' failures in the template refresh and the update check are ignored. If the update check shows a
''' newer version, the program ends there. Otherwise the login dialog runs, and the main form opens
''' only after an OK result.
''' </summary>
Module Program
    <STAThread()> Sub Main(args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' UI-thread exceptions go to OnThreadException instead of ending the process; this must be
        ' set before any form is created.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)

        AddHandler Application.ThreadException, AddressOf Program.OnThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Program.OnUnhandledException

        Try
            ' Global Paleti Kalıcı Olarak Ata
            Dim km As New Krypton.Toolkit.KryptonManager
            km.GlobalPaletteMode = CType(29, Krypton.Toolkit.PaletteMode)

            ' Veri Tabanı
            Try
                VeritabaniModulu.VeritabaniniHazirla()
            Catch ex As Exception
                MessageBox.Show("Veritabanı hazırlanamadı, program kapatılıyor: " & vbCrLf & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try

            ' Eski Şablonları Temizle/Yenile
            Try
                RalveLin.Servisler.WordServisi.EskiSablonlariTemizleVeGuncelle()
            Catch
            End Try

            ' Güncelleme Servisinden Yeni Sürüm Var mı Diye Bak
            Try
                If RalveLin.Servisler.GuncellemeServisi.BaslangictaGuncellemeKontrolEt() Then
                    ' True means the update dialog was shown, so the program exits without showing
                    ' the login.
                    Return
                End If
            Catch
            End Try

            ' Giriş Formunu Aç
            Using giris As New GirisForm()
                If giris.ShowDialog() = DialogResult.OK Then
                    Application.Run(New AnaForm())
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Uygulama başlatılırken bir sorun oluştu: " & vbCrLf & ex.Message, "Sistem Bilgisi", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub OnThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        MessageBox.Show("İşlem sırasında bir uyarı oluştu: " & vbCrLf & e.Exception.Message, "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub OnUnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        ' ExceptionObject need not be an Exception, hence the fallback text.
        Dim ex As Exception = TryCast(e.ExceptionObject, Exception)
        Dim hataMesaji = If(ex IsNot Nothing, ex.Message, "Bilinmeyen bir durum oluştu.")
        MessageBox.Show("Sistem uyarısı: " & vbCrLf & hataMesaji, "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Module
