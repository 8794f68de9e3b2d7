''' <summary>
''' Manages user accounts through a grid bound to the table from VeritabaniModulu.KullaniciListele,
''' with text boxes and a permission combo acting as the edit area. Selecting a grid row copies that
''' row's name, password, full name and permission into the edit area through SatirSec. The add,
''' update and delete buttons read the edit area or the selected row, call the matching
''' VeritabaniModulu method, and reload the grid after each success. Reloading selects the first row
''' again, so the edit area then shows that row rather than the record just changed.
''' </summary>
Public Class KullaniciYonetimForm

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The window icon is optional: if app.ico is missing, nothing happens, and any load error is
    ''' swallowed. The combo default is set before the grid loads so that SatirSec can then override
    ''' it from the first row.
    ''' </summary>
    Private Sub KullaniciYonetimForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim iconPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "app.ico")
            If IO.File.Exists(iconPath) Then
                Me.Icon = New Icon(iconPath)
            End If
        Catch
            ' Icon loading hatası sessizce atlanır
        End Try

        ' Yetki combo'sunu varsayılan seçime getir.
        If cbYetki.Items.Count > 0 Then cbYetki.SelectedIndex = 0
        KullanicilariYukle()
    End Sub

    ' ══════════════════════════════════════════════════════════════
    '  GRID YÜKLE
    ' ══════════════════════════════════════════════════════════════
    Private Sub KullanicilariYukle()
        Dim dt = VeritabaniModulu.KullaniciListele()
        ' Each reload rebinds the whole table, so the column settings below are applied again
        ' every time.
        dgvKullanicilar.DataSource = dt

        ' Sütun başlıkları (varsa); şifreler listede gösterilmez
        If dgvKullanicilar.Columns.Contains("Sifre") Then
            dgvKullanicilar.Columns("Sifre").HeaderText = "Şifre"
            dgvKullanicilar.Columns("Sifre").Visible = False
        End If
        If dgvKullanicilar.Columns.Contains("KullaniciAdi") Then
            dgvKullanicilar.Columns("KullaniciAdi").HeaderText = "Kullanıcı Adı"
            dgvKullanicilar.Columns("KullaniciAdi").Width = 130
        End If
        If dgvKullanicilar.Columns.Contains("AdSoyad") Then
            dgvKullanicilar.Columns("AdSoyad").HeaderText = "Ad Soyad"
            dgvKullanicilar.Columns("AdSoyad").Width = 150
        End If
        If dgvKullanicilar.Columns.Contains("Yetki") Then
            dgvKullanicilar.Columns("Yetki").HeaderText = "Yetki"
            dgvKullanicilar.Columns("Yetki").Width = 90
        End If
        If dgvKullanicilar.Columns.Contains("Aktif") Then
            dgvKullanicilar.Columns("Aktif").HeaderText = "Aktif"
            dgvKullanicilar.Columns("Aktif").Width = 60
        End If
        If dgvKullanicilar.Columns.Contains("KayitTarihi") Then
            dgvKullanicilar.Columns("KayitTarihi").HeaderText = "Kayıt Tarihi"
            dgvKullanicilar.Columns("KayitTarihi").Width = 120
        End If

        ' İlk satırı seç
        If dgvKullanicilar.Rows.Count > 0 Then
            dgvKullanicilar.Rows(0).Selected = True
            SatirSec(0)
        End If
    End Sub

    ' Grid seçim değişince alanları doldurur.
    Private Sub dgvKullanicilar_SelectionChanged(sender As Object, e As EventArgs) Handles dgvKullanicilar.SelectionChanged
        ' With several rows selected, only the first entry in SelectedRows fills the edit area.
        If dgvKullanicilar.SelectedRows.Count > 0 Then
            SatirSec(dgvKullanicilar.SelectedRows(0).Index)
        End If
    End Sub

    Private Sub SatirSec(index As Integer)
        ' Out-of-range indexes are ignored, leaving the edit area unchanged.
        If index < 0 OrElse index >= dgvKullanicilar.Rows.Count Then Exit Sub

        Dim row = dgvKullanicilar.Rows(index)
        ' A null cell becomes an empty string, and a database null gives an empty string through
        ' DBNull's ToString.
        txtKullanici.Text = If(row.Cells("KullaniciAdi").Value IsNot Nothing, row.Cells("KullaniciAdi").Value.ToString(), "")
        txtSifre.Text = If(row.Cells("Sifre").Value IsNot Nothing, row.Cells("Sifre").Value.ToString(), "")
        txtAdSoyad.Text = If(row.Cells("AdSoyad").Value IsNot Nothing, row.Cells("AdSoyad").Value.ToString(), "")

        ' An unknown permission falls back to index 0. For example, a value of "X" makes IndexOf
        ' return -1, which selects the first combo item.
        Dim yetki = If(row.Cells("Yetki").Value IsNot Nothing, row.Cells("Yetki").Value.ToString(), "Yonetici")
        Dim idx = cbYetki.Items.IndexOf(yetki)
        If idx >= 0 Then cbYetki.SelectedIndex = idx Else cbYetki.SelectedIndex = 0
    End Sub

    ' ══════════════════════════════════════════════════════════════
    '  EKLE
    ' ══════════════════════════════════════════════════════════════
    Private Sub btnEkle_Click(sender As Object, e As EventArgs) Handles btnEkle.Click
        Dim kullaniciAdi = txtKullanici.Text.Trim()
        Dim sifre = txtSifre.Text.Trim()
        Dim adSoyad = txtAdSoyad.Text.Trim()
        ' This needs a combo selection; the load handler sets index 0 when items exist.
        Dim yetki = cbYetki.SelectedItem.ToString()

        ' The name and password are trimmed before this check, so whitespace-only input is
        ' rejected. The full name may be empty.
        If String.IsNullOrWhiteSpace(kullaniciAdi) OrElse String.IsNullOrWhiteSpace(sifre) Then
            MessageBox.Show("Kullanıcı adı ve şifre zorunludur!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' KullaniciEkle reports success as a Boolean. A False result shows only a generic error
        ' message.
        If VeritabaniModulu.KullaniciEkle(kullaniciAdi, sifre, adSoyad, yetki) Then
            MessageBox.Show($"'{kullaniciAdi}' kullanıcısı başarıyla eklendi.", "Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
            KullanicilariYukle()
        Else
            MessageBox.Show("Kullanıcı eklenirken hata oluştu.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ' ══════════════════════════════════════════════════════════════
    '  GÜNCELLE  (Bilgi ve/veya şifre düzenleme)
    ' ══════════════════════════════════════════════════════════════
    Private Sub btnGuncelle_Click(sender As Object, e As EventArgs) Handles btnGuncelle.Click
        If dgvKullanicilar.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen güncellenecek kullanıcıyı seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The record is found by the Id cell of the selected row, not by the name typed in the
        ' text box. This allows the user name itself to be changed.
        Dim id = Convert.ToInt32(dgvKullanicilar.SelectedRows(0).Cells("Id").Value)
        Dim kullaniciAdi = txtKullanici.Text.Trim()
        Dim sifre = txtSifre.Text.Trim()
        Dim adSoyad = txtAdSoyad.Text.Trim()
        Dim yetki = cbYetki.SelectedItem.ToString()

        If String.IsNullOrWhiteSpace(kullaniciAdi) OrElse String.IsNullOrWhiteSpace(sifre) Then
            MessageBox.Show("Kullanıcı adı ve şifre zorunludur!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Every field, including the password, is written back even if only one of them was
        ' edited.
        If VeritabaniModulu.KullaniciGuncelle(id, kullaniciAdi, sifre, adSoyad, yetki) Then
            MessageBox.Show($"Kullanıcı bilgileri başarıyla güncellendi.{vbCrLf}Kullanıcı Adı: {kullaniciAdi}{vbCrLf}Şifre: {sifre}",
                            "Güncellendi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            KullanicilariYukle()
        Else
            MessageBox.Show("Kullanıcı güncellenirken hata oluştu.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ' ══════════════════════════════════════════════════════════════
    '  SİL
    ' ══════════════════════════════════════════════════════════════
    Private Sub btnSil_Click(sender As Object, e As EventArgs) Handles btnSil.Click
        If dgvKullanicilar.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen silinecek kullanıcıyı seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim id = Convert.ToInt32(dgvKullanicilar.SelectedRows(0).Cells("Id").Value)
        ' The name is read from the grid rather than from txtKullanici, so the confirmation names
        ' the row that will actually be deleted.
        Dim kullaniciAdi = dgvKullanicilar.SelectedRows(0).Cells("KullaniciAdi").Value.ToString()

        Dim sonuc = MessageBox.Show($"'{kullaniciAdi}' kullanıcısını silmek istediğinize emin misiniz?",
                                   "Kullanıcı Silme Onayı", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        ' Any answer other than Yes leaves the record untouched.
        If sonuc = DialogResult.Yes Then
            If VeritabaniModulu.KullaniciSil(id) Then
                MessageBox.Show($"'{kullaniciAdi}' kullanıcısı silindi.", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                KullanicilariYukle()
            Else
                ' Every False result from KullaniciSil is shown as the last-user warning.
                MessageBox.Show("Sistemde en az bir kullanıcı bulunmalıdır. Son kullanıcı silinemez!",
                                "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    ' ══════════════════════════════════════════════════════════════
    '  KAPAT
    ' ══════════════════════════════════════════════════════════════
    Private Sub btnKapat_Click(sender As Object, e As EventArgs) Handles btnKapat.Click
        ' Closing the form discards any unsaved edits in the text boxes.
        Me.Close()
    End Sub

End Class
