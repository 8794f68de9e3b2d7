Imports Krypton.Toolkit

Public Class HakkindaForm

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each step has its own Try with an empty Catch, so a bad icon file or a failing version
    ''' lookup leaves the designer defaults and the form still loads.
    ''' </summary>
    Private Sub HakkindaForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Dim iconPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "app.ico")
            If IO.File.Exists(iconPath) Then
                Me.Icon = New System.Drawing.Icon(iconPath)
            End If
        Catch
        End Try

        Try
            lblSurum.Text = "Yazılım: LanrinorDijital Otomasyon v" & Servisler.GuncellemeServisi.MevcutVersiyon() & " (Tamamen Ücretsiz)"
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clicks on the button and on the web label both open the site; UseShellExecute is needed so a
    ''' URL opens in the default browser.
    ''' </summary>
    Private Sub btnWebSite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWebSite.Click, lblWeb.Click
        Try
            Dim psi As New ProcessStartInfo("https://bilmatdijital.example") With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("Web sitesi açılamadı: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub btnTalepGonder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTalepGonder.Click
        ' Using disposes the request form once its modal dialog closes, and passing Me makes this
        ' form its owner.
        Using f As New TalepForm()
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnTamam_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTamam.Click
        Me.Close()
    End Sub

End Class
