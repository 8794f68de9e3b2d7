' Lists vehicles in a grid and edits them through the panel beside it, saving and deleting through
' VeritabaniModulu. Every load, save or delete reloads the table in Yenile. Yenile adds a hidden
' lowercase search column, keeps the current search filter and sets up the columns; the grid's
' binding event then colours the rows. Clicking a row copies it into the editors and stores its Id
' in _seciliAracId, which switches saving from insert to update until the form is cleared or
' reloaded. The search box filters the bound table's default view against the hidden column.
Imports Krypton.Toolkit

Public Class AracForm
    ''' <summary>
    ''' Id of the vehicle loaded into the editors; 0 makes the save button insert a new vehicle, and
    ''' any positive value makes it update that record.
    ''' </summary>
    Private _seciliAracId As Integer = 0
    ''' <summary>
    ''' The bold font of the inspection warning cells, made once on the first binding.
    ''' </summary>
    Private _kalinFont As System.Drawing.Font

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub AracForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' --- HIZLI ARAMA ÜST DASHBOARD ÇERÇEVESİ ---
        Dim grpAramaWrapper As New KryptonGroupBox()
        grpAramaWrapper.Values.Heading = "Hızlı Arama"

        ' Arama bileşenleri kutu içine taşınır
        grpAramaWrapper.Size = New System.Drawing.Size(txtArama.Width + 20, 85)

        grpAramaWrapper.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        ' It takes the designer's place of the search controls, right of the buttons, so it never
        ' covers them whatever the form's width.
        grpAramaWrapper.Location = New System.Drawing.Point(btnKaydet.Right + 20, 20)

        lblArama.Location = New System.Drawing.Point(10, 5)
        txtArama.Location = New System.Drawing.Point(10, 28)

        ' Adding the label and box to the group's panel takes them out of their previous parent,
        ' since a control has only one parent.
        grpAramaWrapper.Panel.Controls.Add(lblArama)
        grpAramaWrapper.Panel.Controls.Add(txtArama)

        pnlTop.Controls.Add(grpAramaWrapper)

        Yenile()
    End Sub

    Private Sub Yenile()
        ' The old source is dropped first so the grid rebuilds its columns from the new table;
        ' the search filter carries over to it.
        Dim oncekiFiltre As String = If(TryCast(dgv.DataSource, DataTable)?.DefaultView.RowFilter, "")
        dgv.DataSource = Nothing
        Dim dt As DataTable = VeritabaniModulu.AracListele()

        ' The column is added only when absent, because adding it a second time would throw.
        If Not dt.Columns.Contains("AramaMetni") Then
            dt.Columns.Add("AramaMetni", GetType(String))
        End If

        For Each r As DataRow In dt.Rows
            ' Plate, brand and model are joined, spaces removed and lowercased, so "34 AB 123",
            ' "Ford", "Focus" become "34ab123fordfocus"; the search box normalizes its query the
            ' same way.
            r("AramaMetni") = (r("Plaka").ToString() & r("Marka").ToString() & r("Model").ToString()).Replace(" ", "").ToLower()
        Next

        ' Applied before binding so the grid shows only matching rows from the start.
        dt.DefaultView.RowFilter = oncekiFiltre
        dgv.DataSource = dt
        ' Auto sizing is turned off so the fixed widths set below are kept.
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        ' --- SÜTUN GÖRÜNÜMÜ, BAŞLIK İSİMLENDİRME VE SIRALAMA ---
        If dgv.Columns.Contains("Id") Then dgv.Columns("Id").Visible = False
        If dgv.Columns.Contains("Silindi") Then dgv.Columns("Silindi").Visible = False
        If dgv.Columns.Contains("AramaMetni") Then dgv.Columns("AramaMetni").Visible = False

        ' Genişliklerin Düzenlenmesi
        If dgv.Columns.Contains("Plaka") Then dgv.Columns("Plaka").Width = 100
        If dgv.Columns.Contains("Marka") Then dgv.Columns("Marka").Width = 120
        If dgv.Columns.Contains("Model") Then dgv.Columns("Model").Width = 120
        If dgv.Columns.Contains("Yil") Then
            dgv.Columns("Yil").HeaderText = "Yıl"
            dgv.Columns("Yil").Width = 60
        End If
        If dgv.Columns.Contains("GelisKM") Then
            dgv.Columns("GelisKM").HeaderText = "KM"
            dgv.Columns("GelisKM").Width = 80
        End If
        If dgv.Columns.Contains("GpsVarMi") Then
            dgv.Columns("GpsVarMi").HeaderText = "GPS"
            dgv.Columns("GpsVarMi").Width = 60
        End If
        If dgv.Columns.Contains("VizeBitis") Then
            dgv.Columns("VizeBitis").HeaderText = "Vize Bitiş"
            dgv.Columns("VizeBitis").Width = 90
            dgv.Columns("VizeBitis").DefaultCellStyle.Format = "dd.MM.yyyy"
        End If
        If dgv.Columns.Contains("VizeDurum") Then
            dgv.Columns("VizeDurum").HeaderText = "Vize Kalan"
            dgv.Columns("VizeDurum").Width = 120
        End If
        If dgv.Columns.Contains("AgirHasarli") Then
            dgv.Columns("AgirHasarli").HeaderText = "A. Hasar"
            dgv.Columns("AgirHasarli").Width = 70
        End If
        If dgv.Columns.Contains("KlasikAracMi") Then
            dgv.Columns("KlasikAracMi").Visible = False
        End If
        If dgv.Columns.Contains("TicariAracMi") Then
            dgv.Columns("TicariAracMi").Visible = False
        End If
        If dgv.Columns.Contains("AracTipi") Then
            dgv.Columns("AracTipi").HeaderText = "Tip"
            dgv.Columns("AracTipi").Width = 70
        End If

        ' SIRALAMA (vize ve kayıt tarihi sütunlarını ekranda sona taşır)
        Try
            ' Each column in turn is moved to the last position, which shifts the ones moved
            ' before it one slot left, so the last three positions end up as VizeBitis,
            ' VizeDurum, KayitTarihi. With 15 columns they get 12, 13 and 14.
            Dim sonIndex As Integer = dgv.Columns.Count
            If dgv.Columns.Contains("VizeBitis") Then dgv.Columns("VizeBitis").DisplayIndex = sonIndex - 1
            If dgv.Columns.Contains("VizeDurum") Then dgv.Columns("VizeDurum").DisplayIndex = sonIndex - 1
            If dgv.Columns.Contains("KayitTarihi") Then dgv.Columns("KayitTarihi").DisplayIndex = sonIndex - 1
        Catch
        End Try

        If dgv.Columns.Contains("YakitTipi") Then
            dgv.Columns("YakitTipi").HeaderText = "Yakıt"
            dgv.Columns("YakitTipi").Width = 80
        End If
        If dgv.Columns.Contains("KayitTarihi") Then
            dgv.Columns("KayitTarihi").HeaderText = "Kayıt Tarihi"
            dgv.Columns("KayitTarihi").Width = 110
            dgv.Columns("KayitTarihi").DefaultCellStyle.Format = "dd.MM.yyyy"
        End If

        ' A reload drops any editing selection, so the next save inserts unless a row is clicked
        ' again; the editor fields themselves are not cleared here.
        _seciliAracId = 0
        btnKaydet.Text = "Aracı Kaydet"
    End Sub

    ''' <summary>
    ''' Runs once the grid has bound its rows. It hides the rental flag, colours each row by rental
    ''' state and marks inspection cells by their text.
    ''' </summary>
    Private Sub dgv_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgv.DataBindingComplete
        If dgv.Columns.Contains("KiradaMi") Then
            dgv.Columns("KiradaMi").Visible = False
        End If

        ' Created once and reused for every marked cell on later bindings.
        If _kalinFont Is Nothing Then _kalinFont = New System.Drawing.Font(dgv.Font, System.Drawing.FontStyle.Bold)
        For Each row As DataGridViewRow In dgv.Rows
            ' --- DURUM RENKLENDİRME ---
            ' 1. Satır Rengi: Kirada ise Kırmızı, değilse Yeşil
            If row.Cells("KiradaMi").Value IsNot DBNull.Value AndAlso Convert.ToBoolean(row.Cells("KiradaMi").Value) Then
                row.DefaultCellStyle.BackColor = System.Drawing.Color.LightCoral
                row.DefaultCellStyle.ForeColor = System.Drawing.Color.DarkRed
            Else
                row.DefaultCellStyle.BackColor = System.Drawing.Color.LightGreen
                row.DefaultCellStyle.ForeColor = System.Drawing.Color.DarkGreen
            End If

            ' 2. Vize Bitimine Kalan Gün Sayısı Görseli (Uyarı Rengi)
            If dgv.Columns.Contains("VizeDurum") AndAlso row.Cells("VizeDurum").Value IsNot DBNull.Value Then
                Dim durum As String = row.Cells("VizeDurum").Value.ToString()
                ' The checks run in order. Text containing "Gecikti" or "Bitiyor" gets white on
                ' dark red and bold; otherwise text containing "Kaldı" is only made bold, and any
                ' other text keeps the row colours.
                If durum.Contains("Gecikti") OrElse durum.Contains("Bitiyor") Then
                    row.Cells("VizeDurum").Style.ForeColor = System.Drawing.Color.White
                    row.Cells("VizeDurum").Style.BackColor = System.Drawing.Color.DarkRed
                    row.Cells("VizeDurum").Style.Font = _kalinFont
                ElseIf durum.Contains("Kaldı") Then
                    ' Yalnızca kalın vurgu
                    row.Cells("VizeDurum").Style.Font = _kalinFont
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the clicked row into the editors; clicks on the header row (index -1) are ignored.
    ''' </summary>
    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellClick
        If e.RowIndex < 0 Then Return

        Dim row As DataGridViewRow = dgv.Rows(e.RowIndex)
        _seciliAracId = Convert.ToInt32(row.Cells("Id").Value)

        txtPlaka.Text = If(row.Cells("Plaka").Value IsNot Nothing, row.Cells("Plaka").Value.ToString(), "")
        txtMarka.Text = If(row.Cells("Marka").Value IsNot Nothing, row.Cells("Marka").Value.ToString(), "")
        txtModel.Text = If(row.Cells("Model").Value IsNot Nothing, row.Cells("Model").Value.ToString(), "")

        ' When a cell holds Nothing, the control keeps whatever it showed before.
        If row.Cells("Yil").Value IsNot Nothing Then
            numYil.Value = Convert.ToInt32(row.Cells("Yil").Value)
        End If

        If row.Cells("GelisKM").Value IsNot Nothing Then
            numKm.Value = Convert.ToInt32(row.Cells("GelisKM").Value)
        End If

        If row.Cells("YakitTipi").Value IsNot Nothing Then
            cbYakit.Text = row.Cells("YakitTipi").Value.ToString()
        End If

        ' A null inspection date leaves the date picker unchanged.
        If row.Cells("VizeBitis").Value IsNot Nothing AndAlso Not IsDBNull(row.Cells("VizeBitis").Value) Then
            dtVize.Value = Convert.ToDateTime(row.Cells("VizeBitis").Value)
        End If

        If row.Cells("GpsVarMi").Value IsNot Nothing Then chkGps.Checked = Convert.ToBoolean(row.Cells("GpsVarMi").Value)
        If row.Cells("AgirHasarli").Value IsNot Nothing Then chkHasar.Checked = Convert.ToBoolean(row.Cells("AgirHasarli").Value)

        ' Both flags fall back to unchecked when the column is missing or the value is null.
        If dgv.Columns.Contains("TicariAracMi") Then
            chkTicari.Checked = If(row.Cells("TicariAracMi").Value IsNot DBNull.Value AndAlso row.Cells("TicariAracMi").Value IsNot Nothing, Convert.ToBoolean(row.Cells("TicariAracMi").Value), False)
        Else
            chkTicari.Checked = False
        End If
        ' This box is set after the commercial one, so a row with both flags true ends with only
        ' the classic box checked; its handler unchecks the commercial box.
        If dgv.Columns.Contains("KlasikAracMi") Then
            If row.Cells("KlasikAracMi").Value IsNot Nothing AndAlso row.Cells("KlasikAracMi").Value IsNot DBNull.Value Then
                chkKlasik.Checked = Convert.ToBoolean(row.Cells("KlasikAracMi").Value)
            Else
                chkKlasik.Checked = False
            End If
        Else
            chkKlasik.Checked = False
        End If

        ' _seciliAracId is now positive, so the next save updates this vehicle.
        btnKaydet.Text = "Seçili Aracı Güncelle"
    End Sub


    ''' <summary>
    ''' Requires a plate, then inserts or updates depending on _seciliAracId; on success it clears
    ''' the editors and reloads the grid.
    ''' </summary>
    Private Sub btnKaydet_Click(sender As Object, e As EventArgs) Handles btnKaydet.Click
        If String.IsNullOrWhiteSpace(txtPlaka.Text) Then
            MessageBox.Show("Lütfen araç plakasını giriniz.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Plates are saved trimmed and in capitals, so " 34ab12 " is stored as "34AB12".
        Dim plaka As String = txtPlaka.Text.Trim().ToUpper()

        Try
            If _seciliAracId > 0 Then
                VeritabaniModulu.AracGuncelle(_seciliAracId, plaka, txtMarka.Text.Trim(), txtModel.Text.Trim(),
                Convert.ToInt32(numYil.Value), Convert.ToInt32(numKm.Value), chkGps.Checked, dtVize.Value,
                chkHasar.Checked, chkKlasik.Checked, cbYakit.Text, chkTicari.Checked)

                MessageBox.Show($"'{plaka}' plakalı araç başarıyla güncellendi.", "Araç Güncellendi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                VeritabaniModulu.AracKaydet(plaka, txtMarka.Text.Trim(), txtModel.Text.Trim(),
                    Convert.ToInt32(numYil.Value), Convert.ToInt32(numKm.Value), chkGps.Checked, dtVize.Value,
                    chkHasar.Checked, chkKlasik.Checked, cbYakit.Text, chkTicari.Checked)

                MessageBox.Show($"'{plaka}' plakalı araç başarıyla araç filosuna kaydedildi ve envantere işlendi.", "Araç Kaydedildi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Reached only when the database call succeeded; after an exception the editors keep
            ' the user's input so it can be corrected.
            btnTemizle_Click(Nothing, Nothing)
            Yenile()
        Catch ex As Exception
            MessageBox.Show("Araç kaydedilirken/güncellenirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the editors to their defaults: the current year, 0 km, the first fuel type,
    ''' inspection due one year from today and all flags off.
    ''' </summary>
    Private Sub btnTemizle_Click(sender As Object, e As EventArgs) Handles btnTemizle.Click
        _seciliAracId = 0
        btnKaydet.Text = "Aracı Kaydet"

        txtPlaka.Clear()
        txtMarka.Clear()
        txtModel.Clear()
        numYil.Value = DateTime.Now.Year
        numKm.Value = 0
        ' Guarded because setting index 0 on an empty list would throw.
        If cbYakit.Items.Count > 0 Then cbYakit.SelectedIndex = 0
        dtVize.Value = DateTime.Now.AddYears(1)
        chkGps.Checked = False
        chkHasar.Checked = False
        chkTicari.Checked = False
        chkKlasik.Checked = False

        dgv.ClearSelection()
    End Sub


    ''' <summary>
    ''' Deletes the grid's first selected row, which need not be the row loaded into the editors;
    ''' after confirmation it calls AracSil, then clears the editors and reloads.
    ''' </summary>
    Private Sub btnSil_Click(sender As Object, e As EventArgs) Handles btnSil.Click
        If dgv.SelectedRows.Count > 0 Then
            Dim id As Integer = Convert.ToInt32(dgv.SelectedRows(0).Cells("Id").Value)
            Dim plaka As String = dgv.SelectedRows(0).Cells("Plaka").Value.ToString()

            If MessageBox.Show($"'{plaka}' plakalı aracı filodan silmek / arşivlemek istediğinize emin misiniz?", "Silme Onayı", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Try
                    VeritabaniModulu.AracSil(id)
                    MessageBox.Show($"'{plaka}' plakalı araç başarıyla filodan kaldırıldı/arşivlendi.", "Araç Silindi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Clearing resets _seciliAracId, so the removed vehicle can't be updated
                    ' afterwards.
                    btnTemizle_Click(Nothing, Nothing)
                    Yenile()
                Catch ex As Exception
                    MessageBox.Show("Araç silinirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Else
            MessageBox.Show("Lütfen silmek istediğiniz aracı listeden seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub chkKlasik_CheckedChanged(sender As Object, e As EventArgs) Handles chkKlasik.CheckedChanged
        ' Keeps the classic and commercial boxes exclusive. Unchecking the other box fires its
        ' handler, which does nothing when unchecked, so the pair doesn't loop.
        If chkKlasik.Checked Then chkTicari.Checked = False
    End Sub

    Private Sub chkTicari_CheckedChanged(sender As Object, e As EventArgs) Handles chkTicari.CheckedChanged
        If chkTicari.Checked Then chkKlasik.Checked = False
    End Sub

    Private Sub txtArama_TextChanged(sender As Object, e As EventArgs) Handles txtArama.TextChanged
        ' Errors while building or applying the filter are swallowed, so typing never raises a
        ' message.
        Try
            Dim dt As DataTable = TryCast(dgv.DataSource, DataTable)
            If dt IsNot Nothing Then
                ' Normalized like AramaMetni, so typing "34 AB" matches the stored "34ab...".
                Dim aranan As String = txtArama.Text.Trim().Replace(" ", "").ToLower()
                ' A blank query clears the filter and shows every row.
                If String.IsNullOrWhiteSpace(aranan) Then
                    dt.DefaultView.RowFilter = ""
                Else
                    ' Filtre ifadesindeki özel karakterler kaçırılır
                    Dim sb As New System.Text.StringBuilder()
                    For Each ch As Char In aranan
                        Select Case ch
                            ' A single quote is doubled so it stays inside the filter's string
                            ' literal.
                            Case "'"c
                                sb.Append("''")
                            ' Brackets make LIKE treat wildcard and bracket characters literally.
                            Case "["c, "]"c, "*"c, "%"c
                                sb.Append("[").Append(ch).Append("]")
                            Case Else
                                sb.Append(ch)
                        End Select
                    Next
                    ' For the query "a%b" the filter becomes AramaMetni LIKE '%a[%]b%', which
                    ' matches that text anywhere in the column.
                    dt.DefaultView.RowFilter = String.Format("AramaMetni LIKE '%{0}%'", sb.ToString())
                End If
            End If
        Catch
        End Try
    End Sub

End Class
