' Stand-in for System.Data.OleDb with the Jet provider, which works on Windows only. It is
' compiled into RalveLin.exe, so these types take the place of System.Data's. The file named by
' "Data Source" in the connection string is opened as an SQLite database through
' Mono.Data.Sqlite, and the Jet SQL the program holds is turned into SQLite as it is run.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Boolean]
        Currency
        [Date]
        [Integer]
        LongVarBinary
        LongVarChar
        VarChar
        VarWChar
    End Enum

    Public Class OleDbConnection
        Implements IDisposable

        Friend Sqlite As SqliteConnection
        Public Property ConnectionString As String

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, Sqlite.State)
            End Get
        End Property

        Public Sub Open()
            ' Only Data Source is read from the connection string. Provider and all other keys are
            ' ignored, where the real OleDbConnection hands them to the named provider.
            Dim kaynak = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant).Groups(1).Value.Trim()
            Sqlite = New SqliteConnection("Data Source=" & kaynak & ";Version=3")
            Sqlite.Open()
            ' The background e-mail thread and the screens may use the file at once: wait for a
            ' lock instead of failing.
            Using komut = Sqlite.CreateCommand()
                komut.CommandText = "PRAGMA busy_timeout = 30000"
                komut.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Size As Integer
        Public Property Value As Object

        Public Sub New(name As String, dbType As OleDbType, Optional size As Integer = 0)
            ParameterName = name
            OleDbType = dbType
            Me.Size = size
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(name As String, dbType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(name, dbType))
        End Function

        Public Overloads Function Add(parametre As OleDbParameter) As OleDbParameter
            MyBase.Add(parametre)
            Return parametre
        End Function

        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, OleDbType.VarWChar) With {.Value = value})
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Public Sub New(commandText As String, connection As OleDbConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Private Function Hazirla() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then
                Throw New InvalidOperationException("ExecuteReader requires an open and available Connection.")
            End If
            Dim komut = Connection.Sqlite.CreateCommand()
            komut.CommandText = JetSql.Cevir(CommandText)
            ' Jet binds "?" parameters by position, and so does SQLite when they have no name.
            For Each p In Parameters
                ' The parameter's name, OleDbType and Size are not passed on. SQLite stores the
                ' value as its own .NET type after Deger, while the real provider converts each
                ' value to its declared OleDbType.
                komut.Parameters.Add(New SqliteParameter() With {.Value = JetSql.Deger(p.Value)})
            Next
            Return komut
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using komut = Hazirla()
                Return komut.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using okuyucu = ExecuteReader()
                If Not okuyucu.Read() Then Return Nothing
                Return okuyucu.GetValue(0)
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim komut = Hazirla()
            Return New OleDbDataReader(komut, komut.ExecuteReader())
        End Function

        ''' <summary>
        ''' The body is empty because each execution builds and disposes its own SqliteCommand.
        ''' Unlike the real OleDbCommand, the command holds nothing that needs releasing here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Reads SQLite rows and gives Jet's types back: Yes/No as Boolean, dates as DateTime, currency as Decimal.</summary>
    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly _komut As SqliteCommand
        Private ReadOnly _okuyucu As SqliteDataReader

        Friend Sub New(komut As SqliteCommand, okuyucu As SqliteDataReader)
            _komut = komut
            _okuyucu = okuyucu
        End Sub

        Public Function Read() As Boolean
            Return _okuyucu.Read()
        End Function

        Public ReadOnly Property FieldCount As Integer
            Get
                Return _okuyucu.FieldCount
            End Get
        End Property

        Public Function GetName(i As Integer) As String
            Return _okuyucu.GetName(i)
        End Function

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(_okuyucu.GetOrdinal(name))
            End Get
        End Property

        ''' <summary>The Jet type of a column, from the type it was declared with; Nothing for an expression.</summary>
        Friend Function TurGetir(i As Integer) As Type
            Dim tur = If(_okuyucu.GetDataTypeName(i), "").ToUpperInvariant()
            If tur.StartsWith("INT") Then Return GetType(Integer)
            If tur = "BIT" OrElse tur = "YESNO" Then Return GetType(Boolean)
            If tur.StartsWith("DATE") Then Return GetType(DateTime)
            If tur = "CURRENCY" Then Return GetType(Decimal)
            If tur = "OLEOBJECT" Then Return GetType(Byte())
            If tur.StartsWith("VARCHAR") OrElse tur = "MEMO" Then Return GetType(String)
            Return Nothing
        End Function

        Public Function GetValue(i As Integer) As Object
            Dim ham As Object = If(_okuyucu.IsDBNull(i), DBNull.Value, _okuyucu.GetValue(i))
            If ham Is DBNull.Value Then Return ham
            Dim tur = TurGetir(i)
            If tur Is Nothing Then
                ' Expressions carry no declared type: a date chosen by IIF comes back as text.
                Dim metin = TryCast(ham, String)
                Dim tarih As DateTime
                If metin IsNot Nothing AndAlso Regex.IsMatch(metin, "^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}") AndAlso
                    DateTime.TryParse(metin, CultureInfo.InvariantCulture, DateTimeStyles.None, tarih) Then Return tarih
                Return ham
            End If
            If tur Is GetType(DateTime) AndAlso TypeOf ham Is String Then
                Return DateTime.Parse(CStr(ham), CultureInfo.InvariantCulture)
            End If
            If tur Is GetType(Byte()) Then Return ham
            If tur Is GetType(String) Then Return Convert.ToString(ham, CultureInfo.InvariantCulture)
            Return Convert.ChangeType(ham, tur, CultureInfo.InvariantCulture)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _okuyucu.Dispose()
            _komut.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Opens the connection when it is closed, and closes it again afterwards, as Jet's adapter does.</summary>
        Public Function Fill(dataTable As DataTable) As Integer
            Dim baglanti = SelectCommand.Connection
            Dim acildi = baglanti.State <> ConnectionState.Open
            If acildi Then baglanti.Open()
            Try
                Dim satirlar As New List(Of Object())
                Using okuyucu = SelectCommand.ExecuteReader()
                    Dim turler(okuyucu.FieldCount - 1) As Type
                    Dim adlar(okuyucu.FieldCount - 1) As String
                    For i = 0 To okuyucu.FieldCount - 1
                        turler(i) = okuyucu.TurGetir(i)
                        adlar(i) = okuyucu.GetName(i)
                    Next
                    While okuyucu.Read()
                        Dim degerler(okuyucu.FieldCount - 1) As Object
                        For i = 0 To okuyucu.FieldCount - 1
                            degerler(i) = okuyucu.GetValue(i)
                        Next
                        satirlar.Add(degerler)
                    End While
                    For i = 0 To adlar.Length - 1
                        If dataTable.Columns.Contains(adlar(i)) Then Continue For
                        Dim tur = turler(i), sutun = i
                        If tur Is Nothing Then
                            ' An expression column takes the type its values share.
                            Dim ornekler = satirlar.Select(Function(s) s(sutun)).Where(Function(d) d IsNot DBNull.Value).Select(Function(d) d.GetType()).Distinct().ToList()
                            tur = If(ornekler.Count = 1, ornekler(0), If(ornekler.Count = 0, GetType(String), GetType(Object)))
                        End If
                        dataTable.Columns.Add(adlar(i), tur)
                    Next
                    For Each degerler In satirlar
                        Dim satir = dataTable.NewRow()
                        For i = 0 To adlar.Length - 1
                            satir(adlar(i)) = degerler(i)
                        Next
                        dataTable.Rows.Add(satir)
                    Next
                End Using
                Return satirlar.Count
            Finally
                If acildi Then baglanti.Close()
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Turns the Jet SQL the program holds into SQLite; quoted literals are left as they are.</summary>
    Friend Module JetSql
        ''' <summary>
        ''' The trigger made from ALTER TABLE … FOREIGN KEY only checks deletes of the referenced
        ''' row. Inserting or updating a child row that has no matching parent goes through, which
        ''' Jet's constraint refuses.
        ''' </summary>
        Public Function Cevir(sql As String) As String
            Dim metinler As New List(Of String)
            Dim govde = Regex.Replace(sql, "'(?:[^']|'')*'", Function(m)
                                                                 metinler.Add(m.Value)
                                                                 Return ChrW(1) & (metinler.Count - 1).ToString() & ChrW(1)
                                                             End Function)
            govde = Regex.Replace(govde, "\bAUTOINCREMENT\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
            ' SQLite can't add a constraint to a table; a trigger refuses deleting a referenced row instead.
            govde = Regex.Replace(govde, "^\s*ALTER\s+TABLE\s+(\w+)\s+ADD\s+CONSTRAINT\s+(\w+)\s+FOREIGN\s+KEY\s*\((\w+)\)\s*REFERENCES\s+(\w+)\s*\((\w+)\)\s*$",
                                  "CREATE TRIGGER $2 BEFORE DELETE ON $4 WHEN EXISTS (SELECT 1 FROM $1 WHERE $3 = OLD.$5) BEGIN SELECT RAISE(ABORT, 'FOREIGN KEY constraint failed'); END", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
            govde = Regex.Replace(govde, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
            govde = Regex.Replace(govde, "\bNow\(\)", "datetime('now','localtime')", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
            govde = Regex.Replace(govde, "\bIsNull\(([^()]*)\)", "($1 IS NULL)", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
            ' Format becomes strftime only when its pattern is a quoted literal and its first
            ' argument has no parentheses or commas. Only yyyy, MM, dd, HH, mm and ss are mapped,
            ' and other pattern letters pass into strftime as written. Any other Format call is
            ' left as Jet wrote it, while Jet itself accepts any expression here.
            govde = Regex.Replace(govde, "\bFormat\(([^,()]+),\s*\x01(\d+)\x01\s*\)", Function(m)
                                                                                       Dim bicim = metinler(CInt(m.Groups(2).Value))
                                                                                       For Each eslesme In {"yyyy|%Y", "MM|%m", "dd|%d", "HH|%H", "mm|%M", "ss|%S"}
                                                                                           Dim p = eslesme.Split("|"c)
                                                                                           bicim = bicim.Replace(p(0), p(1))
                                                                                       Next
                                                                                       Return $"strftime({bicim}, {m.Groups(1).Value})"
                                                                                   End Function, RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
            govde = govde.Replace("&", "||")
            Return Regex.Replace(govde, "\x01(\d+)\x01", Function(m) metinler(CInt(m.Groups(1).Value)))
        End Function

        ''' <summary>The value as SQLite stores it: dates as sortable text, Yes/No as 1 and 0.</summary>
        Public Function Deger(ham As Object) As Object
            If ham Is Nothing Then Return DBNull.Value
            If TypeOf ham Is DateTime Then Return CDate(ham).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf ham Is Boolean Then Return If(CBool(ham), 1, 0)
            ' Currency is stored as a Double, so it is exact only to about 15 significant digits.
            ' Jet's Currency is a fixed-point integer scaled by 10000.
            If TypeOf ham Is Decimal Then Return CDbl(ham)
            Return ham
        End Function
    End Module

End Namespace
