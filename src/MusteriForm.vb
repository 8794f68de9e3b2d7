' Manages customer records: the grid lists customers from VeritabaniModulu, and clicking a row
' copies that customer's fields into the text boxes and puts the save button into update mode.
' Save, delete and clear all return the form to new-record mode, and Yenile reloads the table
' afterwards. The field _seciliMusteriId decides between insert and update; load, Yenile and the
' clear button all reset it to zero. Quick search filters the bound table's default view against a
' hidden, normalised AramaMetni column that only Yenile creates, so search works only after Yenile
' has run.
Imports Krypton.Toolkit

Public Class MusteriForm
    ' Güncelleme yapılırken seçilen müşterinin ID'si tutulacak. 0 ise Yeni Kayıttır.
    Private _seciliMusteriId As Integer = 0

    Public Sub New()
        ' NOT: Bu çağrı tasarımcı için gereklidir.
        InitializeComponent()
    End Sub

    Private Sub MusteriForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim arkaPanel As New KryptonGroupBox
        arkaPanel.Values.Heading = "Hızlı Arama"
        ' The width is the search box plus 20, leaving a 10-pixel margin on each side of the box
        ' placed at x=10. The height of 85 fits the label at y=5 and the box at y=28 under the
        ' heading.
        arkaPanel.Size = New Size(txtArama.Width + 20, 85)
        arkaPanel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        ' It takes the designer's place of the search controls, right of the Save and Clear
        ' buttons, so it never covers them whatever the window's width.
        arkaPanel.Location = New Point(btnKaydet.Right + 20, 20)
        lblArama.Location = New Point(10, 5)
        txtArama.Location = New Point(10, 28)
        ' A control has only one parent, so adding the label and box here takes them out of their
        ' previous container.
        arkaPanel.Panel.Controls.Add(lblArama)
        arkaPanel.Panel.Controls.Add(txtArama)
        pnlTop.Controls.Add(arkaPanel)

        Yenile()
    End Sub

    Private Sub Yenile()
        ' DataTable binding'i temizle (arama süzgeci yeni tabloda da geçerli kalır)
        Dim oncekiFiltre As String = If(TryCast(dgv.DataSource, DataTable)?.DefaultView.RowFilter, "")
        dgv.DataSource = Nothing

        ' Veritabanından tabloyu çekiyoruz
        Dim dt = VeritabaniModulu.MusteriListele()

        ' Hızlı arama için boşluksuz ve küçük harfli bir arama sütunu ekliyoruz.
        If Not dt.Columns.Contains("AramaMetni") Then
            dt.Columns.Add("AramaMetni", GetType(String))
        End If

        For Each r As DataRow In dt.Rows
            ' Example: FirmaAdi "Ak Ltd", Yetkili "Ali", VergiNo "123", Telefon "555 1" give
            ' "akltdali1235551". DBNull values turn into empty strings and add nothing.
            r("AramaMetni") = (r("FirmaAdi").ToString() & r("Yetkili").ToString() & r("VergiNo").ToString() & r("Telefon").ToString()).Replace(" ", "").ToLower()
        Next

        ' The filter is restored only after AramaMetni exists, because it refers to that column.
        ' This keeps the grid showing the same search results after a reload.
        dt.DefaultView.RowFilter = oncekiFiltre
        dgv.DataSource = dt

        ' DataGridView üzerindeki id ve arama sütunlarını gizleyelim
        If dgv.Columns.Contains("Id") Then dgv.Columns("Id").Visible = False
        If dgv.Columns.Contains("AramaMetni") Then dgv.Columns("AramaMetni").Visible = False
        If dgv.Columns.Contains("Silindi") Then dgv.Columns("Silindi").Visible = False

        ' Any earlier row selection is gone after rebinding, so the next save must be an insert.
        _seciliMusteriId = 0
        btnKaydet.Text = "Müşteri Kaydet"
    End Sub

    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellClick
        ' Clicks on the column header give RowIndex -1 and are ignored.
        If e.RowIndex >= 0 Then
            Dim row As DataGridViewRow = dgv.Rows(e.RowIndex)
            _seciliMusteriId = Convert.ToInt32(row.Cells("Id").Value)

            ' Form alanlarını doldur
            txtFirma.Text = If(row.Cells("FirmaAdi").Value IsNot Nothing, row.Cells("FirmaAdi").Value.ToString(), "")
            txtVergiDairesi.Text = If(row.Cells("VergiDairesi").Value IsNot Nothing, row.Cells("VergiDairesi").Value.ToString(), "")
            txtVergiNo.Text = If(row.Cells("VergiNo").Value IsNot Nothing, row.Cells("VergiNo").Value.ToString(), "")
            txtYetkili.Text = If(row.Cells("Yetkili").Value IsNot Nothing, row.Cells("Yetkili").Value.ToString(), "")
            txtTelefon.Text = If(row.Cells("Telefon").Value IsNot Nothing, row.Cells("Telefon").Value.ToString(), "")
            txtEmail.Text = If(row.Cells("Email").Value IsNot Nothing, row.Cells("Email").Value.ToString(), "")
            txtAdres.Text = If(row.Cells("Adres").Value IsNot Nothing, row.Cells("Adres").Value.ToString(), "")

            btnKaydet.Text = "Seçili Müşteriyi Güncelle"
        End If
    End Sub

    Private Sub btnKaydet_Click(sender As Object, e As EventArgs) Handles btnKaydet.Click
        ' Only the firm name is required; every other field may be saved empty.
        If String.IsNullOrWhiteSpace(txtFirma.Text) Then
            MessageBox.Show("Lütfen Firma/Müşteri adını giriniz.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim firmaAdi = txtFirma.Text.Trim()
        Dim vergiDairesi = txtVergiDairesi.Text.Trim()
        Dim vergiNo = txtVergiNo.Text.Trim()
        Dim yetkili = txtYetkili.Text.Trim()
        Dim tel = txtTelefon.Text.Trim()
        Dim email = txtEmail.Text.Trim()
        Dim adr = txtAdres.Text.Trim()

        Try
            If _seciliMusteriId > 0 Then
                ' Güncelleme İşlemi
                VeritabaniModulu.MusteriGuncelle(_seciliMusteriId, firmaAdi, vergiDairesi, vergiNo, yetkili, tel, email, adr)
                MessageBox.Show($"'{firmaAdi}' müşterisi başarıyla güncellendi.", "Müşteri Güncellendi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Yeni Kayıt İşlemi
                VeritabaniModulu.MusteriKaydet(firmaAdi, vergiDairesi, vergiNo, yetkili, tel, email, adr)
                MessageBox.Show($"'{firmaAdi}' müşterisi başarıyla veritabanına kaydedildi.", "Müşteri Kaydedildi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Only this call empties the text boxes, and Yenile then reloads the grid. On an
            ' exception both are skipped, so the typed values stay for a retry.
            btnTemizle_Click(Nothing, Nothing)
            Yenile()
        Catch ex As Exception
            MessageBox.Show("Müşteri kaydedilirken/güncellenirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnTemizle_Click(sender As Object, e As EventArgs) Handles btnTemizle.Click
        _seciliMusteriId = 0
        btnKaydet.Text = "Müşteri Kaydet"
        txtFirma.Clear()
        txtVergiDairesi.Clear()
        txtVergiNo.Clear()
        txtYetkili.Clear()
        txtTelefon.Clear()
        txtEmail.Clear()
        txtAdres.Clear()
        dgv.ClearSelection()
    End Sub

    Private Sub btnSil_Click(sender As Object, e As EventArgs) Handles btnSil.Click
        ' Deletion uses the grid's current selection, not _seciliMusteriId, so it acts on the
        ' highlighted row even if the fields were loaded from another row.
        If dgv.SelectedRows.Count > 0 Then
            Dim id As Integer = Convert.ToInt32(dgv.SelectedRows(0).Cells("Id").Value)
            Dim firmaAdi As String = dgv.SelectedRows(0).Cells("FirmaAdi").Value.ToString()

            If MessageBox.Show($"'{firmaAdi}' müşterisini silmek / arşivlemek istediğinize emin misiniz?", "Silme Onayı", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Try
                    VeritabaniModulu.MusteriSil(id)
                    MessageBox.Show($"'{firmaAdi}' müşterisi başarıyla sistemden silindi/arşivlendi.", "Müşteri Silindi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnTemizle_Click(Nothing, Nothing)
                    Yenile()
                Catch ex As Exception
                    MessageBox.Show("Müşteri silinirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Else
            MessageBox.Show("Lütfen silmek istediğiniz müşteriyi listeden seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub txtArama_TextChanged(sender As Object, e As EventArgs) Handles txtArama.TextChanged
        ' Any exception while building or applying the filter is ignored, so typing never shows an
        ' error.
        Try
            Dim dt As DataTable = TryCast(dgv.DataSource, DataTable)
            If dt IsNot Nothing Then
                ' The search text is normalised the same way as AramaMetni, so "Ak Ltd" matches
                ' "akltd".
                Dim aranan As String = txtArama.Text.Trim().Replace(" ", "").ToLower()
                If String.IsNullOrWhiteSpace(aranan) Then
                    dt.DefaultView.RowFilter = ""
                Else
                    ' LIKE treats [, ], * and % as pattern characters, so each is wrapped in
                    ' brackets to match literally, and a quote is doubled to stay inside the
                    ' string literal. For example, "50%" becomes "50[%]".
                    Dim guvenli As New System.Text.StringBuilder()
                    For Each ch As Char In aranan
                        Select Case ch
                            Case "["c, "]"c, "*"c, "%"c
                                guvenli.Append("[").Append(ch).Append("]")
                            Case "'"c
                                guvenli.Append("''")
                            Case Else
                                guvenli.Append(ch)
                        End Select
                    Next
                    ' The % on both sides makes this a contains match anywhere in the combined
                    ' text.
                    dt.DefaultView.RowFilter = $"AramaMetni LIKE '%{guvenli.ToString()}%'"
                End If
            End If
        Catch
        End Try
    End Sub
End Class
