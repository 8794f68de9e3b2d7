' Lists rental contracts in a grid and offers actions on each one: opening or regenerating the
' contract documents, printing, e-mailing, taking a vehicle back, deleting, SMS or wet-signature
' approval, and KABİS reporting. Yenile loads the table from VeritabaniModulu, adds a hidden
' lower-cased search column, formats the columns and colours the rows. FiltreUygula narrows the
' table's DefaultView using the selected status tab and the search box. Every action handler works
' on the first selected grid row, passing its Id to the database module or the Servisler services,
' and most call Yenile(False) afterwards so the grid shows the change. The current row filter is
' the state that survives each reload, and right-clicking a row selects it first so that
' context-menu actions apply to the clicked contract.
Option Strict Off
Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' The form declares no fields of its own. The state its handlers share lives in controls: the
''' DataTable bound to dgv, that table's DefaultView.RowFilter, the Checked flags of the status tab
''' buttons and the text of txtArama. Because every action reads dgv.SelectedRows(0), a handler run
''' while nothing is selected stops with a warning before reaching the database or the services.
''' </summary>
Public Class SozlesmeListeForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Rearranges the designer layout at run time, builds the two dropdown menus and the grid's
    ''' right-click menu, wires the grid's mouse events, and then performs the first load.
    ''' Yenile(False) runs last, after the grid already has its context menu and handlers, and
    ''' passes False so that opening the form shows no message box.
    ''' </summary>
    Private Sub SozlesmeListeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Arama Kutusunu Group Box içine al ve sağ üste konumlandır
        Dim grpArama As New Krypton.Toolkit.KryptonGroupBox()
        grpArama.Values.Heading = "Hızlı Arama"
        ' The group box is 20 pixels wider than the search box, which leaves room for the 10-pixel
        ' left margin set below; a 200-pixel box gives a 220-pixel group. The x position puts the
        ' group's right edge 20 pixels inside pnlTop, and the Top|Right anchor keeps it there when
        ' the panel is resized.
        grpArama.Size = New Size(txtArama.Width + 20, 85)
        grpArama.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        grpArama.Location = New Point(pnlTop.Width - grpArama.Width - 20, 20)

        lblArama.Location = New Point(10, 5)
        txtArama.Location = New Point(10, 28)

        ' Adding lblArama and txtArama to the group's panel moves them out of their designer
        ' parent, because a WinForms control has only one parent. The locations assigned just
        ' above are therefore relative to the group panel, not to pnlTop.
        grpArama.Panel.Controls.Add(lblArama)
        grpArama.Panel.Controls.Add(txtArama)
        pnlTop.Controls.Add(grpArama)

        ' İşlem Menüleri (Context Menu) Kurulumu
        ' Menü 1: Sözleşme İşlemleri Dropdown
        btnKiraSozlesmesi.Visible = False
        ' These designer buttons keep their Handles clauses but are hidden. Their Click handlers
        ' are reused through AddressOf by the dropdowns and the right-click menu, so those actions
        ' are reachable only through the menus. btnYenile and btnSozlesmeSil are the only action
        ' buttons left visible.
        btnCerceveSozlesmesi.Visible = False
        btnHerIkiSozlesme.Visible = False
        btnTeslimTutanagi.Visible = False
        btnEOnay.Visible = False
        btnKabisBildir.Visible = False
        btnKabisPortal.Visible = False
        btnKabisKopyala.Visible = False
        btnKabisManuel.Visible = False
        btnIade.Visible = False

        Dim btnSozParent As New Krypton.Toolkit.KryptonButton()
        btnSozParent.Text = "Sözleşme İşlemleri ▼"
        ' The dropdowns and the repositioned designer buttons form one row at y 8, each 35 pixels
        ' high. The spans are 15–235 and 250–450 for the dropdowns, then btnYenile at 470–570 and
        ' btnSozlesmeSil at 590–730, with lblBilgi starting at 750. Widening one of them means
        ' shifting everything to its right.
        btnSozParent.Location = New Point(15, 8)
        btnSozParent.Size = New Size(220, 35)
        ' Each click builds a fresh ContextMenuStrip and shows it at (0, Height) relative to the
        ' button, which places it directly under the button's bottom edge. The menu items carry no
        ' contract data; each handler reads the grid selection itself when it runs.
        AddHandler btnSozParent.Click, Sub(s, ev)
            Dim sozMenu As New ContextMenuStrip()
            sozMenu.Font = New Font("Segoe UI", 9.5!)
            sozMenu.Items.Add("🚗 Seçili Aracı İade Al", Nothing, AddressOf btnIade_Click)
            sozMenu.Items.Add(New ToolStripSeparator())
            sozMenu.Items.Add("📄 1. İmzalı Kira Sözleşmesi (PDF)", Nothing, AddressOf btnKiraSozlesmesi_Click)
            sozMenu.Items.Add("📑 2. İmzalı Çerçeve Sözleşmesi (PDF)", Nothing, AddressOf btnCerceveSozlesmesi_Click)
            sozMenu.Items.Add("📚 Her İki Sözleşmeyi Birlikte Aç (PDF)", Nothing, AddressOf btnHerIkiSozlesme_Click)
            sozMenu.Items.Add("📝 Araç Teslim ve Kontrol Tutanağı", Nothing, AddressOf btnTeslimTutanagi_Click)
            sozMenu.Items.Add(New ToolStripSeparator())
            sozMenu.Items.Add("🖨️ Sözleşmeleri Yazdır (Bas)", Nothing, AddressOf SagTikYazdir_Click)
            sozMenu.Items.Add("✉️ Sözleşmeyi Müşteriye E-Posta Gönder", Nothing, AddressOf SagTikEpostaGonder_Click)
            sozMenu.Items.Add("📱 E-Onay Al (SMS ile Çift OTP)", Nothing, AddressOf btnEOnay_Click)
            sozMenu.Show(btnSozParent, 0, btnSozParent.Height)
        End Sub

        ' Menü 2: KABİS İşlemleri Dropdown
        Dim btnKabisParent As New Krypton.Toolkit.KryptonButton()
        btnKabisParent.Text = "KABİS İşlemleri ▼"
        btnKabisParent.Location = New Point(250, 8)
        btnKabisParent.Size = New Size(200, 35)
        ' Follows the same pattern as the contract dropdown. This menu is the only route to
        ' btnKabisBildir_Click, because the grid's right-click menu offers copying, the portal and
        ' manual marking but not automatic submission.
        AddHandler btnKabisParent.Click, Sub(s, ev)
            Dim kabisMenu As New ContextMenuStrip()
            kabisMenu.Font = New Font("Segoe UI", 9.5!)
            kabisMenu.Items.Add("📡 KABİS'e Otomatik Gönder", Nothing, AddressOf btnKabisBildir_Click)
            kabisMenu.Items.Add("🌐 KABİS Portalı (EGM)", Nothing, AddressOf btnKabisPortal_Click)
            kabisMenu.Items.Add("📋 KABİS Bilgilerini Panoya Kopyala", Nothing, AddressOf btnKabisKopyala_Click)
            kabisMenu.Items.Add("✓ Bildirildi Olarak İşaretle", Nothing, AddressOf btnKabisManuel_Click)
            kabisMenu.Show(btnKabisParent, 0, btnKabisParent.Height)
        End Sub

        pnlTop.Controls.Add(btnSozParent)
        pnlTop.Controls.Add(btnKabisParent)

        ' DataGrid çift tıklama olayı
        AddHandler dgv.CellDoubleClick, AddressOf btnKiraSozlesmesi_Click

        ' Grid içi Sağ Tık Menüsü Kurulumu
        Dim ctxMenu As New ContextMenuStrip()
        ctxMenu.Font = New Font("Segoe UI", 9.5!)

        ' Unlike the dropdowns, this menu is built once and kept for the form's lifetime. It lists
        ' the same document and KABİS actions in a different order and adds deletion.
        ctxMenu.Items.Add("📄 1. Kira Sözleşmesini Aç (PDF/Word)", Nothing, AddressOf btnKiraSozlesmesi_Click)
        ctxMenu.Items.Add("📑 2. Operasyonel Çerçeve Sözleşmesini Aç (PDF/Word)", Nothing, AddressOf btnCerceveSozlesmesi_Click)
        ctxMenu.Items.Add("📚 Her İki Sözleşmeyi Birlikte Aç (PDF)", Nothing, AddressOf btnHerIkiSozlesme_Click)
        ctxMenu.Items.Add("📝 Araç Teslim ve Kontrol Tutanağını Aç", Nothing, AddressOf btnTeslimTutanagi_Click)
        ctxMenu.Items.Add(New ToolStripSeparator())
        ctxMenu.Items.Add("🖨️ Sözleşmeleri Yazdır (Bas)", Nothing, AddressOf SagTikYazdir_Click)
        ctxMenu.Items.Add("✉️ Sözleşmeyi Müşteriye E-Posta Gönder", Nothing, AddressOf SagTikEpostaGonder_Click)
        ctxMenu.Items.Add("📱 SMS ile E-İmza Onayı Başlat (Çift OTP)", Nothing, AddressOf btnEOnay_Click)
        ctxMenu.Items.Add(New ToolStripSeparator())
        ctxMenu.Items.Add("🚗 Seçili Aracı İade Al", Nothing, AddressOf btnIade_Click)
        ctxMenu.Items.Add("📋 KABİS Bildirim Bilgilerini Kopyala", Nothing, AddressOf btnKabisKopyala_Click)
        ctxMenu.Items.Add("🌐 EGM KABİS Portalını Aç", Nothing, AddressOf btnKabisPortal_Click)
        ctxMenu.Items.Add("✓ KABİS Bildirildi Olarak İşaretle", Nothing, AddressOf btnKabisManuel_Click)
        ctxMenu.Items.Add(New ToolStripSeparator())
        ctxMenu.Items.Add("🗑️ Sözleşmeyi Kalıcı Olarak Sil", Nothing, AddressOf btnSozlesmeSil_Click)

        ' Assigning the strip to dgv.ContextMenuStrip makes it open on a right-click anywhere in
        ' the grid. Together with the double-click wiring above, which reuses
        ' btnKiraSozlesmesi_Click because its EventArgs parameter accepts the cell event
        ' arguments, the grid itself serves as the main entry point for these actions.
        dgv.ContextMenuStrip = ctxMenu

        ' CellMouseDown fires on the press, before the right-click menu appears, so
        ' dgv_CellMouseDown can move the selection to the clicked row first. Without it, menu
        ' actions would act on whichever row was selected earlier.
        AddHandler dgv.CellMouseDown, AddressOf dgv_CellMouseDown

        ' Alt butonları gruplandır
        btnYenile.Location = New Point(470, 8)
        btnYenile.Size = New Size(100, 35)
        btnSozlesmeSil.Location = New Point(590, 8)
        btnSozlesmeSil.Size = New Size(140, 35)

        lblBilgi.Location = New Point(750, 15)

        Yenile(False) ' Form ilk açıldığında kullanıcıya mesaj gösterme
    End Sub

    ''' <summary>
    ''' The single refresh path, called on load, from the Yenile button and after every action that
    ''' changes a contract. It reloads all contracts through VeritabaniModulu.SozlesmeListele,
    ''' rebinds the grid, formats the columns, colours the rows and updates lblBilgi. The filter
    ''' active before the reload is carried over, so a refresh never resets the chosen tab or search
    ''' text. Any exception is caught and shown in a message box. Because the grid is detached
    ''' before loading, a failure in the database call leaves it empty.
    ''' </summary>
    Private Sub Yenile(Optional ByVal kullaniciyaMesajVer As Boolean = True)
        Try
            ' Veri kaynağını temizle
            Dim oncekiFiltre As String = If(TryCast(dgv.DataSource, DataTable)?.DefaultView.RowFilter, "")
            ' The old filter is read from the bound table before the table is detached. On the
            ' first load DataSource is Nothing, so TryCast and the ?. chain both yield Nothing and
            ' If supplies an empty filter.
            dgv.DataSource = Nothing

            ' Tüm sözleşmeleri veritabanından çek
            Dim dt As DataTable = VeritabaniModulu.SozlesmeListele()

            ' Arama metni sütununu ekle (Performanslı canlı filtreleme için)
            If Not dt.Columns.Contains("AramaMetni") Then
                ' The Contains check keeps the column from being added twice if the returned table
                ' already has it; DataTable.Columns.Add throws on a duplicate name.
                dt.Columns.Add("AramaMetni", GetType(String))
            End If

            For Each row As DataRow In dt.Rows
                ' AramaMetni joins company, plate and status, removes spaces and lower-cases the
                ' result, just as FiltreUygula normalises the search text. For example, "Demo
                ' Firma", "34 ABC 12" and "Aktif" become "demofirma34abc12aktif", so typing "34
                ' abc" (normalised to "34abc") finds it. A DBNull field converts to an empty
                ' string and simply drops out of the joined text.
                row("AramaMetni") = (row("FirmaAdi").ToString() & row("Plaka").ToString() & row("Durum").ToString()).Replace(" ", "").ToLower()
            Next

            ' Gridi doldur; sekme ve arama süzgeci yeni tabloda da geçerli kalır
            dt.DefaultView.RowFilter = oncekiFiltre
            ' Binding a DataTable actually binds its DefaultView, so the filter placed on
            ' DefaultView just before decides which rows the grid shows from the start.
            dgv.DataSource = dt

            ' Sütun niteliklerini ayarla
            dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            ' Automatic sizing was switched off just above so that the fixed widths assigned here
            ' are kept. Every column setting is guarded by Columns.Contains, so a column the query
            ' did not return is skipped instead of throwing. The grid's columns are generated from
            ' the DataTable and carry its column names.
            If dgv.Columns.Contains("Id") Then
                dgv.Columns("Id").HeaderText = "No"
                dgv.Columns("Id").Width = 50
            End If
            ' MusteriId and AracId stay in the table but are hidden. AramaMetni must remain a real
            ' column because FiltreUygula filters on it, but the user never sees it.
            If dgv.Columns.Contains("MusteriId") Then dgv.Columns("MusteriId").Visible = False
            If dgv.Columns.Contains("AramaMetni") Then dgv.Columns("AramaMetni").Visible = False
            If dgv.Columns.Contains("AracId") Then dgv.Columns("AracId").Visible = False

            If dgv.Columns.Contains("FirmaAdi") Then
                dgv.Columns("FirmaAdi").HeaderText = "Müşteri / Firma"
                dgv.Columns("FirmaAdi").Width = 180
            End If
            If dgv.Columns.Contains("Telefon") Then dgv.Columns("Telefon").HeaderText = "Telefon"
            If dgv.Columns.Contains("Plaka") Then dgv.Columns("Plaka").HeaderText = "Plaka"
            If dgv.Columns.Contains("AracModel") Then
                dgv.Columns("AracModel").HeaderText = "Araç Marka/Model"
                dgv.Columns("AracModel").Width = 150
            End If
            If dgv.Columns.Contains("KiralamaTipi") Then dgv.Columns("KiralamaTipi").HeaderText = "Tip"
            If dgv.Columns.Contains("Sure") Then dgv.Columns("Sure").HeaderText = "Süre"

            If dgv.Columns.Contains("BaslangicTarihi") Then
                dgv.Columns("BaslangicTarihi").HeaderText = "Başlangıç"
                ' The format string affects only how the cell is displayed; the cell keeps its
                ' DateTime value, so sorting the column stays chronological.
                dgv.Columns("BaslangicTarihi").DefaultCellStyle.Format = "dd.MM.yyyy"
                dgv.Columns("BaslangicTarihi").Width = 85
            End If

            If dgv.Columns.Contains("BitisTarihi") Then
                dgv.Columns("BitisTarihi").HeaderText = "Bitiş"
                dgv.Columns("BitisTarihi").DefaultCellStyle.Format = "dd.MM.yyyy"
                dgv.Columns("BitisTarihi").Width = 85
            End If

            If dgv.Columns.Contains("KalanGun") Then
                dgv.Columns("KalanGun").HeaderText = "Kalan Süre"
                dgv.Columns("KalanGun").Width = 115
                ' Sırasını BitisTarihi'nden hemen sonra yap
                If dgv.Columns.Contains("BitisTarihi") Then
                    ' Math.Min keeps the target inside the valid DisplayIndex range of 0 to
                    ' Count-1. With BitisTarihi at display position 9 in a 20-column grid,
                    ' KalanGun moves to 10. If BitisTarihi were already last, the index is clamped
                    ' to Count-1 instead of going one past the end.
                    dgv.Columns("KalanGun").DisplayIndex = System.Math.Min(dgv.Columns.Count - 1, dgv.Columns("BitisTarihi").DisplayIndex + 1)
                End If
            End If

            If dgv.Columns.Contains("TeslimKm") Then
                dgv.Columns("TeslimKm").HeaderText = "Teslim KM"
                ' N0 shows group separators and no decimals in the current culture, and right
                ' alignment lines up the digits. A kilometre value of 125000 shows as 125.000
                ' under a Turkish culture or as 125,000 under an English one.
                dgv.Columns("TeslimKm").DefaultCellStyle.Format = "N0"
                dgv.Columns("TeslimKm").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If

            If dgv.Columns.Contains("KmSiniri") Then
                dgv.Columns("KmSiniri").HeaderText = "KM Limiti"
                dgv.Columns("KmSiniri").DefaultCellStyle.Format = "N0"
                dgv.Columns("KmSiniri").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If

            If dgv.Columns.Contains("PeriyotTutari") Then
                dgv.Columns("PeriyotTutari").HeaderText = "Kira Bedeli"
                ' N2 keeps two decimals for amounts: 1500 displays as 1.500,00 or 1,500.00
                ' depending on the culture. The stored value is unchanged.
                dgv.Columns("PeriyotTutari").DefaultCellStyle.Format = "N2"
                dgv.Columns("PeriyotTutari").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If

            If dgv.Columns.Contains("ToplamTutar") Then
                dgv.Columns("ToplamTutar").HeaderText = "Toplam Tutar"
                dgv.Columns("ToplamTutar").DefaultCellStyle.Format = "N2"
                dgv.Columns("ToplamTutar").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If

            If dgv.Columns.Contains("Durum") Then dgv.Columns("Durum").HeaderText = "Durum"

            ' Gizle
            If dgv.Columns.Contains("KmAsimUcreti") Then dgv.Columns("KmAsimUcreti").Visible = False
            ' Return and overage fields stay in the table but are hidden. SozlesmeNo is hidden as
            ' well; btnKabisKopyala_Click reads it from the contract detail rather than from the
            ' grid.
            If dgv.Columns.Contains("IadeTarihi") Then dgv.Columns("IadeTarihi").Visible = False
            If dgv.Columns.Contains("IadeKm") Then dgv.Columns("IadeKm").Visible = False
            If dgv.Columns.Contains("AsimBedeli") Then dgv.Columns("AsimBedeli").Visible = False
            If dgv.Columns.Contains("SozlesmeNo") Then dgv.Columns("SozlesmeNo").Visible = False

            ' KABİS sütun ayarları
            If dgv.Columns.Contains("KabisDurumu") Then
                dgv.Columns("KabisDurumu").HeaderText = "KABİS Durumu"
                dgv.Columns("KabisDurumu").DisplayIndex = 7 ' Önlerde göster
                dgv.Columns("KabisDurumu").Width = 180
            End If
            ' The raw KABİS fields are hidden. The visible KabisDurumu text is what the colouring
            ' below and btnKabisManuel_Click read.
            If dgv.Columns.Contains("KabisBildirildi") Then dgv.Columns("KabisBildirildi").Visible = False
            If dgv.Columns.Contains("KabisBildirimTarihi") Then dgv.Columns("KabisBildirimTarihi").Visible = False
            If dgv.Columns.Contains("KabisSonucNotu") Then dgv.Columns("KabisSonucNotu").Visible = False

            ' E-Onay ayarları
            If dgv.Columns.Contains("EOnayDurumu") Then dgv.Columns("EOnayDurumu").Visible = False
            ' EOnayDurumu is hidden but kept in the table. The document and print handlers read it
            ' from the selected row to choose between the archived signed PDFs and regenerating
            ' the documents.
            If dgv.Columns.Contains("EOnayKodu") Then dgv.Columns("EOnayKodu").Visible = False
            If dgv.Columns.Contains("EOnayTarihi") Then dgv.Columns("EOnayTarihi").Visible = False
            If dgv.Columns.Contains("EOnayTelefon") Then dgv.Columns("EOnayTelefon").Visible = False

            If dgv.Columns.Contains("OnayDurumu") Then
                dgv.Columns("OnayDurumu").HeaderText = "E-Onay / İmza Durumu"
                ' This runs after KabisDurumu was placed at 7. Moving OnayDurumu to 4 from a
                ' position further right shifts the columns in between one place to the right, so
                ' KabisDurumu can end up at 8. The final column order therefore depends on the
                ' sequence of these DisplayIndex assignments.
                dgv.Columns("OnayDurumu").DisplayIndex = 4
                dgv.Columns("OnayDurumu").Width = 200
            End If

            ' Satır renkleri ve Kalan Gün uyarıları
            Dim iadeSayisi As Integer = 0
            ' Both counters are tallied while walking the grid rows, which come from the filtered
            ' view. With a status tab active, they count only the visible contracts.
            Dim aktifSayisi As Integer = 0

            ' The loop walks the grid rows rather than the table, so it styles exactly the rows
            ' present in the view at this moment.
            For Each row As DataGridViewRow In dgv.Rows
                ' A DBNull status is not Nothing, so such a row still enters this block. Its text
                ' is empty rather than "Aktif", so it is greyed and counted as returned. Only the
                ' exact text "Aktif" gets the green style; every other status, including pending
                ' or cancelled ones, falls into the grey branch and the İade count.
                If row.Cells("Durum").Value IsNot Nothing Then
                    Dim durumText As String = row.Cells("Durum").Value.ToString()
                    If durumText = "Aktif" Then
                        ' Satırın tamamını yeşil zeminli yap
                        row.DefaultCellStyle.BackColor = Color.FromArgb(235, 247, 238)
                        row.DefaultCellStyle.ForeColor = Color.FromArgb(20, 90, 50)
                        aktifSayisi += 1
                    Else
                        ' İade Sözleşmeleri Gri olsun
                        row.DefaultCellStyle.BackColor = Color.FromArgb(242, 243, 244)
                        row.DefaultCellStyle.ForeColor = Color.FromArgb(127, 140, 141)
                        iadeSayisi += 1
                    End If
                End If

                ' Kalan gün kolonuna özel renk özellikleri (Gecikmiş, Bugün/Yarın, Kaldı)
                If dgv.Columns.Contains("KalanGun") AndAlso row.Cells("KalanGun").Value IsNot Nothing Then
                    ' The checks run in order and stop at the first match, so a text containing
                    ' "Gecikti" turns red even if it also contains another keyword. "İade Alındı"
                    ' must match exactly, while the others are substring matches. Text that
                    ' matches none of them keeps the row's colours.
                    Dim kalanText As String = row.Cells("KalanGun").Value.ToString()
                    If kalanText.Contains("Gecikti") Then
                        row.Cells("KalanGun").Style.ForeColor = Color.FromArgb(192, 0, 0) ' Kırmızı
                        row.Cells("KalanGun").Style.BackColor = Color.FromArgb(255, 235, 235)
                        row.Cells("KalanGun").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    ElseIf kalanText.Contains("Bugün") OrElse kalanText.Contains("Yarın") Then
                        row.Cells("KalanGun").Style.ForeColor = Color.FromArgb(211, 84, 0) ' Turuncu/Kırmızı
                        row.Cells("KalanGun").Style.BackColor = Color.FromArgb(254, 249, 231)
                        row.Cells("KalanGun").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    ElseIf kalanText.Contains("Kaldı") Then
                        row.Cells("KalanGun").Style.ForeColor = Color.FromArgb(20, 90, 50) ' Yeşil / Filo rengiyle uyumlu
                        row.Cells("KalanGun").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    ElseIf kalanText = "İade Alındı" Then
                        row.Cells("KalanGun").Style.ForeColor = Color.FromArgb(127, 140, 141) ' Gri
                    End If
                End If

                ' OnayDurumu sütunu renklendirmesi
                If dgv.Columns.Contains("OnayDurumu") AndAlso row.Cells("OnayDurumu").Value IsNot Nothing Then
                    Dim onayText As String = row.Cells("OnayDurumu").Value.ToString()
                    ' The keywords here are written without Turkish characters, and
                    ' String.Contains is an ordinal, case-sensitive comparison. A stored text must
                    ' therefore contain, for example, "Onayli" and not "Onaylı" to turn green. Any
                    ' other text keeps the row style.
                    If onayText.Contains("SMS Onayli") Then
                        row.Cells("OnayDurumu").Style.ForeColor = Color.FromArgb(20, 90, 50) ' Yeşil
                        row.Cells("OnayDurumu").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    ElseIf onayText.Contains("Bekliyor") Then
                        row.Cells("OnayDurumu").Style.ForeColor = Color.FromArgb(211, 84, 0) ' Turuncu
                        row.Cells("OnayDurumu").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    ElseIf onayText.Contains("Islak") Then
                        row.Cells("OnayDurumu").Style.ForeColor = Color.FromArgb(41, 128, 185) ' Mavi
                        row.Cells("OnayDurumu").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    End If
                End If

                ' KabisDurumu sütunu renklendirmesi
                If dgv.Columns.Contains("KabisDurumu") AndAlso row.Cells("KabisDurumu").Value IsNot Nothing Then
                    Dim kabisText As String = row.Cells("KabisDurumu").Value.ToString()
                    ' "Bildirildi" is tested first. A value such as "Bildirilmedi" does not
                    ' contain it, because the letters differ after "Bildiril", so it falls through
                    ' to the orange default unless it also contains one of the error markers.
                    If kabisText.Contains("Bildirildi") Then
                        row.Cells("KabisDurumu").Style.ForeColor = Color.FromArgb(20, 90, 50) ' Yeşil
                        row.Cells("KabisDurumu").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    ElseIf kabisText.Contains("Hata") OrElse kabisText.Contains("DNS") OrElse kabisText.Contains("Gerekli") OrElse kabisText.Contains("Portaldan") Then
                        row.Cells("KabisDurumu").Style.ForeColor = Color.FromArgb(192, 57, 43) ' Kırmızı
                        row.Cells("KabisDurumu").Style.Font = New Font(dgv.Font, FontStyle.Bold)
                    Else
                        ' Varsayılan veya "Bekliyor" ise
                        row.Cells("KabisDurumu").Style.ForeColor = Color.FromArgb(211, 84, 0) ' Turuncu
                    End If
                End If
            Next

            ' dgv.Rows.Count reflects the filtered view, so the total is the number of visible
            ' rows. For example, 12 rows of which 9 are active give "Toplam: 12 Sözleşme (9 Aktif,
            ' 3 İade)".
            lblBilgi.Text = $"Toplam: {dgv.Rows.Count} Sözleşme ({aktifSayisi} Aktif, {iadeSayisi} İade)"

            If kullaniciyaMesajVer Then
                MessageBox.Show($"Sözleşme listesi başarıyla güncellendi.{vbCrLf}Toplam {dgv.Rows.Count} sözleşme kaydı listelendi ({aktifSayisi} aktif, {iadeSayisi} iade edilmiş).", "Liste Yenilendi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Failures from the database call, the filter assignment or the formatting all end
            ' here. The success message is skipped, and lblBilgi keeps its previous text if the
            ' failure came before it was set.
            MessageBox.Show("Sözleşme listesi yüklenirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only a contract whose status is exactly "Aktif" can be taken back; any other status is
    ''' reported as already returned and the method stops. The work is done by IadeAlForm, created
    ''' with the contract Id. The list reloads only when that dialog closes with OK, so cancelling
    ''' leaves the grid untouched.
    ''' </summary>
    Private Sub btnIade_Click(sender As Object, e As EventArgs) Handles btnIade.Click
        ' Seçili satırı kontrol et
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen iade almak istediğiniz sözleşmeyi listeden tıklayarak seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        ' A DBNull status converts to an empty string, which is not "Aktif", so such a row takes
        ' the already-returned path.
        Dim durum As String = row.Cells("Durum").Value.ToString()
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()

        If durum <> "Aktif" Then
            MessageBox.Show($"'{plaka}' plakalı araca ait sözleşme zaten iade alınmış ve tamamlanmıştır!", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim sozlesmeId As Integer = Convert.ToInt32(row.Cells("Id").Value)

        ' Iade Al formunu göster
        Using frmIade As New IadeAlForm(sozlesmeId)
            ' ShowDialog blocks until the return form closes. Yenile(False) runs after the success
            ' message so that the row's new status and colour appear.
            If frmIade.ShowDialog() = DialogResult.OK Then
                MessageBox.Show($"'{plaka}' ({musteri}) plakalı aracın iade işlemi tamamlandı ve filo durumu güncellendi.", "İade Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Yenile(False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Finds or builds the rental contract for the selected row and opens it through the shell; it
    ''' also runs on a grid double-click. A contract whose EOnayDurumu is exactly "Onaylandi" first
    ''' looks for its archived signed PDF under the "KIRA_SOZLESMESI" key. Any other state
    ''' regenerates the document, including "Manuel", which the wet-signature path in btnEOnay_Click
    ''' writes.
    ''' </summary>
    Private Sub btnKiraSozlesmesi_Click(sender As Object, e As EventArgs) Handles btnKiraSozlesmesi.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen Kira Sözleşmesini (Ek-1) açmak istediğiniz sözleşmeyi listeden seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()
        Dim durum As String = row.Cells("Durum").Value.ToString()
        ' The value is read only when the column exists and the cell is not Nothing. A DBNull cell
        ' gives an empty string, which never equals "Onaylandi", so such contracts always take the
        ' regeneration branch.
        Dim eOnayDurumu As String = If(dgv.Columns.Contains("EOnayDurumu") AndAlso row.Cells("EOnayDurumu").Value IsNot Nothing, row.Cells("EOnayDurumu").Value.ToString(), "")

        Try
            Dim pdfDosyaYolu As String = ""

            ' E-Onay tamamlanmışsa arşivlenen imzalı PDF'yi ara
            If eOnayDurumu = "Onaylandi" Then
                pdfDosyaYolu = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "KIRA_SOZLESMESI")
                ' The archived path is used only when it is non-empty and the file still exists. A
                ' recorded path whose file has disappeared falls through to regeneration.
                If Not String.IsNullOrEmpty(pdfDosyaYolu) AndAlso File.Exists(pdfDosyaYolu) Then
                    ' Arşivlenmiş imzalı PDF bulundu, onu kullan
                Else
                    ' Arşiv bulunamadı, belgeyi yeniden oluştur
                    Try
                        ' MevcutSozlesmelereImzaEkle is attempted before regenerating, and its
                        ' exceptions are discarded, so a failure there does not stop the document
                        ' from being produced.
                        Servisler.WordServisi.MevcutSozlesmelereImzaEkle(id)
                    Catch
                    End Try
                    ' KiraSozlesmesiOlustur returns the generated document's path. ChangeExtension
                    ' swaps only the extension, so Kira_12.docx becomes Kira_12.pdf in the same
                    ' folder. That PDF is preferred when it exists; otherwise the returned file
                    ' itself is opened.
                    Dim docxYoluFallback As String = Servisler.WordServisi.KiraSozlesmesiOlustur(id, False)
                    Dim pdfYoluFallback As String = System.IO.Path.ChangeExtension(docxYoluFallback, ".pdf")
                    pdfDosyaYolu = If(File.Exists(pdfYoluFallback), pdfYoluFallback, docxYoluFallback)
                End If
            Else
                ' Onaylanmamış sözleşme: belgeyi yeniden oluştur
                Dim docxYolu As String = Servisler.WordServisi.KiraSozlesmesiOlustur(id, False)
                Dim pdfYolu As String = System.IO.Path.ChangeExtension(docxYolu, ".pdf")
                pdfDosyaYolu = If(File.Exists(pdfYolu), pdfYolu, docxYolu)
            End If

            ' Kira Sozlesmesini ac
            Try
                ' UseShellExecute True hands the path to the application registered for the file
                ' type. If the launch fails, a warning that still shows the path is displayed and
                ' the method returns, so the success message below appears only after a successful
                ' launch.
                Process.Start(New ProcessStartInfo(pdfDosyaYolu) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show($"Belge hazırlandı ancak açılamadı: {ex.Message}{vbCrLf}{vbCrLf}Belge:{vbCrLf}{pdfDosyaYolu}", "Belge Açılamadı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try

            MessageBox.Show($"1. KİRA SÖZLEŞMESİ (EK-1 PROTOKOL) başarıyla açıldı!{vbCrLf}{vbCrLf}Müşteri: {musteri}{vbCrLf}Plaka: {plaka}{vbCrLf}{vbCrLf}Açılan Belge:{vbCrLf}{pdfDosyaYolu}", "Belge Açıldı", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Kira Sözleşmesi hazırlanırken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as the rental contract, using the "CERCEVE_SOZLESMESI" archive key and
    ''' CerceveSozlesmesiOlustur. The difference is that every freshly generated framework document
    ''' is passed to FooterTemizleVeOnar before its PDF sibling is looked for.
    ''' </summary>
    Private Sub btnCerceveSozlesmesi_Click(sender As Object, e As EventArgs) Handles btnCerceveSozlesmesi.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen Operasyonel Çerçeve Sözleşmesini açmak istediğiniz kaydı listeden seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()
        Dim durum As String = row.Cells("Durum").Value.ToString()
        Dim eOnayDurumu As String = If(dgv.Columns.Contains("EOnayDurumu") AndAlso row.Cells("EOnayDurumu").Value IsNot Nothing, row.Cells("EOnayDurumu").Value.ToString(), "")

        Try
            Dim pdfDosyaYolu As String = ""

            ' E-Onay tamamlanmışsa arşivlenen imzalı PDF'yi ara
            If eOnayDurumu = "Onaylandi" Then
                pdfDosyaYolu = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "CERCEVE_SOZLESMESI")
                If Not String.IsNullOrEmpty(pdfDosyaYolu) AndAlso File.Exists(pdfDosyaYolu) Then
                    ' Arşivlenmiş imzalı PDF bulundu, onu kullan
                Else
                    ' Arşiv bulunamadı, belgeyi yeniden oluştur
                    Try
                        Servisler.WordServisi.MevcutSozlesmelereImzaEkle(id)
                    Catch
                    End Try
                    Dim docxYoluFallback As String = Servisler.WordServisi.CerceveSozlesmesiOlustur(id, False)
                    ' FooterTemizleVeOnar receives the generated path and runs before
                    ' ChangeExtension and File.Exists. Whatever it changes in the document
                    ' therefore happens before the choice between the PDF and the document itself.
                    Servisler.WordServisi.FooterTemizleVeOnar(docxYoluFallback)
                    Dim pdfYoluFallback As String = System.IO.Path.ChangeExtension(docxYoluFallback, ".pdf")
                    pdfDosyaYolu = If(File.Exists(pdfYoluFallback), pdfYoluFallback, docxYoluFallback)
                End If
            Else
                ' Onaylanmamış sözleşme: belgeyi yeniden oluştur
                Dim docxYolu As String = Servisler.WordServisi.CerceveSozlesmesiOlustur(id, False)
                Servisler.WordServisi.FooterTemizleVeOnar(docxYolu)
                Dim pdfYolu As String = System.IO.Path.ChangeExtension(docxYolu, ".pdf")
                pdfDosyaYolu = If(File.Exists(pdfYolu), pdfYolu, docxYolu)
            End If

            ' Cerceve Sozlesmesini ac
            Try
                Process.Start(New ProcessStartInfo(pdfDosyaYolu) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show($"Belge hazırlandı ancak açılamadı: {ex.Message}{vbCrLf}{vbCrLf}Belge:{vbCrLf}{pdfDosyaYolu}", "Belge Açılamadı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try

            MessageBox.Show($"2. OPERASYONEL ARAÇ KİRALAMA ÇERÇEVE SÖZLEŞMESİ başarıyla açıldı!{vbCrLf}{vbCrLf}Müşteri: {musteri}{vbCrLf}Plaka: {plaka}{vbCrLf}{vbCrLf}Açılan Belge:{vbCrLf}{pdfDosyaYolu}", "Belge Açıldı", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Çerçeve Sözleşmesi hazırlanırken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens both contracts for the selected row, one after the other. The archive is used only
    ''' when both signed PDFs are found. If either is missing, both documents are regenerated, so in
    ''' this handler the pair always comes from the same source.
    ''' </summary>
    Private Sub btnHerIkiSozlesme_Click(sender As Object, e As EventArgs) Handles btnHerIkiSozlesme.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen her iki sözleşmeyi de açmak istediğiniz kaydı listeden seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()
        Dim durum As String = row.Cells("Durum").Value.ToString()
        Dim eOnayDurumu As String = If(dgv.Columns.Contains("EOnayDurumu") AndAlso row.Cells("EOnayDurumu").Value IsNot Nothing, row.Cells("EOnayDurumu").Value.ToString(), "")

        Try
            Dim kiraPdf As String = ""
            Dim cercevePdf As String = ""

            ' E-Onay tamamlanmışsa arşivlenen imzalı PDF'leri ara
            If eOnayDurumu = "Onaylandi" Then
                Dim kiraDosya As String = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "KIRA_SOZLESMESI")
                Dim cerceveDosya As String = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "CERCEVE_SOZLESMESI")

                If Not String.IsNullOrEmpty(kiraDosya) AndAlso File.Exists(kiraDosya) AndAlso Not String.IsNullOrEmpty(cerceveDosya) AndAlso File.Exists(cerceveDosya) Then
                    kiraPdf = kiraDosya
                    cercevePdf = cerceveDosya
                Else
                    ' Arşiv bulunamadı, belgeleri yeniden oluştur
                    Try
                        ' Attempted once before both documents are regenerated, with its errors
                        ' discarded as in the single-document handlers.
                        Servisler.WordServisi.MevcutSozlesmelereImzaEkle(id)
                    Catch
                    End Try

                    Dim kiraWord As String = Servisler.WordServisi.KiraSozlesmesiOlustur(id, False)
                    Dim cerceveWord As String = Servisler.WordServisi.CerceveSozlesmesiOlustur(id, False)
                    Servisler.WordServisi.FooterTemizleVeOnar(cerceveWord)

                    Dim kiraPdfFallback As String = System.IO.Path.ChangeExtension(kiraWord, ".pdf")
                    Dim cercevePdfFallback As String = System.IO.Path.ChangeExtension(cerceveWord, ".pdf")

                    kiraPdf = If(File.Exists(kiraPdfFallback), kiraPdfFallback, kiraWord)
                    cercevePdf = If(File.Exists(cercevePdfFallback), cercevePdfFallback, cerceveWord)
                End If
            Else
                ' Onaylanmamış sözleşme: belgeleri yeniden oluştur
                Dim kiraWord As String = Servisler.WordServisi.KiraSozlesmesiOlustur(id, False)
                Dim cerceveWord As String = Servisler.WordServisi.CerceveSozlesmesiOlustur(id, False)
                Servisler.WordServisi.FooterTemizleVeOnar(cerceveWord)

                Dim kiraPdfYolu As String = System.IO.Path.ChangeExtension(kiraWord, ".pdf")
                Dim cercevePdfYolu As String = System.IO.Path.ChangeExtension(cerceveWord, ".pdf")

                kiraPdf = If(File.Exists(kiraPdfYolu), kiraPdfYolu, kiraWord)
                cercevePdf = If(File.Exists(cercevePdfYolu), cercevePdfYolu, cerceveWord)
            End If

            ' Kira Sözleşmesini aç
            Try
                ' The rental contract is launched first, and if that fails the framework contract
                ' is not attempted. If the first opens and the second fails, the first stays open
                ' and only the warning for the second is shown.
                Process.Start(New ProcessStartInfo(kiraPdf) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show($"Belge hazırlandı ancak açılamadı: {ex.Message}{vbCrLf}{vbCrLf}Belge:{vbCrLf}{kiraPdf}", "Belge Açılamadı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try

            ' Çerçeve Sözleşmesini aç
            Try
                Process.Start(New ProcessStartInfo(cercevePdf) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show($"Belge hazırlandı ancak açılamadı: {ex.Message}{vbCrLf}{vbCrLf}Belge:{vbCrLf}{cercevePdf}", "Belge Açılamadı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try

            MessageBox.Show($"Her iki sözleşme de başarıyla açıldı!{vbCrLf}{vbCrLf}Müşteri: {musteri}{vbCrLf}Plaka: {plaka}{vbCrLf}{vbCrLf}1. Kira Sözleşmesi:{vbCrLf}{kiraPdf}{vbCrLf}{vbCrLf}2. Çerçeve Sözleşmesi:{vbCrLf}{cercevePdf}", "İki Sözleşme de Açıldı", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Sözleşmeler açılırken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnYenile_Click(sender As Object, e As EventArgs) Handles btnYenile.Click
        Yenile(True) ' Kullanıcı butona tıklayınca mesaj ver
    End Sub

    ''' <summary>
    ''' Permanently deletes the selected contract through VeritabaniModulu.SozlesmeSil after a
    ''' Yes/No confirmation. Only Yes proceeds. A successful delete reloads the list with the
    ''' current filter kept. An exception from the delete is reported, and the grid is left as it
    ''' was.
    ''' </summary>
    Private Sub btnSozlesmeSil_Click(sender As Object, e As EventArgs) Handles btnSozlesmeSil.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen silmek istediğiniz sözleşmeyi listeden tıklayarak seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()
        Dim durum As String = row.Cells("Durum").Value.ToString()

        ' The "Sözleşme No" shown in this dialog is the database Id, not the hidden SozlesmeNo
        ' column.
        Dim sonuc As DialogResult = MessageBox.Show(
            $"Aşağıdaki sözleşmeyi kalıcı olarak silmek istediğinize emin misiniz?{vbCrLf}{vbCrLf}" &
            $"• Sözleşme No: {id}{vbCrLf}" &
            $"• Müşteri: {musteri}{vbCrLf}" &
            $"• Araç / Plaka: {plaka}{vbCrLf}" &
            $"• Durum: {durum}{vbCrLf}{vbCrLf}" &
            $"DİKKAT: Bu işlem sözleşme kaydını sistemden kalıcı olarak silecektir!",
            "Sözleşme Silme Onayı",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Exclamation
        )

        If sonuc = DialogResult.Yes Then
            Try
                VeritabaniModulu.SozlesmeSil(id)
                MessageBox.Show($"'{plaka}' ({musteri}) sözleşmesi başarıyla sistemden silindi.", "Sözleşme Silindi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Yenile(False)
            Catch ex As Exception
                MessageBox.Show("Sözleşme silinirken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Generates the delivery and inspection record with TeslimTutanagiOlustur and opens the
    ''' returned path directly. Unlike the contract handlers, there is no e-approval or archive
    ''' branch and no search for a PDF sibling.
    ''' </summary>
    Private Sub btnTeslimTutanagi_Click(sender As Object, e As EventArgs) Handles btnTeslimTutanagi.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lutfen tutanak almak istediginiz sozlesmeyi listeden secin.", "Uyari", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()

        Try
            ' The document is launched here, as in the contract handlers, so a failed launch is
            ' reported instead of the success message.
            Dim dosyaYolu As String = Servisler.WordServisi.TeslimTutanagiOlustur(id, False)
            Try
                Process.Start(New ProcessStartInfo(dosyaYolu) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show($"Belge hazırlandı ancak açılamadı: {ex.Message}{vbCrLf}{vbCrLf}Belge:{vbCrLf}{dosyaYolu}", "Belge Açılamadı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try
            MessageBox.Show($"Teslim ve Kontrol Tutanagi basariyla olusturuldu ve acildi!{vbCrLf}{vbCrLf}Musteri: {musteri}{vbCrLf}Plaka: {plaka}{vbCrLf}{vbCrLf}Dosya Yolu:{vbCrLf}{dosyaYolu}", "Tutanak Hazir", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Teslim Tutanagi hazirlanirken hata olustu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "KABİS Entegrasyonu"

    ''' <summary>
    ''' Submits the selected contract to KABİS through Servisler.KabisServisi.KabisBildir after a
    ''' Yes/No confirmation. The result carries Basarili and Mesaj: the icon and title follow
    ''' Basarili, and a failed result whose message points to the portal gets a separate dialog
    ''' offering to open it. Every completed call reloads the list so the KABİS status column shows
    ''' the outcome; an exception skips the reload.
    ''' </summary>
    Private Sub btnKabisBildir_Click(sender As Object, e As EventArgs) Handles btnKabisBildir.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen KABİS'e bildirmek veya güncellemek istediğiniz sözleşmeyi listeden seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        ' The checks produce empty strings for the confirmation text instead of throwing; a DBNull
        ' cell also converts to an empty string.
        Dim plaka As String = If(row.Cells("Plaka").Value IsNot Nothing, row.Cells("Plaka").Value.ToString(), "")
        Dim musteri As String = If(row.Cells("FirmaAdi").Value IsNot Nothing, row.Cells("FirmaAdi").Value.ToString(), "")

        Dim onay As DialogResult = MessageBox.Show($"Aşağıdaki sözleşme KABİS sistemine bildirilecek / güncellenecektir:{vbCrLf}{vbCrLf}" &
            $"• Araç / Plaka: {plaka}{vbCrLf}" &
            $"• Müşteri: {musteri}{vbCrLf}{vbCrLf}" &
            $"İşlemi onaylıyor musunuz?",
            "KABİS Bildirim Onayı", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If onay = DialogResult.Yes Then
            ' İşlem göstergesi
            Me.Cursor = Cursors.WaitCursor
            Try
                Dim sonuc = Servisler.KabisServisi.KabisBildir(id)
                ' The cursor is restored right after the call returns and again in the Catch, so
                ' it resets whether KabisBildir succeeds, reports a failure or throws.
                Me.Cursor = Cursors.Default

                Dim ikon = If(sonuc.Basarili, MessageBoxIcon.Information, MessageBoxIcon.Warning)
                Dim baslik = If(sonuc.Basarili, "KABİS Bildirimi Başarılı", "KABİS Bildirim Sonucu")

                If Not sonuc.Basarili Then
                    ' Only a failed result whose Mesaj contains the portal host name or the
                    ' lower-case word "portal" takes this branch. Contains is case-sensitive, so
                    ' "Portal" with a capital P does not match. The branch reloads and returns, so
                    ' the generic result message below is not shown as well.
                    If sonuc.Mesaj.Contains("arackiralama.egm.gov.tr") OrElse sonuc.Mesaj.Contains("portal") Then
                        If MessageBox.Show($"KABİS Bildirim Durumu:{vbCrLf}{vbCrLf}{sonuc.Mesaj}{vbCrLf}{vbCrLf}KABİS resmi web portalını (arackiralama.egm.gov.tr) şimdi açmak ister misiniz?",
                                          baslik,
                                          MessageBoxButtons.YesNo,
                                          ikon) = DialogResult.Yes Then
                            Try
                                ' A failure to start the browser is ignored here, because the
                                ' status dialog has already been shown.
                                Process.Start(New ProcessStartInfo("https://arackiralama.egm.gov.tr") With {.UseShellExecute = True})
                            Catch
                            End Try
                        End If
                        Yenile(False)
                        Return
                    End If
                End If

                ' Normal Mesaj Gösterimi
                MessageBox.Show($"KABİS Bildirim / Güncelleme Sonucu:{vbCrLf}{vbCrLf}{sonuc.Mesaj}", baslik, MessageBoxButtons.OK, ikon)

                ' Listeyi yenile
                Yenile(False)

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("KABİS bildirimi sırasında bir hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the official KABİS portal in the default browser through the shell and shows any
    ''' launch error in a message box.
    ''' </summary>
    Private Sub btnKabisPortal_Click(sender As Object, e As EventArgs) Handles btnKabisPortal.Click
        Try
            Process.Start(New ProcessStartInfo("https://arackiralama.egm.gov.tr") With {.UseShellExecute = True})
        Catch ex As Exception
            MessageBox.Show("KABİS portalı açılırken hata oluştu: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a plain-text block of the fields needed for a manual KABİS entry and puts it on the
    ''' clipboard, then offers to open the portal. The data comes from SozlesmeDetayGetir rather
    ''' than the grid, because it includes vehicle and tenant fields such as chassis number, tax
    ''' number, contact person and address. A Nothing result stops with a warning.
    ''' </summary>
    Private Sub btnKabisKopyala_Click(sender As Object, e As EventArgs) Handles btnKabisKopyala.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen KABİS bilgilerini kopyalamak istediğiniz sözleşmeyi seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim id As Integer = Convert.ToInt32(dgv.SelectedRows(0).Cells("Id").Value)

        ' Sözleşme detaylarını çek
        Dim detay = VeritabaniModulu.SozlesmeDetayGetir(id)
        If detay Is Nothing Then
            MessageBox.Show("Sözleşme detayları bulunamadı.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' KABİS bildirimi için gerekli bilgileri hazırla
        Dim plaka As String = If(Not IsDBNull(detay("Plaka")), detay("Plaka").ToString(), "")
        ' Marka, Model and Adres are guarded with Columns.Contains, so the detail may lack them.
        ' The other fields are read without that guard, and every value falls back to an empty
        ' string when it is DBNull.
        Dim marka As String = If(detay.Table.Columns.Contains("Marka") AndAlso Not IsDBNull(detay("Marka")), detay("Marka").ToString(), "")
        Dim model As String = If(detay.Table.Columns.Contains("Model") AndAlso Not IsDBNull(detay("Model")), detay("Model").ToString(), "")
        ' Trim removes the joining space when one part is empty, so a brand with an empty model
        ' yields the brand alone, with no trailing space.
        Dim aracModel As String = (marka & " " & model).Trim()
        Dim sasiNo As String = If(Not IsDBNull(detay("SasiNo")), detay("SasiNo").ToString(), "")
        Dim firmaAdi As String = If(Not IsDBNull(detay("FirmaAdi")), detay("FirmaAdi").ToString(), "")
        Dim vergiNo As String = If(Not IsDBNull(detay("VergiNo")), detay("VergiNo").ToString(), "")
        Dim yetkili As String = If(Not IsDBNull(detay("Yetkili")), detay("Yetkili").ToString(), "")
        Dim telefon As String = If(Not IsDBNull(detay("Telefon")), detay("Telefon").ToString(), "")
        Dim adres As String = If(detay.Table.Columns.Contains("Adres") AndAlso Not IsDBNull(detay("Adres")), detay("Adres").ToString(), "")
        ' Dates go through Convert.ToDateTime and are written with hours and minutes in
        ' day.month.year order, whereas the grid's date columns show only the day part.
        Dim baslangic As String = If(Not IsDBNull(detay("BaslangicTarihi")), Convert.ToDateTime(detay("BaslangicTarihi")).ToString("dd.MM.yyyy HH:mm"), "")
        Dim bitis As String = If(Not IsDBNull(detay("BitisTarihi")), Convert.ToDateTime(detay("BitisTarihi")).ToString("dd.MM.yyyy HH:mm"), "")
        Dim teslimKm As String = If(Not IsDBNull(detay("TeslimKm")), detay("TeslimKm").ToString(), "")
        ' When SozlesmeNo is DBNull, the contract's Id is used instead, so this line is never
        ' blank.
        Dim sozNo As String = If(Not IsDBNull(detay("SozlesmeNo")), detay("SozlesmeNo").ToString(), id.ToString())

        ' Kopyalama metnini StringBuilder ile oluştur
        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine("=== EGM KABİS BİLDİRİM BİLGİLERİ ===")
        sb.AppendLine($"Plaka: {plaka}")
        sb.AppendLine($"Araç Marka/Model: {aracModel}")
        sb.AppendLine($"Şasi No: {sasiNo}")
        sb.AppendLine($"Kiracı (Firma/Şahıs): {firmaAdi}")
        sb.AppendLine($"T.C. / Vergi No: {vergiNo}")
        sb.AppendLine($"Yetkili / Sürücü: {yetkili}")
        sb.AppendLine($"Telefon: {telefon}")
        sb.AppendLine($"Adres: {adres}")
        sb.AppendLine($"Kiralama Başlangıç: {baslangic}")
        sb.AppendLine($"Kiralama Bitiş: {bitis}")
        sb.AppendLine($"Teslim KM: {teslimKm}")
        sb.AppendLine($"Sözleşme No: {sozNo}")
        sb.AppendLine("=====================================")

        ' The block always contains its header and footer lines, so it is never empty, which
        ' Clipboard.SetText requires.
        Clipboard.SetText(sb.ToString())

        Dim sonuc As DialogResult = MessageBox.Show($"Seçili sözleşmeye ait KABİS bildirim bilgileri panoya kopyalandı!{vbCrLf}{vbCrLf}" &
            $"• Araç: {plaka} ({aracModel}){vbCrLf}" &
            $"• Müşteri: {firmaAdi}{vbCrLf}" &
            $"• T.C. / Vergi No: {vergiNo}{vbCrLf}{vbCrLf}" &
            $"Resmi EGM KABİS Portalı (arackiralama.egm.gov.tr) açılsın mı?",
            "KABİS Bilgileri Kopyalandı", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If sonuc = DialogResult.Yes Then
            Try
                Process.Start(New ProcessStartInfo("https://arackiralama.egm.gov.tr") With {.UseShellExecute = True})
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the KABİS status by hand through a three-way dialog. Yes marks the contract as
    ''' reported, with a note stamped with the current local time. No asks a second question and can
    ''' reset the status to "Bildirilmedi". Cancel does nothing. Both updates go through
    ''' VeritabaniModulu.SozlesmeKabisDurumuGuncelle and are followed by a reload.
    ''' </summary>
    Private Sub btnKabisManuel_Click(sender As Object, e As EventArgs) Handles btnKabisManuel.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen durumunu güncellemek istediğiniz sözleşmeyi seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = If(row.Cells("Plaka").Value IsNot Nothing, row.Cells("Plaka").Value.ToString(), "")
        Dim mevcutDurum As String = If(row.Cells("KabisDurumu").Value IsNot Nothing, row.Cells("KabisDurumu").Value.ToString(), "")

        ' Kullanıcıya manuel bildirim durumu göstermek için soru sor
        Dim sonuc As DialogResult = MessageBox.Show($"'{plaka}' plakalı araca ait sözleşmeyi 'KABİS'e Bildirildi' olarak onaylayıp işaretlemek istiyor musunuz?{vbCrLf}{vbCrLf}" &
            $"Mevcut Durum: {mevcutDurum}",
            "KABİS Durum Onayı",
            MessageBoxButtons.YesNoCancel,
            MessageBoxIcon.Question)

        If sonuc = DialogResult.Yes Then
            ' The note has the form "✓ Bildirildi (Portal - dd.MM.yyyy HH:mm)" and contains
            ' "Bildirildi", whereas the reset text "Bildirilmedi" written below does not.
            VeritabaniModulu.SozlesmeKabisDurumuGuncelle(id, True, "✓ Bildirildi (Portal - " & DateTime.Now.ToString("dd.MM.yyyy HH:mm") & ")")
            MessageBox.Show($"'{plaka}' sözleşmesi 'KABİS'e Bildirildi' olarak güncellendi.", "Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Yenile(False)
        ElseIf sonuc = DialogResult.No Then
            Dim sifirlamaOnayi = MessageBox.Show("KABİS bildirim durumunu 'Bildirilmedi' olarak sıfırlamak ister misiniz?", "Durumu Sıfırla", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If sifirlamaOnayi = DialogResult.Yes Then
                VeritabaniModulu.SozlesmeKabisDurumuGuncelle(id, False, "Bildirilmedi")
                Yenile(False)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Starts signature approval for the selected contract using its full detail row. A contract
    ''' whose EOnayDurumu is already "Onaylandi" only shows the stored date, phone and code.
    ''' Otherwise ImzaYontemiSecimForm chooses between two paths: the SMS path, handed to
    ''' ElektronikOnayForm with the contract's phone, and a wet-signature path written directly to
    ''' the database. If SozlesmeDetayGetir returns Nothing, the method ends without a message.
    ''' </summary>
    Private Sub btnEOnay_Click(sender As Object, e As EventArgs) Handles btnEOnay.Click
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen E-Onay almak istediğiniz sözleşmeyi seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim id As Integer = Convert.ToInt32(dgv.SelectedRows(0).Cells("Id").Value)

        ' Sözleşme detaylarını çek
        Dim detay = VeritabaniModulu.SozlesmeDetayGetir(id)
        If detay IsNot Nothing Then
            Dim musteriTelefon As String = If(Not IsDBNull(detay("Telefon")), detay("Telefon").ToString(), "")

            ' Zaten onaylandı mı kontrol et
            Dim mevcutEOnay As String = If(detay.Table.Columns.Contains("EOnayDurumu") AndAlso Not IsDBNull(detay("EOnayDurumu")), detay("EOnayDurumu").ToString(), "")

            If mevcutEOnay = "Onaylandi" Then
                Dim onayTarihi As String = If(Not IsDBNull(detay("EOnayTarihi")), Convert.ToDateTime(detay("EOnayTarihi")).ToString("dd.MM.yyyy HH:mm"), "")
                Dim onayKodu As String = If(Not IsDBNull(detay("EOnayKodu")), detay("EOnayKodu").ToString(), "")
                Dim onayTelefon As String = If(Not IsDBNull(detay("EOnayTelefon")), detay("EOnayTelefon").ToString(), "")

                MessageBox.Show($"Bu sözleşme zaten elektronik olarak onaylanmıştır.{vbCrLf}{vbCrLf}" &
                    $"Onay Tarihi: {onayTarihi}{vbCrLf}Telefon: {onayTelefon}{vbCrLf}Onay Kodu: {onayKodu}",
                    "Sözleşme Onaylı", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Dim plaka = If(Not IsDBNull(detay("Plaka")), detay("Plaka").ToString(), "")
            Dim musteri = If(Not IsDBNull(detay("FirmaAdi")), detay("FirmaAdi").ToString(), "")
            ' The period amount is rounded to whole units with N0 and suffixed with " TL"; 12500.6
            ' becomes "12.501 TL" under a Turkish culture. It is blank when the column is missing
            ' or DBNull.
            Dim bedel = If(detay.Table.Columns.Contains("PeriyotTutari") AndAlso Not IsDBNull(detay("PeriyotTutari")), Convert.ToDecimal(detay("PeriyotTutari")).ToString("N0") & " TL", "")

            Using frmSecim As New ImzaYontemiSecimForm(musteri, plaka, bedel, "")
                ' The selection dialog is modal and owned by this form, and its Sonuc is read
                ' after it closes. A result that is neither of the two values checked below does
                ' nothing.
                frmSecim.ShowDialog(Me)

                If frmSecim.Sonuc = SecilenImzaYontemi.SmsElektronik Then
                    ' OTP Formunu Aç
                    Using frmOnay As New ElektronikOnayForm(id, musteriTelefon)
                        ' The list reloads only when the OTP form reports OK.
                        If frmOnay.ShowDialog(Me) = DialogResult.OK Then
                            Yenile(False)
                        End If
                    End Using
                ElseIf frmSecim.Sonuc = SecilenImzaYontemi.ManuelIslakImza Then
                    ' Islak Imza Onayi
                    Try
                        Using baglanti As New OleDbConnection(VeritabaniModulu.BaglantiDizisi)
                            ' The wet-signature path sets Durum to 'Aktif' and EOnayDurumu to
                            ' 'Manuel'. Because 'Manuel' is not "Onaylandi", the document and
                            ' print handlers regenerate these contracts instead of using the
                            ' signed archive. OleDb parameters are positional, so the single ? is
                            ' bound by its order, not by the name given to Add.
                            Dim sorgu As New OleDbCommand("UPDATE Sozlesmeler SET Durum = 'Aktif', EOnayDurumu = 'Manuel' WHERE Id = ?", baglanti)
                            sorgu.Parameters.Add("?", OleDbType.Integer).Value = id
                            ' Using closes the connection when the block ends, including after a
                            ' failed ExecuteNonQuery, whose error the Catch then reports.
                            baglanti.Open()
                            sorgu.ExecuteNonQuery()
                        End Using
                        MessageBox.Show("Sözleşme manuel (ıslak imza & kaşe) olarak aktifleştirildi.", "Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Yenile(False)
                    Catch ex As Exception
                        MessageBox.Show("Hata: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Right-clicking a data cell makes that row the only selected row and sets its current cell,
    ''' so the menu handlers, which all read SelectedRows(0), act on the clicked contract. Header
    ''' clicks have RowIndex -1 and are ignored. A click on the row header has ColumnIndex -1, so
    ''' column 0 is used instead.
    ''' </summary>
    Private Sub dgv_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            dgv.ClearSelection()
            ' When the filter string is unchanged, FiltreUygula returns without touching the view,
            ' so e.RowIndex still points at the clicked row when it is selected on the next line.
            FiltreUygula()
            dgv.Rows(e.RowIndex).Selected = True
            Try
                ' Setting CurrentCell throws when the target cell is in a hidden column. The error
                ' is ignored because the row has already been selected.
                dgv.CurrentCell = dgv.Rows(e.RowIndex).Cells(If(e.ColumnIndex >= 0, e.ColumnIndex, 0))
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, prepares both contracts and sends each to the default printer
    ''' through BelgeYazdir. Each document is resolved on its own: a signed archive PDF is used for
    ''' one even if the other has to be regenerated, unlike btnHerIkiSozlesme_Click, which needs
    ''' both. When both archives are missing, MevcutSozlesmelereImzaEkle is attempted twice, once
    ''' per document.
    ''' </summary>
    Private Sub SagTikYazdir_Click(sender As Object, e As EventArgs)
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen yazdırmak istediğiniz sözleşmeyi seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()
        Dim eOnayDurumu As String = If(dgv.Columns.Contains("EOnayDurumu") AndAlso row.Cells("EOnayDurumu").Value IsNot Nothing, row.Cells("EOnayDurumu").Value.ToString(), "")

        Dim sonuc As DialogResult = MessageBox.Show($"'{plaka}' ({musteri}) sözleşmesine ait belgeler doğrudan varsayılan yazıcınıza gönderilecektir.{vbCrLf}{vbCrLf}" &
            $"• 1. Kira Sözleşmesi (Ek-1 Protokol){vbCrLf}" &
            $"• 2. Operasyonel Araç Kiralama Çerçeve Sözleşmesi{vbCrLf}{vbCrLf}" &
            $"Yazdırma işlemine başlamak istiyor musunuz?", "Sözleşmeleri Yazdır", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If sonuc = DialogResult.Yes Then
            Try
                ' 1. Kira Sözleşmesi belgesini hazırla
                Dim kiraPdf As String = ""
                If eOnayDurumu = "Onaylandi" Then
                    Dim kiraDosya As String = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "KIRA_SOZLESMESI")
                    If Not String.IsNullOrEmpty(kiraDosya) AndAlso File.Exists(kiraDosya) Then
                        kiraPdf = kiraDosya
                    Else
                        Try
                            Servisler.WordServisi.MevcutSozlesmelereImzaEkle(id)
                        Catch
                        End Try
                        Dim kiraWord As String = Servisler.WordServisi.KiraSozlesmesiOlustur(id, False)
                        Dim kiraPdfYolu As String = System.IO.Path.ChangeExtension(kiraWord, ".pdf")
                        kiraPdf = If(File.Exists(kiraPdfYolu), kiraPdfYolu, kiraWord)
                    End If
                Else
                    Dim kiraWord As String = Servisler.WordServisi.KiraSozlesmesiOlustur(id, False)
                    Dim kiraPdfYolu As String = System.IO.Path.ChangeExtension(kiraWord, ".pdf")
                    kiraPdf = If(File.Exists(kiraPdfYolu), kiraPdfYolu, kiraWord)
                End If

                ' 2. Çerçeve Sözleşmesi belgesini hazırla
                Dim cercevePdf As String = ""
                If eOnayDurumu = "Onaylandi" Then
                    Dim cerceveDosya As String = VeritabaniModulu.SozlesmeArsivPdfGetir(id, "CERCEVE_SOZLESMESI")
                    If Not String.IsNullOrEmpty(cerceveDosya) AndAlso File.Exists(cerceveDosya) Then
                        cercevePdf = cerceveDosya
                    Else
                        Try
                            Servisler.WordServisi.MevcutSozlesmelereImzaEkle(id)
                        Catch
                        End Try
                        Dim cerceveWord As String = Servisler.WordServisi.CerceveSozlesmesiOlustur(id, False)
                        Servisler.WordServisi.FooterTemizleVeOnar(cerceveWord)
                        Dim cercevePdfYolu As String = System.IO.Path.ChangeExtension(cerceveWord, ".pdf")
                        cercevePdf = If(File.Exists(cercevePdfYolu), cercevePdfYolu, cerceveWord)
                    End If
                Else
                    Dim cerceveWord As String = Servisler.WordServisi.CerceveSozlesmesiOlustur(id, False)
                    Servisler.WordServisi.FooterTemizleVeOnar(cerceveWord)
                    Dim cercevePdfYolu As String = System.IO.Path.ChangeExtension(cerceveWord, ".pdf")
                    cercevePdf = If(File.Exists(cercevePdfYolu), cercevePdfYolu, cerceveWord)
                End If

                ' Her iki belgeyi yazdır
                BelgeYazdir(kiraPdf)
                ' The rental contract is sent first. If its BelgeYazdir throws, the framework
                ' contract is not sent. If only the second throws, the first has already reached
                ' the printer even though the error message reports a printing failure.
                BelgeYazdir(cercevePdf)

                ' Process.Start returns as soon as the handling application has been launched, so
                ' this message confirms the hand-off to printing, not that the pages were printed.
                MessageBox.Show("Sözleşmeler varsayılan yazıcıya başarıyla gönderildi.", "Yazdırma Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("Yazdırma işlemi sırasında hata oluştu: " & ex.Message, "Yazdırma Hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A blank or missing path throws. When the "print" verb fails, for example because no print
    ''' handler is registered for the file type, the file is opened normally instead; if that
    ''' fails too, its error reaches the caller, which then reports that nothing was printed.
    ''' </summary>
    Private Sub BelgeYazdir(ByVal dosyaYolu As String)
        If String.IsNullOrWhiteSpace(dosyaYolu) OrElse Not File.Exists(dosyaYolu) Then Throw New FileNotFoundException("Yazdırılacak belge bulunamadı.", dosyaYolu)
        Try
            ' The "print" verb is honoured only through the shell, which is why UseShellExecute is
            ' True. The window settings ask the launched application to stay hidden, but the
            ' application decides whether it does.
            Dim psi As New ProcessStartInfo() With {
                .FileName = dosyaYolu,
                .Verb = "print",
                .CreateNoWindow = True,
                .WindowStyle = ProcessWindowStyle.Hidden,
                .UseShellExecute = True
            }
            Process.Start(psi)
        Catch ex As Exception
            ' Verb print desteklemiyorsa standart aç (bu da olmazsa hata çağırana iletilir)
            Process.Start(New ProcessStartInfo(dosyaYolu) With {.UseShellExecute = True})
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a recipient and sends the documents for the selected row with
    ''' Servisler.EpostaServisi.SozlesmeEpostaGonder. The prompt is prefilled with the customer's
    ''' Email from the contract detail when that column exists and is not DBNull. InputBox returns
    ''' an empty string on Cancel, so cancelling sends nothing, just as entering only spaces does.
    ''' </summary>
    Private Sub SagTikEpostaGonder_Click(sender As Object, e As EventArgs)
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Lütfen e-posta göndermek istediğiniz sözleşmeyi seçin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim row As DataGridViewRow = dgv.SelectedRows(0)
        Dim id As Integer = Convert.ToInt32(row.Cells("Id").Value)
        Dim plaka As String = row.Cells("Plaka").Value.ToString()
        Dim musteri As String = row.Cells("FirmaAdi").Value.ToString()

        ' Veritabanından varsayılan e-postayı çek (eklenmişse)
        Dim detay = VeritabaniModulu.SozlesmeDetayGetir(id)
        Dim varsayilanEmail As String = ""
        If detay IsNot Nothing AndAlso detay.Table.Columns.Contains("Email") AndAlso Not IsDBNull(detay("Email")) Then
            varsayilanEmail = detay("Email").ToString().Trim()
        End If

        Dim email As String = InputBox($"'{plaka}' ({musteri}) sözleşmesine ait belgeler (Kira, Çerçeve ve Teslim Tutanağı) aşağıdaki e-posta adresine gönderilecektir:{vbCrLf}{vbCrLf}E-Posta Adresi:",
                                       "Sözleşmeyi E-Posta Gönder", varsayilanEmail)

        If Not String.IsNullOrWhiteSpace(email) Then
            ' İşlem göstergesi
            Me.Cursor = Cursors.WaitCursor
            Try
                ' The trimmed address is sent. The service reports success as a Boolean, and an
                ' exception is handled separately; the cursor is restored on both paths.
                Dim basarili = Servisler.EpostaServisi.SozlesmeEpostaGonder(id, email.Trim())
                Me.Cursor = Cursors.Default
                If basarili Then
                    MessageBox.Show($"Sözleşme belgeleri başarıyla '{email}' adresine gönderildi!", "E-Posta Gönderildi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("E-posta gönderimi tamamlanamadı. Lütfen e-posta adresini ve internet bağlantınızı kontrol ediniz.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("E-posta gönderilirken hata oluştu: " & ex.Message, "Gönderim Hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Makes the five status tab buttons act as a single choice: all are cleared, then the clicked
    ''' one is checked, so exactly one is checked after any click. The cast expects the sender to be
    ''' one of the KryptonCheckButton controls listed in Handles.
    ''' </summary>
    Private Sub TabBtn_Click(sender As Object, e As EventArgs) Handles btnTabTumu.Click, btnTabAktif.Click, btnTabBeklemede.Click, btnTabBiten.Click, btnTabIptal.Click
        ' Diğer butonların pasif (uncheck) hale getirilmesi
        btnTabTumu.Checked = False
        btnTabAktif.Checked = False
        btnTabBeklemede.Checked = False
        btnTabBiten.Checked = False
        btnTabIptal.Checked = False

        ' Tıklanan butonu active (check) yap
        CType(sender, Krypton.Toolkit.KryptonCheckButton).Checked = True

        ' FiltreUygula reads the Checked flags just set, so it must run after them.
        FiltreUygula()
    End Sub

    Private Sub txtArama_TextChanged(sender As Object, e As EventArgs) Handles txtArama.TextChanged
        ' Runs on every keystroke. Because spaces are removed before the filter is built, typing a
        ' space leaves the filter string unchanged, and FiltreUygula returns without rebinding.
        FiltreUygula()
    End Sub

    ''' <summary>
    ''' Builds a DataView row filter from the checked tab and the search box and applies it to the
    ''' bound table's DefaultView. Before the first load there is no DataTable, so nothing happens.
    ''' Conditions are joined with AND, and the Tümü tab adds no status condition. An exception from
    ''' an invalid expression is discarded, leaving the previous filter in place.
    ''' </summary>
    Private Sub FiltreUygula()
        Try
            Dim dt As DataTable = TryCast(dgv.DataSource, DataTable)
            If dt Is Nothing Then Return

            Dim filtreler As New List(Of String)

            ' 1. Sekme (Durum Filtresi)
            If btnTabAktif.Checked Then
                ' Each tab maps to one or two Durum values: Beklemede covers 'Bekliyor' and
                ' 'Onaylı', and Biten covers 'İade Edildi' and 'Tamamlandı'.
                filtreler.Add("Durum = 'Aktif'")
            ElseIf btnTabBeklemede.Checked Then
                filtreler.Add("(Durum = 'Bekliyor' OR Durum = 'Onaylı')")
            ElseIf btnTabBiten.Checked Then
                filtreler.Add("(Durum = 'İade Edildi' OR Durum = 'Tamamlandı')")
            ElseIf btnTabIptal.Checked Then
                filtreler.Add("Durum = 'İptal'")
            End If

            ' 2. Arama Kutusu (Plaka, Firma Filtresi)
            Dim aramaKelimesi As String = txtArama.Text.Trim().Replace(" ", "").ToLower()
            ' The search text is normalised the same way AramaMetni was built in Yenile, with
            ' spaces removed and lower-casing applied. "34 AB" becomes "34ab" and is matched
            ' anywhere inside the combined company, plate and status text.
            If Not String.IsNullOrWhiteSpace(aramaKelimesi) Then
                ' Tırnak ve LIKE joker karakterlerini kaçır
                Dim sbKelime As New System.Text.StringBuilder()
                ' Quotes are doubled so they cannot end the string literal, and [, ], * and % are
                ' each wrapped in brackets so that LIKE treats them literally. For example, "a'b*"
                ' becomes "a''b[*]", and the filter reads AramaMetni LIKE '%a''b[*]%'.
                For Each ch As Char In aramaKelimesi
                    Select Case ch
                        Case "'"c
                            sbKelime.Append("''")
                        Case "["c, "]"c, "*"c, "%"c
                            sbKelime.Append("[").Append(ch).Append("]")
                        Case Else
                            sbKelime.Append(ch)
                    End Select
                Next
                ' With the Aktif tab checked and "34 ab" typed, the parts join as Durum = 'Aktif'
                ' AND AramaMetni LIKE '%34ab%'.
                filtreler.Add($"AramaMetni LIKE '%{sbKelime.ToString()}%'")
            End If

            ' Filtreyi uygula (değişmediyse bağlı liste yeniden kurulmaz, satır renkleri ve seçim korunur)
            If dt.DefaultView.RowFilter = String.Join(" AND ", filtreler) Then Return
            ' With no conditions the joined string is already empty, so either branch clears the
            ' filter and every row of the table is shown.
            If filtreler.Count > 0 Then
                dt.DefaultView.RowFilter = String.Join(" AND ", filtreler)
            Else
                dt.DefaultView.RowFilter = ""
            End If

        Catch
        End Try
    End Sub

End Class
