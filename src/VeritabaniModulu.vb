Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Module-level routines share no open connection: apart from BaglantiGetir, each routine builds
''' its own OleDbConnection from BaglantiDizisi and disposes it before returning. The exception is
''' the login state held in AktifKullanici and AktifYetki.
''' </summary>
Public Module VeritabaniModulu
    ''' <summary>
    ''' Bare file name; VeritabaniYolunuBul combines it with each candidate folder, and
    ''' VeritabaniHazirla combines it with the startup folder for its existence check.
    ''' </summary>
    Private Const VT_DOSYASI As String = "RalveLin.mdb"
    ''' <summary>
    ''' Inserted into the connection string on every read of BaglantiDizisi, so it must match the
    ''' password set on the database file or every Open fails.
    ''' </summary>
    Private Const VT_SIFRESI As String = "<DB_PASSWORD>"

    ''' <summary>
    ''' Recomputed on each read, so every connection re-runs the folder probing in
    ''' VeritabaniYolunuBul and picks up a file that appears later.
    ''' </summary>
    Public ReadOnly Property BaglantiDizisi As String
        Get
            Dim dbPath As String = VeritabaniYolunuBul()
            ' Jet 4.0 OLE DB provider with a password; OLE DB Services=-4 asks the service
            ' components to skip session pooling and automatic transaction enlistment.
            Return $"Provider=Microsoft.Jet.OLEDB.4.0;Data Source={dbPath};Jet OLEDB:Database Password={VT_SIFRESI};OLE DB Services=-4;"
        End Get
    End Property

    ''' <summary>
    ''' Returns an unopened connection; the caller must open and dispose it.
    ''' </summary>
    Public Function BaglantiGetir() As OleDbConnection
        Return New OleDbConnection(BaglantiDizisi)
    End Function

    ''' <summary>
    ''' Probes folders in a fixed order and returns the first candidate that exists on disk; later
    ''' candidates are only consulted when earlier ones are missing.
    ''' </summary>
    Public Function VeritabaniYolunuBul() As String
        ' Önce birkaç olası yolu dene ve ilk bulduğunu kullan
        Dim candidates As New List(Of String)

        ' Each probe has its own empty Catch, so a folder that cannot be determined only drops
        ' that candidate and the rest are still tried.
        Try
            candidates.Add(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, VT_DOSYASI))
        Catch
        End Try

        Try
            candidates.Add(Path.Combine(Application.StartupPath, VT_DOSYASI))
        Catch
        End Try

        Try
            ' Location can be an empty string for an assembly loaded without a file, which the
            ' IsNullOrEmpty check skips.
            Dim execPath = System.Reflection.Assembly.GetExecutingAssembly().Location
            If Not String.IsNullOrEmpty(execPath) Then
                candidates.Add(Path.Combine(Path.GetDirectoryName(execPath), VT_DOSYASI))
            End If
        Catch
        End Try

        ' Sabit geliştirme path'leri (fallback)
        candidates.Add(Path.Combine("D:\ProgramProje\tortalor\RalveLin\bin\Debug\net47", VT_DOSYASI))
        ' Two fixed development folders come last, so a copy next to the executable always takes
        ' precedence over them.
        candidates.Add(Path.Combine("D:\ProgramProje\tortalor\RalveLin", VT_DOSYASI))

        ' The same folder can appear more than once (base directory and startup path often
        ' coincide); that only repeats a File.Exists check.
        For Each p In candidates
            If File.Exists(p) Then Return p
        Next

        ' Son çare: varsayılan bir path döndür (olabilir ki yoktur)
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, VT_DOSYASI)
    End Function

    ''' <summary>
    ''' Builds the full schema when no file is found at the startup-folder path, otherwise adds two
    ''' vehicle columns. In both cases it then applies the later column and foreign-key additions
    ''' listed at the end.
    ''' </summary>
    Public Sub VeritabaniniHazirla()
        ' Existence is judged only at this startup-folder path, independently of the path
        ' BaglantiDizisi resolves through VeritabaniYolunuBul.
        Dim dbPath = Path.Combine(Application.StartupPath, VT_DOSYASI)

        If Not File.Exists(dbPath) Then
            ' All CREATE TABLE statements run in sequence on this one connection; an exception in
            ' any of them stops the sequence and propagates to the caller.
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                ' 1. Musteriler Tablosu
                Dim sqlMusteriler = "CREATE TABLE Musteriler (Id AUTOINCREMENT PRIMARY KEY, FirmaAdi VARCHAR(255), VergiDairesi VARCHAR(150), VergiNo VARCHAR(50), Yetkili VARCHAR(150), Telefon VARCHAR(50), Email VARCHAR(150), Adres MEMO, KayitTarihi DATETIME, Silindi BIT)"
                Using cmd As New OleDbCommand(sqlMusteriler, conn)
                    cmd.ExecuteNonQuery()
                End Using

                ' 2. Araclar Tablosu
                Dim sqlAraclar = "CREATE TABLE Araclar (Id AUTOINCREMENT PRIMARY KEY, Plaka VARCHAR(50), Marka VARCHAR(100), Model VARCHAR(100), Yil INTEGER, GelisKM INTEGER, GpsVarMi BIT, VizeBitis DATETIME, AgirHasarli BIT, KlasikAracMi BIT, YakitTipi VARCHAR(50), KayitTarihi DATETIME, Silindi BIT, TicariAracMi BIT)"
                Using cmd As New OleDbCommand(sqlAraclar, conn)
                    cmd.ExecuteNonQuery()
                End Using

                ' 3. Sozlesmeler Tablosu
                Dim sqlSozlesmeler = "CREATE TABLE Sozlesmeler (Id AUTOINCREMENT PRIMARY KEY, MusteriId INTEGER, AracId INTEGER, KiralamaTipi VARCHAR(50), Sure INTEGER, TeslimKm INTEGER, KmSiniri INTEGER, PeriyotTutari CURRENCY, BaslangicTarihi DATETIME, BitisTarihi DATETIME, ToplamTutar CURRENCY, Durum VARCHAR(50), KayitTarihi DATETIME, IadeTarihi DATETIME, IadeKm INTEGER, AsimBedeli CURRENCY, SozlesmeNo VARCHAR(100), SasiNo VARCHAR(100), KaskoSigortasi VARCHAR(255), TrafikSigortasi VARCHAR(255), EkNotlar MEMO, KmAsimUcreti CURRENCY, IadeNotu MEMO, FirmaAdi VARCHAR(255), Plaka VARCHAR(50), AracModel VARCHAR(255), KabisBildirildi BIT, KabisBildirimTarihi DATETIME, KabisSonucNotu MEMO, EOnayDurumu VARCHAR(50), EOnayKodu VARCHAR(10), ECerceveOnayKodu VARCHAR(10), EOnayTarihi DATETIME, EOnayTelefon VARCHAR(50), IptalAciklamasi MEMO, IptalTarihi DATETIME)"
                Using cmd As New OleDbCommand(sqlSozlesmeler, conn)
                    cmd.ExecuteNonQuery()
                End Using

                ' 4. Ayarlar Tablosu
                Dim sqlAyarlar = "CREATE TABLE Ayarlar (Id AUTOINCREMENT PRIMARY KEY, FirmaAdi VARCHAR(255), Telefon VARCHAR(50), Email VARCHAR(150), NetgsmUsercode VARCHAR(100), NetgsmPassword VARCHAR(100), NetgsmTitle VARCHAR(100), Adres MEMO, VergiDairesi VARCHAR(150), VergiNo VARCHAR(50), Yetkili VARCHAR(150), KabisAktif BIT, KabisKullaniciAdi VARCHAR(100), KabisSifre VARCHAR(100), KabisSirketKodu VARCHAR(50), KabisWsUrl VARCHAR(255))"
                Using cmd As New OleDbCommand(sqlAyarlar, conn)
                    cmd.ExecuteNonQuery()
                    ' Seeds that single row with only a company name; every other settings column
                    ' starts null until AyarlariKaydet runs.
                    Dim sqlAyarInsert = "INSERT INTO Ayarlar (FirmaAdi) VALUES ('RalveLin')"
                    Using cmdIns As New OleDbCommand(sqlAyarInsert, conn)
                        cmdIns.ExecuteNonQuery()
                    End Using
                End Using

                ' 5. SmsLog Tablosu
                Dim sqlSmsLog = "CREATE TABLE SmsLog (Id AUTOINCREMENT PRIMARY KEY, SozlesmeId INTEGER, SmsTipi VARCHAR(100), GonderimTarihi DATETIME, Durum VARCHAR(50), Mesaj MEMO, KayitTarihi DATETIME)"
                Using cmd As New OleDbCommand(sqlSmsLog, conn)
                    cmd.ExecuteNonQuery()
                End Using

                ' 6. Kullanicilar Tablosu
                Dim sqlKullanicilar = "CREATE TABLE Kullanicilar (Id AUTOINCREMENT PRIMARY KEY, KullaniciAdi VARCHAR(50), Sifre VARCHAR(100))"
                ' Created with only name and password; AdSoyad, Yetki, Aktif and KayitTarihi are
                ' added by the ALTER list at the end of this routine.
                Using cmd As New OleDbCommand(sqlKullanicilar, conn)
                    cmd.ExecuteNonQuery()
                    ' Varsayılan admin kullanıcısını ekle
                    Using cmdAdmin As New OleDbCommand("INSERT INTO Kullanicilar (KullaniciAdi, Sifre) VALUES ('admin', '1234')", conn)
                        ' Seeds one login so a fresh database can be entered; KullaniciSil refuses
                        ' to delete when the table holds one row or fewer.
                        cmdAdmin.ExecuteNonQuery()
                    End Using
                End Using

                ' 7. SozlesmeArsiv Tablosu
                Dim sqlSozlesmeArsiv = "CREATE TABLE SozlesmeArsiv (Id AUTOINCREMENT PRIMARY KEY, SozlesmeId INTEGER, BelgeTipi VARCHAR(50), DosyaAdi VARCHAR(255), PdfIcerik OLEOBJECT, KayitTarihi DATETIME)"
                ' PdfIcerik is an OLE object column that holds raw PDF bytes written by
                ' SozlesmeArsivKaydet.
                Using cmd As New OleDbCommand(sqlSozlesmeArsiv, conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Else
            ' Var olan veritabanını güncelle: Eksik olan kolonları ekle
            Dim connStr = BaglantiDizisi & ";OLE DB Services=-1;"
            ' Outer Try swallows a failure to open; each inner Try isolates one ALTER, so an error
            ' from an already existing column does not skip the next one.
            Try
                Using conn As New OleDbConnection(connStr)
                    conn.Open()

                    ' TicariAracMi kolonu kontrolü
                    Try
                        ' YESNO is the Jet name for the same yes/no type that BIT creates in the
                        ' fresh schema.
                        Using cmd As New OleDbCommand("ALTER TABLE Araclar ADD COLUMN TicariAracMi YESNO", conn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        ' Zaten varsa hata yoksayılır
                    End Try

                    ' KlasikAracMi kolonu kontrolü
                    Try
                        Using cmd As New OleDbCommand("ALTER TABLE Araclar ADD COLUMN KlasikAracMi YESNO", conn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        ' Zaten varsa hata yoksayılır
                    End Try
                End Using
            Catch ex As Exception
                ' Bağlantı veya güncelleme hatası
            End Try
        End If

        ' Kodun okuyup yazdığı sonradan eklenen kolonlar ve sözleşmede kullanılan araç/müşterinin silinmesini engelleyen ilişkiler (zaten varsa hata yoksayılır)
        Using conn As New OleDbConnection(BaglantiDizisi)
            ' Not wrapped in Try, so a failure to open the database here reaches the caller of
            ' VeritabaniHazirla.
            conn.Open()
            ' Each entry is the tail of an ALTER TABLE statement. The foreign keys make a DELETE
            ' of a vehicle or customer fail while a contract references it, and AracSil and
            ' MusteriSil rely on that failure to fall back to soft deletion.
            For Each degisiklik In {"Kullanicilar ADD COLUMN AdSoyad VARCHAR(150)", "Kullanicilar ADD COLUMN Yetki VARCHAR(50)", "Kullanicilar ADD COLUMN Aktif BIT", "Kullanicilar ADD COLUMN KayitTarihi DATETIME",
                               "Sozlesmeler ADD COLUMN TeslimYakit VARCHAR(100)", "Sozlesmeler ADD COLUMN VizeTarihi DATETIME", "Sozlesmeler ADD COLUMN IadeYakit VARCHAR(100)",
                               "Sozlesmeler ADD COLUMN EYetkiliOnayDurumu VARCHAR(50)", "Sozlesmeler ADD COLUMN EYetkiliOnayKodu VARCHAR(10)", "Sozlesmeler ADD COLUMN EYetkiliOnayTarihi DATETIME",
                               "Sozlesmeler ADD COLUMN EYetkiliOnayTelefon VARCHAR(50)", "SozlesmeArsiv ADD COLUMN OnayTarihi DATETIME",
                               "Sozlesmeler ADD CONSTRAINT FK_SozlesmeArac FOREIGN KEY (AracId) REFERENCES Araclar (Id)", "Sozlesmeler ADD CONSTRAINT FK_SozlesmeMusteri FOREIGN KEY (MusteriId) REFERENCES Musteriler (Id)"}
                ' Runs once per entry; an entry that fails, for example because the column or
                ' constraint already exists, is skipped silently and the loop continues.
                ExecuteIgnoreError(conn, "ALTER TABLE " & degisiklik)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Swallows every exception, so callers cannot tell an already applied change from any other
    ''' failure.
    ''' </summary>
    Private Sub ExecuteIgnoreError(conn As OleDbConnection, sql As String)
        Try
            Using cmd As New OleDbCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Session state shared by the whole program; it holds these defaults until KullaniciGirisYap
    ''' succeeds and overwrites both fields.
    ''' </summary>
    Public AktifKullanici As String = "admin"
    Public AktifYetki As String = "Yonetici"

    ''' <summary>
    ''' Tries a query that needs the Yetki and Aktif columns. Only if that query throws does it
    ''' retry with a plain name and password query; a query that runs but finds no match returns
    ''' False at once.
    ''' </summary>
    Public Function KullaniciGirisYap(kadi As String, sifre As String) As Boolean
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                Try
                    ' A row with a null Aktif is still accepted, so users created before the Aktif
                    ' column existed can log in.
                    Using cmd As New OleDbCommand("SELECT KullaniciAdi, Yetki FROM Kullanicilar WHERE KullaniciAdi = ? AND Sifre = ? AND (Aktif = 1 OR Aktif IS NULL)", conn)
                        ' Both inputs are trimmed; KullaniciEkle and KullaniciGuncelle also store
                        ' trimmed values, so stray spaces typed at login still match. A Nothing
                        ' argument throws here and ends in the outer Catch as False.
                        cmd.Parameters.AddWithValue("?", kadi.Trim())
                        cmd.Parameters.AddWithValue("?", sifre.Trim())
                        Using reader = cmd.ExecuteReader()
                            If reader.Read() Then
                                AktifKullanici = reader("KullaniciAdi").ToString()
                                ' A null Yetki falls back to the plain "Kullanici" role.
                                AktifYetki = If(Not IsDBNull(reader("Yetki")), reader("Yetki").ToString(), "Kullanici")
                                Return True
                            End If
                        End Using
                    End Using
                    ' Reached when the full query ran without a match; the fallback below is
                    ' deliberately not tried in that case.
                    Return False
                Catch
                End Try

                ' Yetki/Aktif kolonları olmayan eski tabloda yalın sorgu ile dene (Yedek)
                Using cmd As New OleDbCommand("SELECT KullaniciAdi FROM Kullanicilar WHERE KullaniciAdi = ? AND Sifre = ?", conn)
                    cmd.Parameters.AddWithValue("?", kadi.Trim())
                    cmd.Parameters.AddWithValue("?", sifre.Trim())
                    Using reader = cmd.ExecuteReader()
                        If reader.Read() Then
                            AktifKullanici = reader("KullaniciAdi").ToString()
                            AktifYetki = If(AktifKullanici.Trim().ToLower() = "admin", "Yonetici", "Kullanici")
                            Return True
                        End If
                    End Using
                End Using
            End Using
        Catch
        End Try

        ' Reached after any exception, including a failed Open; AktifKullanici and AktifYetki keep
        ' their previous values.
        Return False
    End Function

    ''' <summary>
    ''' Returns an empty table instead of throwing when the query fails, for example when the newer
    ''' columns are absent.
    ''' </summary>
    Public Function KullaniciListele() As DataTable
        Dim dt As New DataTable()
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                ' The password column is included in the result, so any grid bound to it shows
                ' stored passwords unless the column is hidden there.
                Using da As New OleDbDataAdapter("SELECT Id, KullaniciAdi, Sifre, AdSoyad, Yetki, Aktif, KayitTarihi FROM Kullanicilar ORDER BY Id ASC", conn)
                    da.Fill(dt)
                End Using
            End Using
        Catch
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' New users are always created active and time-stamped by Jet Now(). A Nothing argument throws
    ''' on Trim and is reported as False like any other failure.
    ''' </summary>
    Public Function KullaniciEkle(kadi As String, sifre As String, adSoyad As String, yetki As String) As Boolean
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                Using cmd As New OleDbCommand("INSERT INTO Kullanicilar (KullaniciAdi, Sifre, AdSoyad, Yetki, Aktif, KayitTarihi) VALUES (?, ?, ?, ?, 1, Now())", conn)
                    cmd.Parameters.AddWithValue("?", kadi.Trim())
                    cmd.Parameters.AddWithValue("?", sifre.Trim())
                    cmd.Parameters.AddWithValue("?", adSoyad.Trim())
                    cmd.Parameters.AddWithValue("?", yetki.Trim())
                    ' True when one row was inserted.
                    Return cmd.ExecuteNonQuery() > 0
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Leaves Aktif and KayitTarihi untouched; returns False when no row has the given id, because
    ''' zero rows are affected.
    ''' </summary>
    Public Function KullaniciGuncelle(id As Integer, kadi As String, sifre As String, adSoyad As String, yetki As String) As Boolean
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                Using cmd As New OleDbCommand("UPDATE Kullanicilar SET KullaniciAdi = ?, Sifre = ?, AdSoyad = ?, Yetki = ? WHERE Id = ?", conn)
                    cmd.Parameters.AddWithValue("?", kadi.Trim())
                    cmd.Parameters.AddWithValue("?", sifre.Trim())
                    cmd.Parameters.AddWithValue("?", adSoyad.Trim())
                    cmd.Parameters.AddWithValue("?", yetki.Trim())
                    ' OleDb binds ? markers by position, so the id must be added last to match the
                    ' WHERE clause.
                    cmd.Parameters.AddWithValue("?", id)
                    Return cmd.ExecuteNonQuery() > 0
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Guards against an empty user table: the count covers all rows, active or not. With 2 rows a
    ''' delete proceeds; with 1 it returns False without deleting.
    ''' </summary>
    Public Function KullaniciSil(id As Integer) As Boolean
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                Using cmd As New OleDbCommand("SELECT COUNT(*) FROM Kullanicilar", conn)
                    ' The count is taken before the delete and is not tied to the given id, so a
                    ' call for a missing id with several users present returns False from the
                    ' DELETE instead.
                    If Convert.ToInt32(cmd.ExecuteScalar()) <= 1 Then Return False
                End Using
                Using cmd As New OleDbCommand("DELETE FROM Kullanicilar WHERE Id = ?", conn)
                    cmd.Parameters.AddWithValue("?", id)
                    Return cmd.ExecuteNonQuery() > 0
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Retries up to six times, pausing 500 ms after each attempt whose connection or Using block
    ''' throws, which gives at most about 3 s of waiting; errors from the ALTERs themselves do not
    ''' count as failures.
    ''' </summary>
    Public Sub KolonlariKontrolEtVeEkle()
        For i = 0 To 5
            Try
                Using conn As New OleDbConnection(BaglantiDizisi)
                    conn.Open()

                    ' TicariAracMi kolonu kontrolü
                    Try
                        Using cmd As New OleDbCommand("ALTER TABLE Araclar ADD COLUMN TicariAracMi YESNO", conn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        ' Zaten varsa hata yoksayılır
                    End Try

                    ' KlasikAracMi kolonu kontrolü
                    Try
                        Using cmd As New OleDbCommand("ALTER TABLE Araclar ADD COLUMN KlasikAracMi YESNO", conn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        ' Zaten varsa hata yoksayılır
                    End Try
                End Using
                ' Reached once the connection has opened, whether or not either ALTER succeeded.
                Exit For ' Başarılı olursa döngüden çık
            Catch ex As Exception
                ' Only a failure outside the inner Try blocks, such as a locked or missing file on
                ' Open, leads here and to another attempt.
                System.Threading.Thread.Sleep(500)
            End Try
        Next
    End Sub

    ' --- ARAC ---
    Public Function AracListele() As DataTable
        ' Unlike the user routines, the vehicle listing has no Try, so query errors propagate to
        ' the caller.
        Dim dt As New DataTable()
        Using conn As New OleDbConnection(BaglantiDizisi)
            ' KiradaMi comes from a correlated count of Aktif contracts per vehicle, so a vehicle
            ' with only Bekliyor contracts is not rented. Soft-deleted rows are excluded and the
            ' newest registrations come first; Fill opens and closes the connection itself.
            Using da As New OleDbDataAdapter("SELECT a.*, IIF((SELECT COUNT(*) FROM Sozlesmeler s WHERE s.AracId = a.Id AND s.Durum = 'Aktif') > 0, True, False) AS KiradaMi FROM Araclar a WHERE (a.Silindi=False OR a.Silindi IS NULL) ORDER BY a.KayitTarihi DESC", conn)
                da.Fill(dt)
            End Using
        End Using

        ' AracTipi kolonu ekle (Grid'de göstermek için)
        If Not dt.Columns.Contains("AracTipi") Then
            ' AracTipi is computed in memory for display and never written back to the database.
            dt.Columns.Add("AracTipi", GetType(String))
        End If
        For Each row As DataRow In dt.Rows
            Dim aracTipi As String = "Normal"
            Try
                ' Ticari is checked first, so a vehicle flagged both commercial and classic shows
                ' "Ticari". The Contains checks let an older schema without these columns yield
                ' "Normal".
                If dt.Columns.Contains("TicariAracMi") AndAlso Not IsDBNull(row("TicariAracMi")) AndAlso Convert.ToBoolean(row("TicariAracMi")) Then
                    aracTipi = "Ticari"
                ElseIf dt.Columns.Contains("KlasikAracMi") AndAlso Not IsDBNull(row("KlasikAracMi")) AndAlso Convert.ToBoolean(row("KlasikAracMi")) Then
                    aracTipi = "Klasik"
                End If
            Catch
            End Try
            ' Written even when the conversion above throws, so every row ends with a value.
            row("AracTipi") = aracTipi
        Next

        ' VizeDurum kolonu ekle (Grid'de geri sayım göstermek için)
        If Not dt.Columns.Contains("VizeDurum") Then
            dt.Columns.Add("VizeDurum", GetType(String))
        End If
        For Each row As DataRow In dt.Rows
            ' A null VizeBitis gives "-".
            If Not IsDBNull(row("VizeBitis")) AndAlso row("VizeBitis") IsNot Nothing Then
                Try
                    Dim bitis As Date = Convert.ToDateTime(row("VizeBitis")).Date
                    Dim bugun As Date = Date.Today
                    ' Both dates are truncated to midnight, so TotalDays is a whole number. With
                    ' the inspection ending 3 days from today the result is 3, giving "3 Gün
                    ' Kaldı"; 2 days past gives -2 and "2 Gün Gecikti!".
                    Dim kalanGun As Integer = Convert.ToInt32((bitis - bugun).TotalDays)
                    If kalanGun > 1 Then
                        row("VizeDurum") = $"{kalanGun} Gün Kaldı"
                    ElseIf kalanGun = 1 Then
                        row("VizeDurum") = "Yarın Bitiyor!"
                    ElseIf kalanGun = 0 Then
                        row("VizeDurum") = "Bugün Bitiyor!"
                    Else
                        row("VizeDurum") = $"{Math.Abs(kalanGun)} Gün Gecikti!"
                    End If
                Catch
                    row("VizeDurum") = "-"
                End Try
            Else
                row("VizeDurum") = "-"
            End If
        Next
        ' The returned table carries the extra AracTipi and VizeDurum columns on top of the
        ' database columns.
        Return dt
    End Function
    ''' <summary>
    ''' Tries three INSERTs in turn: with TicariAracMi, without it, then without KlasikAracMi too.
    ''' Any exception triggers the next step, not just a missing column, and only the last attempt's
    ''' exception reaches the caller.
    ''' </summary>
    Public Sub AracKaydet(plaka As String, marka As String, model As String, yil As Integer, km As Integer, gps As Boolean, vize As Date, hasarli As Boolean, klasik As Boolean, yakit As String, Optional ticari As Boolean = False)
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                Dim sql As String = "INSERT INTO Araclar (Plaka, Marka, Model, Yil, GelisKM, GpsVarMi, VizeBitis, AgirHasarli, KlasikAracMi, YakitTipi, KayitTarihi, TicariAracMi) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                Using cmd As New OleDbCommand(sql, conn)
                    ' Parameter order must match the column list, because OleDb ignores the "?"
                    ' names and binds by position.
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = plaka
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = marka
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = model
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = yil
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = km
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = gps
                    cmd.Parameters.Add("?", OleDbType.Date).Value = vize
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = hasarli
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = klasik
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = yakit
                    ' KayitTarihi comes from the client clock; AracListele sorts by it, newest
                    ' first.
                    cmd.Parameters.Add("?", OleDbType.Date).Value = Now
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = ticari
                    ' Opened only after the parameters are built, so the connection is held just
                    ' for the insert.
                    conn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            ' TicariAracMi kolonu yoksa eski SQL ile dene
            Try
                Using conn As New OleDbConnection(BaglantiDizisi)
                    ' Second attempt: the ticari flag is dropped, so it is not stored when this
                    ' path succeeds.
                    Dim sql As String = "INSERT INTO Araclar (Plaka, Marka, Model, Yil, GelisKM, GpsVarMi, VizeBitis, AgirHasarli, KlasikAracMi, YakitTipi, KayitTarihi) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                    Using cmd As New OleDbCommand(sql, conn)
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = plaka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = marka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = model
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = yil
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = km
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = gps
                        cmd.Parameters.Add("?", OleDbType.Date).Value = vize
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = hasarli
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = klasik
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = yakit
                        cmd.Parameters.Add("?", OleDbType.Date).Value = Now
                        conn.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex2 As Exception
                ' KlasikAracMi kolonu da yoksa onu da çıkar
                Using conn As New OleDbConnection(BaglantiDizisi)
                    ' Last attempt, outside any Try: both the klasik and ticari flags are dropped,
                    ' and a failure here propagates.
                    Dim sql As String = "INSERT INTO Araclar (Plaka, Marka, Model, Yil, GelisKM, GpsVarMi, VizeBitis, AgirHasarli, YakitTipi, KayitTarihi) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                    Using cmd As New OleDbCommand(sql, conn)
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = plaka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = marka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = model
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = yil
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = km
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = gps
                        cmd.Parameters.Add("?", OleDbType.Date).Value = vize
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = hasarli
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = yakit
                        cmd.Parameters.Add("?", OleDbType.Date).Value = Now
                        conn.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Same three-step fallback as AracKaydet, applied to an UPDATE; KayitTarihi and Silindi are
    ''' never changed here.
    ''' </summary>
    Public Sub AracGuncelle(id As Integer, plaka As String, marka As String, model As String, yil As Integer, km As Integer, gps As Boolean, vize As Date, hasarli As Boolean, klasik As Boolean, yakit As String, Optional ticari As Boolean = False)
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                Dim sql As String = "UPDATE Araclar SET Plaka=?, Marka=?, Model=?, Yil=?, GelisKM=?, GpsVarMi=?, VizeBitis=?, AgirHasarli=?, KlasikAracMi=?, YakitTipi=?, TicariAracMi=? WHERE Id=?"
                Using cmd As New OleDbCommand(sql, conn)
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = plaka
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = marka
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = model
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = yil
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = km
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = gps
                    cmd.Parameters.Add("?", OleDbType.Date).Value = vize
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = hasarli
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = klasik
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = yakit
                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = ticari
                    ' The id goes last because the WHERE marker follows all SET markers.
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = id
                    conn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            ' TicariAracMi kolonu yoksa eski SQL ile dene
            Try
                Using conn As New OleDbConnection(BaglantiDizisi)
                    Dim sql As String = "UPDATE Araclar SET Plaka=?, Marka=?, Model=?, Yil=?, GelisKM=?, GpsVarMi=?, VizeBitis=?, AgirHasarli=?, KlasikAracMi=?, YakitTipi=? WHERE Id=?"
                    Using cmd As New OleDbCommand(sql, conn)
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = plaka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = marka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = model
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = yil
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = km
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = gps
                        cmd.Parameters.Add("?", OleDbType.Date).Value = vize
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = hasarli
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = klasik
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = yakit
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = id
                        conn.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex2 As Exception
                ' KlasikAracMi kolonu da yoksa onu da çıkar
                Using conn As New OleDbConnection(BaglantiDizisi)
                    ' Final form without the optional flags; an exception here propagates to the
                    ' caller.
                    Dim sql As String = "UPDATE Araclar SET Plaka=?, Marka=?, Model=?, Yil=?, GelisKM=?, GpsVarMi=?, VizeBitis=?, AgirHasarli=?, YakitTipi=? WHERE Id=?"
                    Using cmd As New OleDbCommand(sql, conn)
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = plaka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = marka
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = model
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = yil
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = km
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = gps
                        cmd.Parameters.Add("?", OleDbType.Date).Value = vize
                        cmd.Parameters.Add("?", OleDbType.Boolean).Value = hasarli
                        cmd.Parameters.Add("?", OleDbType.VarChar).Value = yakit
                        cmd.Parameters.Add("?", OleDbType.Integer).Value = id
                        conn.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Tries a hard delete first. If it throws, which the foreign key added in VeritabaniHazirla
    ''' causes while a contract references the vehicle, the row is only marked Silindi so joins from
    ''' old contracts still resolve.
    ''' </summary>
    Public Sub AracSil(id As Integer)
        Using conn As New OleDbConnection(BaglantiDizisi)
            ' Opened outside the Try, so a failure to connect reaches the caller rather than
            ' triggering the soft delete.
            conn.Open()
            Try
                Using cmd As New OleDbCommand("DELETE FROM Araclar WHERE Id=?", conn)
                    cmd.Parameters.AddWithValue("?", id)
                    cmd.ExecuteNonQuery()
                End Using
            Catch
                ' Kayıt bir sözleşmede kullanılıyorsa SQL DELETE hata verir; güvenli şekilde silindi işaretliyoruz.
                Using cmd As New OleDbCommand("UPDATE Araclar SET Silindi=True WHERE Id=?", conn)
                    cmd.Parameters.AddWithValue("?", id)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Only contracts with Durum 'Aktif' count; a pending 'Bekliyor' or returned contract does not
    ''' make the vehicle rented.
    ''' </summary>
    Public Function AracKiradaMi(aracId As Integer) As Boolean
        Using conn As New OleDbConnection(BaglantiDizisi)
            Using cmd As New OleDbCommand("SELECT COUNT(*) FROM Sozlesmeler WHERE AracId=? AND Durum='Aktif'", conn)
                cmd.Parameters.AddWithValue("?", aracId)
                conn.Open()
                Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Overwrites GelisKM with the given reading; SozlesmeIadeAl performs the same update inline
    ''' when a vehicle is returned.
    ''' </summary>
    Public Sub AracKmGuncelle(aracId As Integer, yeniKm As Integer)
        Using conn As New OleDbConnection(BaglantiDizisi)
            Using cmd As New OleDbCommand("UPDATE Araclar SET GelisKM=? WHERE Id=?", conn)
                cmd.Parameters.Add("?", OleDbType.Integer).Value = yeniKm
                cmd.Parameters.Add("?", OleDbType.Integer).Value = aracId
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' --- MÜŞTERİ ---
    Public Function MusteriListele() As DataTable
        Dim dt As New DataTable()
        Using conn As New OleDbConnection(BaglantiDizisi)
            ' Hides soft-deleted customers and lists the newest first; errors propagate.
            Using da As New OleDbDataAdapter("SELECT * FROM Musteriler WHERE (Silindi=False OR Silindi IS NULL) ORDER BY KayitTarihi DESC", conn)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function
    ''' <summary>
    ''' All text goes in as VarChar, including Adres, which lands in a MEMO column; KayitTarihi is
    ''' stamped from the client clock.
    ''' </summary>
    Public Sub MusteriKaydet(firma As String, vergiDairesi As String, vergiNo As String, yetkili As String, tel As String, email As String, Optional adres As String = "")
        Using conn As New OleDbConnection(BaglantiDizisi)
            Dim sql As String = "INSERT INTO Musteriler (FirmaAdi, VergiDairesi, VergiNo, Yetkili, Telefon, Email, Adres, KayitTarihi) VALUES (?, ?, ?, ?, ?, ?, ?, ?)"
            Using cmd As New OleDbCommand(sql, conn)
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = firma
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = vergiDairesi
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = vergiNo
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = yetkili
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = tel
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = email
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = adres
                cmd.Parameters.Add("?", OleDbType.Date).Value = Now
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Rewrites every editable field including Adres, so omitting adres clears it to an empty
    ''' string.
    ''' </summary>
    Public Sub MusteriGuncelle(id As Integer, firma As String, vergiDairesi As String, vergiNo As String, yetkili As String, tel As String, email As String, Optional adres As String = "")
        Using conn As New OleDbConnection(BaglantiDizisi)
            Dim sql As String = "UPDATE Musteriler SET FirmaAdi=?, VergiDairesi=?, VergiNo=?, Yetkili=?, Telefon=?, Email=?, Adres=? WHERE Id=?"
            Using cmd As New OleDbCommand(sql, conn)
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = firma
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = vergiDairesi
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = vergiNo
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = yetkili
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = tel
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = email
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = adres
                cmd.Parameters.Add("?", OleDbType.Integer).Value = id
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Same hard-then-soft delete as AracSil: a customer referenced by a contract is only marked
    ''' Silindi.
    ''' </summary>
    Public Sub MusteriSil(id As Integer)
        Using conn As New OleDbConnection(BaglantiDizisi)
            conn.Open()
            Try
                Using cmd As New OleDbCommand("DELETE FROM Musteriler WHERE Id=?", conn)
                    cmd.Parameters.AddWithValue("?", id)
                    cmd.ExecuteNonQuery()
                End Using
            Catch
                Using cmd As New OleDbCommand("UPDATE Musteriler SET Silindi=True WHERE Id=?", conn)
                    cmd.Parameters.AddWithValue("?", id)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    ' --- SOZLESME ---
    Public Sub SozlesmeSil(id As Integer)
        ' SMS log rows go first so no log row is left pointing at a missing contract. The two
        ' deletes are separate statements with no transaction, so a failure on the second leaves
        ' the logs already removed.
        Using conn As New OleDbConnection(BaglantiDizisi)
            conn.Open()
            ' Önce o sözleşmeye ait SMS loglarını temizle (Kısıt hatasını önlemek için)
            Using cmdLog As New OleDbCommand("DELETE FROM SmsLog WHERE SozlesmeId=?", conn)
                cmdLog.Parameters.AddWithValue("?", id)
                cmdLog.ExecuteNonQuery()
            End Using

            ' Sonra sözleşmeyi sil
            Using cmdSozlesme As New OleDbCommand("DELETE FROM Sozlesmeler WHERE Id=?", conn)
                cmdSozlesme.Parameters.AddWithValue("?", id)
                cmdSozlesme.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function SozlesmeListele() As DataTable
        Dim dt As New DataTable()
        Using conn As New OleDbConnection(BaglantiDizisi)
            ' Jet requires the nested parentheses when joining more than two tables. The snapshot
            ' columns win over the linked rows here: an empty s.FirmaAdi with a null m.FirmaAdi
            ' yields 'Kayıtlı Müşteri', and the same pattern applies to Plaka. OnayDurumu and
            ' KabisDurumu are display strings built by the query. Active contracts sort first,
            ' then newest registration.
            Dim sql = "SELECT s.Id, s.MusteriId, s.AracId, " &
                              "IIF(s.FirmaAdi IS NOT NULL AND s.FirmaAdi <> '', s.FirmaAdi, IIF(m.FirmaAdi IS NOT NULL, m.FirmaAdi, 'Kayıtlı Müşteri')) as FirmaAdi, " &
                              "IIF(IsNull(m.Telefon), '-', m.Telefon) as Telefon, " &
                              "IIF(s.Plaka IS NOT NULL AND s.Plaka <> '', s.Plaka, IIF(a.Plaka IS NOT NULL, a.Plaka, 'Kayıtlı Plaka')) as Plaka, " &
                              "IIF(s.AracModel IS NOT NULL AND s.AracModel <> '', s.AracModel, IIF(IsNull(a.Marka), '', a.Marka) & ' ' & IIF(IsNull(a.Model), '', a.Model)) as AracModel, " &
                              "s.KiralamaTipi, s.Sure, s.BaslangicTarihi, s.BitisTarihi, s.TeslimKm, s.KmSiniri, s.PeriyotTutari, s.ToplamTutar, s.KmAsimUcreti, " &
                              "s.Durum, s.IadeTarihi, s.IadeKm, s.AsimBedeli, s.SozlesmeNo, s.EOnayDurumu, s.EOnayKodu, s.EOnayTarihi, s.EOnayTelefon, " &
                              "IIF(s.EOnayDurumu = 'Onaylandi', '[+] SMS Onayli (' & Format(s.EOnayTarihi, 'dd.MM.yyyy HH:mm') & ')', IIF(s.EOnayDurumu = 'Manuel', 'Islak Imzali', 'Bekliyor')) as OnayDurumu, " &
                              "IIF(s.TeslimYakit IS NOT NULL, s.TeslimYakit, 'Full / Dolu Depo') as TeslimYakit, IIF(s.IadeYakit IS NOT NULL, s.IadeYakit, '-') as IadeYakit, " &
                              "IIF(s.VizeTarihi IS NOT NULL, s.VizeTarihi, a.VizeBitis) as VizeTarihi, " &
                              "s.KabisBildirildi, s.KabisBildirimTarihi, s.KabisSonucNotu, " &
                              "IIF(s.KabisBildirildi = True, '[+] Bildirildi (' & Format(s.KabisBildirimTarihi, 'dd.MM.yyyy HH:mm') & ')', IIF(s.KabisSonucNotu IS NOT NULL AND s.KabisSonucNotu <> '', s.KabisSonucNotu, 'Bildirilmedi')) as KabisDurumu " &
                              "FROM ((Sozlesmeler s LEFT JOIN Musteriler m ON s.MusteriId = m.Id) LEFT JOIN Araclar a ON s.AracId = a.Id) " &
                              "ORDER BY IIF(s.Durum = 'Aktif', 0, 1), s.KayitTarihi DESC"
            ' Errors from the query propagate; there is no Try here.
            Using da As New OleDbDataAdapter(sql, conn)
                da.Fill(dt)
            End Using
        End Using

        ' KalanGun kolonu ekle
        If Not dt.Columns.Contains("KalanGun") Then
            ' KalanGun is filled in memory only and is not a database column.
            dt.Columns.Add("KalanGun", GetType(String))
        End If

        For Each row As DataRow In dt.Rows
            ' A null Durum becomes an empty string, which falls through to the last branch below.
            Dim durum As String = If(row("Durum") IsNot DBNull.Value, row("Durum").ToString(), "")

            ' Only Aktif contracts get a countdown. Bekliyor shows its own label, and every other
            ' status, including 'İade Edildi' written by SozlesmeIadeAl, shows 'İade Alındı'.
            If durum = "Aktif" Then
                If row("BitisTarihi") IsNot DBNull.Value Then
                    Try
                        Dim bitis As Date = Convert.ToDateTime(row("BitisTarihi")).Date
                        Dim bugun As Date = Date.Today
                        ' Computed as in AracListele: an end date tomorrow gives 1 and "Yarın
                        ' Bitiyor!", and an end date 5 days past gives -5 and "5 Gün Gecikti!".
                        Dim gunFarki As Integer = Convert.ToInt32((bitis - bugun).TotalDays)

                        If gunFarki > 1 Then
                            row("KalanGun") = $"{gunFarki} Gün Kaldı"
                        ElseIf gunFarki = 1 Then
                            row("KalanGun") = "Yarın Bitiyor!"
                        ElseIf gunFarki = 0 Then
                            row("KalanGun") = "Bugün Bitiyor!"
                        Else
                            row("KalanGun") = $"{Math.Abs(gunFarki)} Gün Gecikti!"
                        End If
                    Catch
                        row("KalanGun") = "-"
                    End Try
                Else
                    row("KalanGun") = "-"
                End If
            ElseIf durum = "Bekliyor" Then
                row("KalanGun") = "Bekliyor"
            Else
                row("KalanGun") = "İade Alındı"
            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Returns one fully joined row or Nothing when the id is unknown. Unlike SozlesmeListele, the
    ''' linked customer and vehicle values win over the stored snapshots, and missing vehicle data
    ''' gets fixed defaults, such as TeslimKm for AracGuncelKm and a constant year for Yil.
    ''' </summary>
    Public Function SozlesmeDetayGetir(sozlesmeId As Integer) As DataRow
        Using conn As New OleDbConnection(BaglantiDizisi)
            Dim sql = "SELECT s.Id, s.MusteriId, s.AracId, s.KiralamaTipi, s.Sure, s.TeslimKm, s.KmSiniri, s.PeriyotTutari, " &
                              "s.BaslangicTarihi, s.BitisTarihi, s.ToplamTutar, s.SasiNo, s.KaskoSigortasi, s.TrafikSigortasi, s.EkNotlar, " &
                              "s.KmAsimUcreti, s.Durum, s.IadeTarihi, s.IadeKm, s.AsimBedeli, s.KayitTarihi, " &
                              "s.SozlesmeNo, s.IadeNotu, " &
                              "s.EOnayDurumu, s.EOnayKodu, s.ECerceveOnayKodu, s.EOnayTarihi, s.EOnayTelefon, " &
                              "s.EYetkiliOnayDurumu, s.EYetkiliOnayKodu, s.EYetkiliOnayTarihi, s.EYetkiliOnayTelefon, " &
                              "s.KabisBildirildi, s.KabisBildirimTarihi, s.KabisSonucNotu, " &
                              "IIF(s.TeslimYakit IS NOT NULL, s.TeslimYakit, 'Full / Dolu Depo') as TeslimYakit, IIF(s.IadeYakit IS NOT NULL, s.IadeYakit, '') as IadeYakit, " &
                              "IIF(s.VizeTarihi IS NOT NULL, s.VizeTarihi, a.VizeBitis) as VizeTarihi, " &
                              "IIF(m.FirmaAdi IS NOT NULL AND m.FirmaAdi <> '', m.FirmaAdi, IIF(s.FirmaAdi IS NOT NULL, s.FirmaAdi, 'Kayıtlı Müşteri')) as FirmaAdi, " &
                              "m.VergiDairesi, m.VergiNo, m.Yetkili, m.Telefon, m.Email, m.Adres, " &
                              "IIF(a.Plaka IS NOT NULL AND a.Plaka <> '', a.Plaka, IIF(s.Plaka IS NOT NULL, s.Plaka, 'Kayıtlı Plaka')) as Plaka, " &
                              "IIF(a.Marka IS NOT NULL, a.Marka, '') as Marka, IIF(a.Model IS NOT NULL, a.Model, '') as Model, " &
                              "IIF(a.Yil IS NOT NULL, a.Yil, 2024) as Yil, " &
                              "IIF(a.GelisKM IS NOT NULL, a.GelisKM, s.TeslimKm) as AracGuncelKm, " &
                              "IIF(a.YakitTipi IS NOT NULL, a.YakitTipi, 'Dizel') as YakitTipi, " &
                              "a.VizeBitis " &
                              "FROM ((Sozlesmeler s LEFT JOIN Musteriler m ON s.MusteriId = m.Id) LEFT JOIN Araclar a ON s.AracId = a.Id) " &
                              "WHERE s.Id=?"
            Using da As New OleDbDataAdapter(sql, conn)
                da.SelectCommand.Parameters.AddWithValue("?", sozlesmeId)
                Dim dt As New DataTable()
                da.Fill(dt)
                ' The returned row still belongs to its DataTable after the adapter is disposed,
                ' so callers can read every column.
                If dt.Rows.Count > 0 Then Return dt.Rows(0)
            End Using
        End Using
        ' Nothing tells the caller that no contract with this id exists.
        Return Nothing
    End Function

    ''' <summary>
    ''' Snapshots customer and vehicle details, appends standard inspection and fuel notes, inserts
    ''' the contract as 'Bekliyor', and returns the new Id read on the same connection.
    ''' </summary>
    Public Function SozlesmeKaydet(musteriId As Integer, aracId As Integer, kiralamaTipi As String, sure As Integer, teslimKm As Integer, kmSiniri As Integer, periyotTutari As Decimal, baslangic As Date, bitis As Date, toplamTutar As Decimal, kmAsimUcreti As Decimal, sozlesmeNo As String, sasiNo As String, ekNotlar As String, Optional teslimYakit As String = "Full / Dolu Depo", Optional vizeTarihi As Date? = Nothing) As Integer
        Using conn As New OleDbConnection(BaglantiDizisi)
            conn.Open()

            Dim musteriAdi As String = ""
            Dim aracPlaka As String = ""
            Dim aracModel As String = ""
            ' A caller-supplied inspection date wins; the vehicle's VizeBitis is used only when
            ' none is given.
            Dim tempVize As Date? = vizeTarihi
            ' Lookup failures are swallowed, so the insert still runs with empty snapshot strings.
            Try
                Using cmdM As New OleDbCommand("SELECT FirmaAdi FROM Musteriler WHERE Id=?", conn)
                    cmdM.Parameters.AddWithValue("?", musteriId)
                    Dim resM = cmdM.ExecuteScalar()
                    ' ExecuteScalar yields Nothing when no customer row exists, leaving musteriAdi
                    ' empty.
                    If resM IsNot Nothing Then musteriAdi = resM.ToString()
                End Using
                Using cmdA As New OleDbCommand("SELECT Plaka, Marka, Model, VizeBitis FROM Araclar WHERE Id=?", conn)
                    cmdA.Parameters.AddWithValue("?", aracId)
                    Using rd As OleDbDataReader = cmdA.ExecuteReader()
                        If rd.Read() Then
                            aracPlaka = rd("Plaka").ToString()
                            ' Marka and Model are joined with a space, so a vehicle with both null
                            ' stores " ".
                            aracModel = rd("Marka").ToString() & " " & rd("Model").ToString()
                            If tempVize Is Nothing AndAlso Not IsDBNull(rd("VizeBitis")) Then
                                tempVize = Convert.ToDateTime(rd("VizeBitis"))
                            End If
                        End If
                    End Using
                End Using
            Catch
            End Try

            ' Araç teslim edilirken otomatik olarak eklenen dinamik notlar
            If String.IsNullOrWhiteSpace(teslimYakit) Then teslimYakit = "Full / Dolu Depo"

            ' 1. Vize uyarısı ekle
            Dim sVize As String = ""
            ' The inspection note is built only when a date is known from the caller or the
            ' vehicle.
            If tempVize IsNot Nothing Then
                sVize = $"• Araç Muayene (Vize) Bitiş Tarihi: {tempVize.Value:dd.MM.yyyy}. Muayene (vize) takip, randevu alma ve muayenesini zamanında yaptırma sorumluluğu sözleşme süresince tamamen KİRACI'ya aittir."
            End If

            ' 2. Teslim Edildi notu ekle
            Dim sTeslim As String = $"• Araç '{teslimYakit}' seviyesinde teslim edilmiştir. Aynı seviyede iade alınacaktır. Eksik yakıt halinde yakıt ve ikmal bedeli kiracıya aittir."

            ' Skipped when the notes already mention "Muayene" or "Vize"; Contains is
            ' case-sensitive, so text with only lowercase "vize" still gets the note appended.
            If Not String.IsNullOrEmpty(sVize) AndAlso Not ekNotlar.Contains("Muayene") AndAlso Not ekNotlar.Contains("Vize") Then
                ' Each added note goes on a new line after the existing text, or becomes the whole
                ' text when ekNotlar is empty.
                ekNotlar = If(String.IsNullOrEmpty(ekNotlar), "", ekNotlar & vbCrLf) & sVize
            End If
            ' sTeslim is never empty, so this Contains always runs and ekNotlar must not be
            ' Nothing. Repeated calls with the same notes do not duplicate the fuel sentence
            ' because of the "teslim edilmiştir" check.
            If Not String.IsNullOrEmpty(sTeslim) AndAlso Not ekNotlar.Contains("teslim edilmiştir") Then
                ekNotlar = If(String.IsNullOrEmpty(ekNotlar), "", ekNotlar & vbCrLf) & sTeslim
            End If

            ' Nineteen bound values plus a literal status: every new contract starts as
            ' 'Bekliyor', and the approval, return and notification columns stay null.
            Dim sql As String = "INSERT INTO Sozlesmeler (MusteriId, AracId, KiralamaTipi, Sure, TeslimKm, KmSiniri, PeriyotTutari, BaslangicTarihi, BitisTarihi, ToplamTutar, KmAsimUcreti, SozlesmeNo, SasiNo, EkNotlar, Plaka, FirmaAdi, AracModel, TeslimYakit, VizeTarihi, Durum, KayitTarihi) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 'Bekliyor', ?)"
            Using cmd As New OleDbCommand(sql, conn)
                cmd.Parameters.Add("?", OleDbType.Integer).Value = musteriId
                cmd.Parameters.Add("?", OleDbType.Integer).Value = aracId
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = kiralamaTipi
                cmd.Parameters.Add("?", OleDbType.Integer).Value = sure
                cmd.Parameters.Add("?", OleDbType.Integer).Value = teslimKm
                cmd.Parameters.Add("?", OleDbType.Integer).Value = kmSiniri
                cmd.Parameters.Add("?", OleDbType.Currency).Value = periyotTutari
                cmd.Parameters.Add("?", OleDbType.Date).Value = baslangic
                cmd.Parameters.Add("?", OleDbType.Date).Value = bitis
                cmd.Parameters.Add("?", OleDbType.Currency).Value = toplamTutar
                cmd.Parameters.Add("?", OleDbType.Currency).Value = kmAsimUcreti
                ' An empty contract number is replaced by a fixed default, so several contracts
                ' can share that number.
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(String.IsNullOrEmpty(sozlesmeNo), "2026-01", sozlesmeNo)
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(String.IsNullOrEmpty(sasiNo), "", sasiNo)
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(String.IsNullOrEmpty(ekNotlar), "", ekNotlar)
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = aracPlaka
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = musteriAdi
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = aracModel
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = teslimYakit
                ' An explicit DBNull is bound when no inspection date is known, keeping the
                ' parameter count equal to the markers.
                If tempVize IsNot Nothing Then cmd.Parameters.Add("?", OleDbType.Date).Value = tempVize.Value Else cmd.Parameters.Add("?", OleDbType.Date).Value = DBNull.Value
                cmd.Parameters.Add("?", OleDbType.Date).Value = Now
                cmd.ExecuteNonQuery()
            End Using
            ' @@IDENTITY is scoped to the connection in Jet, so it must run on this same open
            ' connection right after the insert to get this contract's Id.
            Using cmd As New OleDbCommand("SELECT @@IDENTITY", conn)
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Marks a contract returned and copies the return kilometre reading onto its vehicle in three
    ''' separate statements on one connection.
    ''' </summary>
    Public Sub SozlesmeIadeAl(sozlesmeId As Integer, iadeKm As Integer, asimCezasi As Decimal, Optional iadeNotu As String = "", Optional iadeYakit As String = "")
        Using conn As New OleDbConnection(BaglantiDizisi)
            conn.Open()

            ' Önce sözleşmeden araç ID'sini al
            Dim aracId As Integer = 0
            Using cmdGet As New OleDbCommand("SELECT AracId FROM Sozlesmeler WHERE Id=?", conn)
                cmdGet.Parameters.AddWithValue("?", sozlesmeId)
                Dim res = cmdGet.ExecuteScalar()
                If res IsNot Nothing AndAlso Not IsDBNull(res) Then
                    ' A missing contract or a null AracId leaves aracId at 0, which skips the
                    ' vehicle update below.
                    aracId = Convert.ToInt32(res)
                End If
            End Using

            ' Sets the status to 'İade Edildi', which SozlesmeListele shows as 'İade Alındı' and
            ' which drops the vehicle out of the Aktif counts.
            Dim sql As String = "UPDATE Sozlesmeler SET Durum='İade Edildi', IadeTarihi=?, IadeKm=?, AsimBedeli=?, IadeNotu=?, IadeYakit=? WHERE Id=?"
            Using cmd As New OleDbCommand(sql, conn)
                ' The return date is the moment of the call, not a value supplied by the caller.
                cmd.Parameters.Add("?", OleDbType.Date).Value = Date.Now
                cmd.Parameters.Add("?", OleDbType.Integer).Value = iadeKm
                cmd.Parameters.Add("?", OleDbType.Currency).Value = asimCezasi
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(String.IsNullOrEmpty(iadeNotu), "", iadeNotu)
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(String.IsNullOrEmpty(iadeYakit), "", iadeYakit)
                cmd.Parameters.Add("?", OleDbType.Integer).Value = sozlesmeId
                cmd.ExecuteNonQuery()
            End Using

            ' Eğer araç ID bulunduysa araç km'sini güncelle
            If aracId > 0 Then
                ' Same effect as AracKmGuncelle, done here to reuse the open connection.
                Using cmd As New OleDbCommand("UPDATE Araclar SET GelisKM=? WHERE Id=?", conn)
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = iadeKm
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = aracId
                    cmd.ExecuteNonQuery()
                End Using
            End If
        End Using
    End Sub

    ' --- AYARLAR ---
    Public Function AyarlariGetir() As DataRow
        ' Reads only the row with Id=1; returns Nothing when that row does not exist.
        Using conn As New OleDbConnection(BaglantiDizisi)
            Using da As New OleDbDataAdapter("SELECT * FROM Ayarlar WHERE Id=1", conn)
                Dim dt As New DataTable()
                da.Fill(dt)
                If dt.Rows.Count > 0 Then Return dt.Rows(0)
            End Using
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Updates only the Id=1 row, so on a table without that row nothing is saved and no error is
    ''' raised.
    ''' </summary>
    Public Sub AyarlariKaydet(firma As String, tel As String, email As String, usercode As String, pass As String, title As String, Optional adres As String = "", Optional vergiDairesi As String = "", Optional vergiNo As String = "", Optional yetkili As String = "", Optional kabisAktif As Boolean = False, Optional kabisKullanici As String = "", Optional kabisSifre As String = "", Optional kabisSirketKodu As String = "", Optional kabisWsUrl As String = "")
        Using conn As New OleDbConnection(BaglantiDizisi)
            Dim sql As String = "UPDATE Ayarlar SET FirmaAdi=?, Telefon=?, Email=?, NetgsmUsercode=?, NetgsmPassword=?, NetgsmTitle=?, Adres=?, VergiDairesi=?, VergiNo=?, Yetkili=?, KabisAktif=?, KabisKullaniciAdi=?, KabisSifre=?, KabisSirketKodu=?, KabisWsUrl=? WHERE Id=1"
            Using cmd As New OleDbCommand(sql, conn)
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = firma
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = tel
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = email
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = usercode
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = pass
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = title
                ' LongVarChar matches the MEMO column; the If(x, "") coalescing stores empty
                ' strings rather than nulls for the optional fields.
                cmd.Parameters.Add("?", OleDbType.LongVarChar).Value = If(adres, "")
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(vergiDairesi, "")
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(vergiNo, "")
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(yetkili, "")
                cmd.Parameters.Add("?", OleDbType.Boolean).Value = kabisAktif
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(kabisKullanici, "")
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(kabisSifre, "")
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(kabisSirketKodu, "")
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(kabisWsUrl, "")
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Stamps KabisBildirimTarihi with the current time whether or not bildirildi is True.
    ''' SozlesmeListele then shows "[+] Bildirildi" with that time, or the note text, or
    ''' 'Bildirilmedi'.
    ''' </summary>
    Public Sub SozlesmeKabisDurumuGuncelle(sozlesmeId As Integer, bildirildi As Boolean, sonucNotu As String)
        Using conn As New OleDbConnection(BaglantiDizisi)
            conn.Open()
            Dim sql As String = "UPDATE Sozlesmeler SET KabisBildirildi=?, KabisBildirimTarihi=?, KabisSonucNotu=? WHERE Id=?"
            Using cmd As New OleDbCommand(sql, conn)
                cmd.Parameters.Add("?", OleDbType.Boolean).Value = bildirildi
                cmd.Parameters.Add("?", OleDbType.Date).Value = Now
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = If(sonucNotu, "")
                cmd.Parameters.Add("?", OleDbType.Integer).Value = sozlesmeId
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' --- SMS LOG ---
    Public Sub SmsLogEkle(sozlesmeId As Integer, smsTipi As String, gonderimTarihi As Date, durum As String, mesaj As String)
        ' Every error is swallowed, so a failed log write never interrupts the caller and leaves
        ' no trace.
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                Dim sql As String = "INSERT INTO SmsLog (SozlesmeId, SmsTipi, GonderimTarihi, Durum, Mesaj, KayitTarihi) VALUES (?, ?, ?, ?, ?, ?)"
                ' GonderimTarihi is the caller's send time, while KayitTarihi below records when
                ' the row was written.
                Dim cmd As New OleDbCommand(sql, conn)
                cmd.Parameters.Add("?", OleDbType.Integer).Value = sozlesmeId
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = smsTipi
                cmd.Parameters.Add("?", OleDbType.Date).Value = gonderimTarihi
                cmd.Parameters.Add("?", OleDbType.VarChar).Value = durum
                cmd.Parameters.Add("?", OleDbType.LongVarChar).Value = mesaj
                cmd.Parameters.Add("?", OleDbType.Date).Value = DateTime.Now
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ' --- DASHBOARD İSTATİSTİKLERİ ---
    Public Function AracSayisiGetir(kiradaki As Boolean) As Integer
        ' With kiradaki True, counts vehicles that have at least one Aktif contract; IN counts
        ' each vehicle once even with two such contracts. Otherwise counts non-deleted vehicles
        ' without one. Returns 0 on any error.
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                Dim sql As String
                If kiradaki Then
                    sql = "SELECT COUNT(*) FROM Araclar WHERE Id IN (SELECT AracId FROM Sozlesmeler WHERE Durum = 'Aktif')"
                Else
                    sql = "SELECT COUNT(*) FROM Araclar WHERE (Silindi=False OR Silindi IS NULL) AND Id NOT IN (SELECT AracId FROM Sozlesmeler WHERE Durum = 'Aktif')"
                End If
                Using cmd As New OleDbCommand(sql, conn)
                    conn.Open()
                    Return Convert.ToInt32(cmd.ExecuteScalar())
                End Using
            End Using
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 on failure, so a dashboard cannot tell a failed query from no active contracts.
    ''' </summary>
    Public Function AktifSozlesmeSayisiGetir() As Integer
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                Using cmd As New OleDbCommand("SELECT COUNT(*) FROM Sozlesmeler WHERE Durum = 'Aktif'", conn)
                    conn.Open()
                    Return Convert.ToInt32(cmd.ExecuteScalar())
                End Using
            End Using
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Counts contracts still in the initial 'Bekliyor' status written by SozlesmeKaydet; 0 on
    ''' failure.
    ''' </summary>
    Public Function BekleyenSozlesmeSayisiGetir() As Integer
        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                Using cmd As New OleDbCommand("SELECT COUNT(*) FROM Sozlesmeler WHERE Durum = 'Bekliyor'", conn)
                    conn.Open()
                    Return Convert.ToInt32(cmd.ExecuteScalar())
                End Using
            End Using
        Catch
            Return 0
        End Try
    End Function

    ' --- SOZLESME ARSIV (PDF Kalıcı Kayıt) ---
    Public Sub SozlesmeArsivKaydet(sozlesmeId As Integer, belgeTipi As String, dosyaAdi As String, kaynakPdfYolu As String)
        ' Keeps a PDF in two places: a read-only copy named "{sozlesmeId}_{belgeTipi}.pdf" in a
        ' fixed archive folder, and its bytes in SozlesmeArsiv. A missing source file makes the
        ' call return silently.
        Try
            If Not System.IO.File.Exists(kaynakPdfYolu) Then Return

            Dim arsivDizini As String = "C:\RalveLin\Arsiv"
            If Not System.IO.Directory.Exists(arsivDizini) Then
                System.IO.Directory.CreateDirectory(arsivDizini)
            End If

            ' The file name depends only on contract and document type, so saving the same pair
            ' again replaces the earlier copy.
            Dim arsivYolu As String = System.IO.Path.Combine(arsivDizini, $"{sozlesmeId}_{belgeTipi}.pdf")

            ' PDF'i diske kopyala
            Try
                ' File.Copy with overwrite fails on a read-only target, so the attribute set by an
                ' earlier save is cleared first.
                If System.IO.File.Exists(arsivYolu) Then
                    System.IO.File.SetAttributes(arsivYolu, System.IO.FileAttributes.Normal)
                End If
                System.IO.File.Copy(kaynakPdfYolu, arsivYolu, True)
                ' Marked read-only after copying so the archived document is not edited in place.
                System.IO.File.SetAttributes(arsivYolu, System.IO.FileAttributes.ReadOnly)
            Catch
                ' Performans ve uyari engellemek icin sessiz kalindi
            End Try

            ' Bytes come from the source file, not the archive copy, so the database store still
            ' runs when the disk copy failed.
            Dim fileBytes() As Byte = System.IO.File.ReadAllBytes(kaynakPdfYolu)
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                ' Delete then insert keeps at most one row per SozlesmeId and BelgeTipi pair.
                Using cmdDel As New OleDbCommand("DELETE FROM SozlesmeArsiv WHERE SozlesmeId=? AND BelgeTipi=?", conn)
                    cmdDel.Parameters.AddWithValue("?", sozlesmeId)
                    cmdDel.Parameters.AddWithValue("?", belgeTipi)
                    cmdDel.ExecuteNonQuery()
                End Using
                ' OnayTarihi exists only after VeritabaniHazirla has added it; without it this
                ' insert fails and the outer Catch swallows the error.
                Using cmd As New OleDbCommand("INSERT INTO SozlesmeArsiv (SozlesmeId, BelgeTipi, DosyaAdi, PdfIcerik, OnayTarihi, KayitTarihi) VALUES (?, ?, ?, ?, Now(), Now())", conn)
                    cmd.Parameters.Add("?", OleDbType.Integer).Value = sozlesmeId
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = belgeTipi
                    cmd.Parameters.Add("?", OleDbType.VarChar).Value = dosyaAdi
                    ' LongVarBinary binds the byte array to the OLE object column.
                    cmd.Parameters.Add("?", OleDbType.LongVarBinary).Value = fileBytes
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns a path to the PDF, preferring the disk copy and rebuilding it from SozlesmeArsiv
    ''' when absent; returns "" when neither source has it or an error occurs.
    ''' </summary>
    Public Function SozlesmeArsivPdfGetir(sozlesmeId As Integer, belgeTipi As String) As String
        Dim arsivDizini As String = "C:\RalveLin\Arsiv"
        Dim arsivYolu As String = System.IO.Path.Combine(arsivDizini, $"{sozlesmeId}_{belgeTipi}.pdf")

        ' An existing file at the archive path is returned as is, without consulting the table.
        If System.IO.File.Exists(arsivYolu) Then
            Return arsivYolu
        End If

        Try
            Using conn As New OleDbConnection(BaglantiDizisi)
                conn.Open()
                Using cmd As New OleDbCommand("SELECT DosyaAdi, PdfIcerik FROM SozlesmeArsiv WHERE SozlesmeId=? AND BelgeTipi=?", conn)
                    cmd.Parameters.AddWithValue("?", sozlesmeId)
                    cmd.Parameters.AddWithValue("?", belgeTipi)
                    Using rd As OleDbDataReader = cmd.ExecuteReader()
                        ' A matching row with a null PdfIcerik is treated as not found.
                        If rd.Read() AndAlso Not IsDBNull(rd("PdfIcerik")) Then
                            Dim fileBytes() As Byte = CType(rd("PdfIcerik"), Byte())
                            If Not System.IO.Directory.Exists(arsivDizini) Then System.IO.Directory.CreateDirectory(arsivDizini)
                            ' The target does not exist at this point, so the read-only attribute
                            ' from earlier saves cannot block the write.
                            System.IO.File.WriteAllBytes(arsivYolu, fileBytes)
                            Try
                                ' Failure to set the attribute is ignored, because the file is
                                ' already written and usable.
                                System.IO.File.SetAttributes(arsivYolu, System.IO.FileAttributes.ReadOnly)
                            Catch
                            End Try
                            Return arsivYolu
                        End If
                    End Using
                End Using
            End Using
        Catch
        End Try

        ' The empty string is the only not-found signal; callers must check for it before opening
        ' the path.
        Return ""
    End Function

End Module
