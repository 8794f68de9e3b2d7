Imports System.Net
Imports System.IO
Imports System.Drawing

Public Class GuncellemeForm
    ''' <summary>
    ''' Version string shown in the info label, with a "v" prefix added on display, so "2.1" appears
    ''' as "v2.1".
    ''' </summary>
    Dim _yeniSurum As String
    Dim _indirmeUrl As String
    ''' <summary>
    ''' Temp path of the downloaded installer. It is set in Load before the download starts and read
    ''' by the completion handler to launch the setup.
    ''' </summary>
    Dim _setupHedef As String
    ''' <summary>
    ''' Kept as a field so FormClosing can cancel an in-flight download. It stays Nothing until Load
    ''' reaches the download step.
    ''' </summary>
    Dim _webClient As WebClient

    ''' <summary>
    ''' A "?t=" ticks parameter is appended to the URL later, so it is expected to carry no query
    ''' string of its own.
    ''' </summary>
    Public Sub New(ByVal yeniSurum As String, Optional ByVal indirmeUrl As String = "https://guncelleme.example/uygulamalar/Kiralama/setup.exe")
        InitializeComponent()
        _yeniSurum = yeniSurum
        _indirmeUrl = indirmeUrl
    End Sub

    Private Sub WebClient_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs)
        ' ProgressPercentage runs 0–100, which matches the ProgressBar's default Minimum and
        ' Maximum.
        pbIlerleme.Value = e.ProgressPercentage
        ' Bytes are divided by 1024 twice to get MB, so 5,242,880 bytes is shown as 5.00 MB.
        Dim receivedMB As Double = e.BytesReceived / 1024.0 / 1024.0
        Dim totalMB As Double = e.TotalBytesToReceive / 1024.0 / 1024.0
        lblDurum.Text = $"İndiriliyor... %{e.ProgressPercentage} ({receivedMB:F2} MB / {totalMB:F2} MB)"
    End Sub

    Private Sub WebClient_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Errors are reported only for downloads that were not cancelled. A cancellation, such as
        ' the one FormClosing triggers, falls through to the next check and closes without a
        ' message.
        If e.Error IsNot Nothing AndAlso Not e.Cancelled Then
            MessageBox.Show("İndirme sırasında hata oluştu: " & e.Error.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Return
        End If

        If e.Cancelled Then
            Me.Close()
            Return
        End If

        lblDurum.Text = "İndirme tamamlandı! Kurulum başlatılıyor..."
        ' DoEvents lets the label repaint before the one-second Sleep blocks the UI thread.
        Application.DoEvents()
        Threading.Thread.Sleep(1000)

        Try
            Dim psi As New ProcessStartInfo()
            psi.FileName = _setupHedef
            psi.Arguments = "/SILENT"
            ' Shell execution is used, so the path is opened as a document or program by the OS
            ' rather than through direct process creation.
            psi.UseShellExecute = True
            Process.Start(psi)

            ' Kurulum başladıktan sonra programımızı kapatalım. İnno Setup uygulamanın üzerine yazacak.
            Application.Exit()

        Catch ex As Exception
            MessageBox.Show("Kurulum başlatılırken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Closing the form cancels the download. This raises DownloadFileCompleted with Cancelled set,
    ''' which the completion handler treats as a quiet close.
    ''' </summary>
    Private Sub GuncellemeForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Pencere kapatılırken devam eden indirme iptal edilir
        If _webClient IsNot Nothing AndAlso _webClient.IsBusy Then
            _webClient.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so the release-notes fetch is awaited first. The installer download starts only
    ''' after that fetch succeeds or fails.
    ''' </summary>
    Private Async Sub GuncellemeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Program ikonu uygulama klasöründeki app.ico dosyasından atanır
        Try
            Dim icoPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "app.ico")
            If File.Exists(icoPath) Then
                Me.Icon = New System.Drawing.Icon(icoPath)
            End If
        Catch ex As Exception
            ' app.ico bulunamazsa varsayılan formu ikonu kullanılır
        End Try

        lblBilgi.Text = $"Yeni bir sürüm mevcut (v{_yeniSurum}). Güncelleme zorunludur."
        lblDurum.Text = "Sunucuya bağlanılıyor, indirme başlıyor..."

        ' A failure to fetch the notes is swallowed into a placeholder text and does not stop the
        ' update.
        Try
            ' Sürüm notlarını indir ve göster
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or _
                                                              System.Net.SecurityProtocolType.Tls11 Or _
                                                              System.Net.SecurityProtocolType.Tls12
            Using wcNotes As New WebClient()
                wcNotes.Encoding = System.Text.Encoding.UTF8
                wcNotes.CachePolicy = New System.Net.Cache.HttpRequestCachePolicy(System.Net.Cache.HttpRequestCacheLevel.NoCacheNoStore)
                ' The current ticks value makes each request URL unique. Together with
                ' NoCacheNoStore, this avoids stale cached notes.
                Dim notUrl As String = ConfigurationManager.AppSettings("SurumNotlariUrl") & "?t=" & DateTime.Now.Ticks.ToString()
                txtSurumNotlari.Text = Await wcNotes.DownloadStringTaskAsync(notUrl)
            End Using
        Catch ex As Exception
            txtSurumNotlari.Text = "Sürüm notlarına ulaşılamadı."
        End Try

        Try
            ' The first 8 characters of a new GUID make the temp file name unique for each run, so
            ' an earlier leftover installer is not reused.
            _setupHedef = Path.Combine(Path.GetTempPath(), "KiralamaOtomasyon_Guncelleme_" & Guid.NewGuid().ToString().Substring(0, 8) & ".exe")

            ' Network.WebClient kullanılarak indirme başlat (TLS 1.2 zorlaması eklendi)
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or _
                                                              System.Net.SecurityProtocolType.Tls11 Or _
                                                              System.Net.SecurityProtocolType.Tls12

            _webClient = New WebClient()
            _webClient.CachePolicy = New System.Net.Cache.HttpRequestCachePolicy(System.Net.Cache.HttpRequestCacheLevel.NoCacheNoStore)
            AddHandler _webClient.DownloadProgressChanged, AddressOf WebClient_DownloadProgressChanged
            AddHandler _webClient.DownloadFileCompleted, AddressOf WebClient_DownloadFileCompleted

            ' Arka planda anlık indirmeyi başlıyoruz (Cache kırıcı eklendi)
            _webClient.DownloadFileAsync(New Uri(_indirmeUrl & "?t=" & DateTime.Now.Ticks.ToString()), _setupHedef)
        Catch ex As Exception
            ' Any failure while preparing the download, such as an invalid URI, closes the form
            ' after the message.
            MessageBox.Show("Güncelleme başlatılırken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub
End Class
