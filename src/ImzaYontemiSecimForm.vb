''' <summary>
''' Sözleşme oluşturulduktan sonra çıkan "İmzalama Yöntemi Seçimi" ekranı.
''' Kullanıcı üç seçenekten birini tıklar; seçim DialogResult ve Sonuc ile
''' çağıran ekrana döner.
''' </summary>
Public Class ImzaYontemiSecimForm
    Inherits Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Stays TaslakSonra when the dialog is closed from the title bar, so that path matches the
    ''' draft button, which also returns Cancel.
    ''' </summary>
    Public Property Sonuc As SecilenImzaYontemi = SecilenImzaYontemi.TaslakSonra

    ''' <param name="musteriAdi">Özet bölümünde gösterilecek unvan/isim.</param>
    ''' <param name="plaka">Özette gösterilecek araç plakası.</param>
    ''' <param name="kiraBedeli">Özette gösterilecek formatlanmış kira bedeli.</param>
    ''' <param name="kabisMesaji">Özette tek satıra indirilerek gösterilecek KABİS mesajı (opsiyonel).</param>
    Public Sub New(musteriAdi As String, plaka As String, kiraBedeli As String, kabisMesaji As String)
        InitializeComponent()

        ' Özet etiketini doldur
        Dim kabisKisa As String = ""
        If Not String.IsNullOrWhiteSpace(kabisMesaji) Then
            ' CRLF pairs, and bare LF or CR characters, become spaces.
            kabisKisa = " | KABIS: " & kabisMesaji.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ").Trim()
        End If
        lblOzet.Values.Text = $"Musteri: {musteriAdi}   |   Arac: {plaka}{vbCrLf}Kira Bedeli: {kiraBedeli}{kabisKisa}"
    End Sub

    Private Sub btnSmsOnay_Click(sender As Object, e As EventArgs) Handles btnSmsOnay.Click
        Sonuc = SecilenImzaYontemi.SmsElektronik
        ' Callers may check either the DialogResult or Sonuc: Yes means SMS, No means manual,
        ' Cancel means draft.
        DialogResult = DialogResult.Yes
        Close()
    End Sub

    Private Sub btnManuelImza_Click(sender As Object, e As EventArgs) Handles btnManuelImza.Click
        Sonuc = SecilenImzaYontemi.ManuelIslakImza
        DialogResult = DialogResult.No
        Close()
    End Sub

    Private Sub btnTaslak_Click(sender As Object, e As EventArgs) Handles btnTaslak.Click
        Sonuc = SecilenImzaYontemi.TaslakSonra
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class

Public Enum SecilenImzaYontemi
    SmsElektronik
    ManuelIslakImza
    TaslakSonra
End Enum
