''' <summary>
''' Main window that shows one child form at a time inside pnlContent and swaps it when a menu
''' button is clicked. On load it sets the company name, version title and icon, opens the summary
''' panel, then runs a silent update check. ShowForm closes and disposes the form held in
''' _activeForm before embedding the next one, so only one embedded child exists at a time. The
''' request and about forms open as modal dialogs instead and never touch _activeForm.
''' </summary>
Public Class AnaForm
    Private _activeForm As Form = Nothing

    Private Sub AnaForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Firma Adi Getir
        Try
            ' Any error while reading settings is swallowed, so the logo keeps its designer text.
            Dim ayar As DataRow = VeritabaniModulu.AyarlariGetir()
            If ayar IsNot Nothing AndAlso Not IsDBNull(ayar("FirmaAdi")) Then
                lblLogo.Text = ayar("FirmaAdi").ToString().ToUpper()
            End If
        Catch : End Try

        ' Versiyon numarasini baslige ekle
        Try
            ' If the version lookup throws, the icon lines are skipped too, because they share
            ' this Try.
            Me.Text = "LanrinorDijital Otomasyon - v" & RalveLin.Servisler.GuncellemeServisi.MevcutVersiyon()
            Dim icoPath As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "app.ico")
            ' The icon is loaded only when app.ico exists in the application's base directory.
            If System.IO.File.Exists(icoPath) Then Me.Icon = New System.Drawing.Icon(icoPath)
        Catch : End Try

        ' Calls the click handler directly with Nothing arguments; the handler never reads them.
        btnAnasayfa_Click(Nothing, Nothing) ' Ilk form yukleme

        RalveLin.Servisler.GuncellemeServisi.SessizKontrolEt(Me)
    End Sub

    Private Sub ShowForm(frm As Form, btn As Krypton.Toolkit.KryptonButton, baslik As String)
        ' Eski formu temizle
        If _activeForm IsNot Nothing Then
            ' Closing and disposing the old form stops repeated menu clicks from piling up hidden
            ' instances.
            _activeForm.Close()
            _activeForm.Dispose()
        End If

        ' Menu ogelerini resetle, aktifi vurgula
        For Each ctrl As Control In pnlMenu.Controls
            ' Only Krypton buttons are reset to white; other controls in the menu panel are left
            ' as they are.
            If TypeOf ctrl Is Krypton.Toolkit.KryptonButton Then
                CType(ctrl, Krypton.Toolkit.KryptonButton).StateCommon.Content.ShortText.Color1 = Color.White
            End If
        Next

        btn.StateCommon.Content.ShortText.Color1 = Color.LightGreen
        lblBaslik.Text = "  " & baslik.ToUpper()

        ' Yeni formu goster
        _activeForm = frm
        ' A form must stop being top-level before it can be added to a panel, otherwise WinForms
        ' rejects the Add.
        _activeForm.TopLevel = False
        _activeForm.FormBorderStyle = FormBorderStyle.None
        _activeForm.Dock = DockStyle.Fill
        pnlContent.Controls.Add(_activeForm)
        _activeForm.Show()
    End Sub

    Private Sub btnAraclar_Click(sender As Object, e As EventArgs) Handles btnAraclar.Click
        ' Each click builds a new form, so a page does not keep its state between visits.
        ShowForm(New AracForm(), btnAraclar, "Araç Yönetimi")
    End Sub

    Private Sub btnAnasayfa_Click(sender As Object, e As EventArgs) Handles btnAnasayfa.Click
        ShowForm(New OzetPaneliForm(), btnAnasayfa, "Özet Paneli")
    End Sub

    Private Sub btnMusteriler_Click(sender As Object, e As EventArgs) Handles btnMusteriler.Click
        ShowForm(New MusteriForm(), btnMusteriler, "Müşteri Yönetimi")
    End Sub

    Private Sub btnSozlesmeler_Click(sender As Object, e As EventArgs) Handles btnSozlesmeler.Click
        ShowForm(New SozlesmeListeForm(), btnSozlesmeler, "Sözleşme Listesi")
    End Sub

    Private Sub btnSozlesmeOlustur_Click(sender As Object, e As EventArgs) Handles btnSozlesmeOlustur.Click
        ShowForm(New SozlesmeOlusturForm(), btnSozlesmeOlustur, "Sözleşme Oluştur")
    End Sub

    Private Sub btnAyarlar_Click(sender As Object, e As EventArgs) Handles btnAyarlar.Click
        ShowForm(New AyarlarForm(), btnAyarlar, "Firma ve SMS Ayarlari")
    End Sub

    Private Sub btnTalep_Click(sender As Object, e As EventArgs) Handles btnTalep.Click
        ' Using disposes the dialog once ShowDialog returns.
        Using frm As New TalepForm()
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnHakkinda_Click(sender As Object, e As EventArgs) Handles btnHakkinda.Click
        Using frm As New HakkindaForm()
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnGuncelle_Click(sender As Object, e As EventArgs) Handles btnGuncelle.Click
        RalveLin.Servisler.GuncellemeServisi.ManuelKontrolEt(Me)
    End Sub
End Class
