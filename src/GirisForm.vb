''' <summary>
''' Login dialog that reports its outcome through DialogResult: OK after a successful check, Cancel
''' from the exit button. The login button trims and validates both fields, then passes them to
''' KullaniciGirisYap. The user-management button opens a modal form, then refills the username from
''' the first row KullaniciListele returns.
''' </summary>
Public Class GirisForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub GirisForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The icon is read from the application's base directory, and any error is swallowed,
            ' so a missing or unreadable icon never stops the form from loading.
            Dim icoPath As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "app.ico")
            If System.IO.File.Exists(icoPath) Then
                Me.Icon = New Icon(icoPath)
            End If
        Catch
        End Try
    End Sub

    Private Sub btnGiris_Click(sender As Object, e As EventArgs) Handles btnGiris.Click
        ' Both values are trimmed, so whitespace-only input counts as empty, and surrounding
        ' spaces never reach the credential check.
        Dim kullanici As String = txtKullanici.Text.Trim()
        Dim sifre As String = txtSifre.Text.Trim()

        If String.IsNullOrEmpty(kullanici) Then
            MessageBox.Show("Lütfen kullanıcı adını girin!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtKullanici.Focus()
            Return
        End If

        If String.IsNullOrEmpty(sifre) Then
            MessageBox.Show("Lütfen şifrenizi girin!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtSifre.Focus()
            Return
        End If

        If KullaniciGirisYap(kullanici, sifre) Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Kullanıcı adı veya şifre hatalı!" & vbCrLf & vbCrLf &
                          "Varsayılan Giriş Bilgileri:" & vbCrLf &
                          "• Kullanıcı Adı: admin | Şifre: 1234" & vbCrLf & vbCrLf &
                          "Bilgilerinizi 'Kullanıcı Adı veya Şifre Değiştir' butonundan güncelleyebilirsiniz.",
                          "Giriş Başarısız", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Selecting the rejected password lets the next keystroke replace it.
            txtSifre.SelectAll()
            txtSifre.Focus()
        End If
    End Sub

    Private Sub btnSifreIslem_Click(sender As Object, e As EventArgs) Handles btnSifreIslem.Click
        ' Kullanıcı yönetimi formunu aç
        Using kyForm As New KullaniciYonetimForm()
            kyForm.ShowDialog(Me)
        End Using

        ' Kullanıcı adını yeniden yükle; şifreyi kullanıcı kendisi girer
        Dim dt As DataTable = KullaniciListele()
        If dt.Rows.Count > 0 Then
            txtKullanici.Text = dt.Rows(0)("KullaniciAdi").ToString()
            txtSifre.Clear()
        End If
    End Sub

    Private Sub btnCikis_Click(sender As Object, e As EventArgs) Handles btnCikis.Click
        ' Cancel lets the caller tell this apart from the OK set after a successful login.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
