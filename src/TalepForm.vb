''' <summary>
''' A request form collects name, company, phone, email, subject and message, validates them, and
''' sends them through a service call on a background thread. While the call runs, both buttons are
''' disabled and the cursor shows a wait state. The Finally block restores the buttons and cursor
''' whatever the outcome. The form closes only when the service returns True; on False it stays open
''' with no message.
''' </summary>
Public Class TalepForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub TalepForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The icon is looked up in the application's base directory, and a missing or
            ' unreadable file is ignored so the form still opens.
            Dim icoPath = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "app.ico")
            If System.IO.File.Exists(icoPath) Then
                Me.Icon = New Icon(icoPath)
            End If
        Catch
        End Try

        ' The first subject is preselected only when none is chosen, so the default subject in the
        ' send handler applies only if the list is empty.
        If cbKonu.Items.Count > 0 AndAlso cbKonu.SelectedIndex = -1 Then
            cbKonu.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnIptal_Click(sender As Object, e As EventArgs) Handles btnIptal.Click
        Me.Close()
    End Sub

    Private Async Sub btnGonder_Click(sender As Object, e As EventArgs) Handles btnGonder.Click
        ' Validate fields
        Dim adSoyad = txtAdSoyad.Text.Trim()
        Dim firma = txtFirma.Text.Trim()
        Dim telefon = txtTelefon.Text.Trim()
        Dim email = txtEmail.Text.Trim()
        Dim konu = If(cbKonu.SelectedItem IsNot Nothing, cbKonu.SelectedItem.ToString(), "Özel İstek")
        Dim mesaj = txtMesaj.Text.Trim()

        ' Checks run in order and stop at the first failure, focusing that box; company is the
        ' only optional text field.
        If String.IsNullOrWhiteSpace(adSoyad) Then
            MessageBox.Show("Lütfen Ad Soyad veya Yetkili bilgisini giriniz.", "Eksik Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtAdSoyad.Focus()
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(telefon) Then
            MessageBox.Show("Lütfen Telefon numaranızı giriniz.", "Eksik Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtTelefon.Focus()
            Exit Sub
        End If

        ' Email validation only requires non-blank text containing "@".
        If String.IsNullOrWhiteSpace(email) OrElse Not email.Contains("@") Then
            MessageBox.Show("Lütfen geçerli bir E-Posta adresi giriniz.", "Eksik Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtEmail.Focus()
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(mesaj) Then
            MessageBox.Show("Lütfen iletmek istediğiniz istek veya talebin detayını yazınız.", "Eksik Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtMesaj.Focus()
            Exit Sub
        End If

        ' UI state
        btnGonder.Enabled = False
        ' Disabling both buttons blocks a second send or a close while the request is in flight.
        btnIptal.Enabled = False
        btnGonder.Values.Text = "⏳ İletiliyor, lütfen bekleyiniz..."
        Me.Cursor = Cursors.WaitCursor

        Try
            ' Task.Run keeps the UI responsive, and Await resumes on the UI thread so the later
            ' dialogs and control updates run there.
            Dim sonuc = Await Task.Run(Function() RalveLin.Servisler.EpostaServisi.TalepGonder(adSoyad, firma, telefon, email, konu, mesaj))

            If sonuc Then
                MessageBox.Show("Talebiniz başarıyla destek@ornekfirma.example adresine iletilmiştir." & vbCrLf & vbCrLf &
                                "Uzman ekibimiz talebinizi inceleyerek en kısa sürede sizinle iletişime geçecektir. Teşekkür ederiz.",
                                "Talebiniz Alındı", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show("Talep gönderilirken bir hata oluştu:" & vbCrLf & ex.Message & vbCrLf & vbCrLf &
                            "İnternet bağlantınızı kontrol edebilir veya doğrudan destek@ornekfirma.example adresine e-posta gönderebilirsiniz.",
                            "Gönderim Hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            btnGonder.Enabled = True
            btnIptal.Enabled = True
            btnGonder.Values.Text = "🚀 TALEBİ GÖNDER"
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
