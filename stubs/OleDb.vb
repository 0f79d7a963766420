' Stand-in for System.Data.OleDb: Mono's OleDb is not implemented (even New OleDbConnection
' throws), so sql_copy compiles this replacement into its own exe. Only the members the program
' calls. The connection string's Provider picks the back end:
'   Microsoft.Jet.OLEDB.4.0  the settings "Access" file, which is an SQLite file (Mono.Data.Sqlite);
'                            the Access-only SQL forms of the program are rewritten for SQLite.
'   SQLOLEDB                 the SQL Server stand-in in SqlServerStub.vb.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Double] = 5
        [Date] = 7
        [Boolean] = 11
        VarWChar = 202
    End Enum

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Value As Object
    End Class

    ''' <summary>Parameters bind by position, whatever their names.</summary>
    Public Class OleDbParameterCollection
        Inherits ObjectModel.Collection(Of OleDbParameter)

        Public Overloads Function Add(ByVal xname As String, ByVal xtype As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = xname, .OleDbType = xtype}
            Add(p)
            Return p
        End Function

        Public Function AddWithValue(ByVal xname As String, ByVal xvalue As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = xname, .Value = xvalue}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String = ""
        ' The SQLite file behind the connection: the .mdb, or the stand-in's database file.
        Friend Sqlite As SqliteConnection
        ' SQLOLEDB only: the server's folder and the connected database.
        Friend ServerFolder As String
        Friend DatabaseName As String
        ' The reader of the last ExecuteReader: as in OleDb, no other command runs while it is open.
        Friend Reader As OleDbDataReader

        Public ReadOnly Property State As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        Public ReadOnly Property ServerVersion As String
            Get
                If ServerFolder Is Nothing Then Return "04.00.0000"
                Return SqlServerStub.Version
            End Get
        End Property

        ''' <summary>
        ''' Splits at every semicolon and at the first equals sign, with no support for quoted
        ''' values, unlike the real connection string parser, which accepts a quoted value
        ''' containing a semicolon.
        ''' </summary>
        Friend Function Setting(ByVal xkey As String) As String
            For Each teil As String In ConnectionString.Split(";"c)
                Dim pos As Integer = teil.IndexOf("="c)
                If pos > 0 AndAlso String.Equals(teil.Substring(0, pos).Trim(), xkey, StringComparison.OrdinalIgnoreCase) Then
                    Return teil.Substring(pos + 1).Trim()
                End If
            Next
            Return ""
        End Function

        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("Die Verbindung ist bereits geöffnet.")
            Select Case Setting("Provider").ToUpperInvariant()
                Case "MICROSOFT.JET.OLEDB.4.0"
                    Dim datei As String = Setting("Data Source")
                    If Not IO.File.Exists(datei) Then Throw New OleDbException("Die Datei '" & datei & "' wurde nicht gefunden.")
                    Sqlite = OpenSqlite(datei)
                Case "SQLOLEDB", "SQLOLEDB.1"
                    SqlServerStub.Open(Me)
                Case Else
                    Throw New OleDbException("Der Provider '" & Setting("Provider") & "' ist nicht registriert.")
            End Select
        End Sub

        Friend Shared Function OpenSqlite(ByVal xdatei As String) As SqliteConnection
            Dim c As New SqliteConnection("Data Source=" & xdatei & ";FailIfMissing=True")
            c.Open()
            Return c
        End Function

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
            ServerFolder = Nothing
            Reader = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbException
        Inherits DbException
        Public Sub New(ByVal xmessage As String)
            MyBase.New(xmessage)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        ''' <summary>
        ''' CommandType and CommandTimeout are kept but never read. The text always runs as written
        ''' and no timeout is applied, whereas the real command wraps a StoredProcedure name in a
        ''' call and honours the timeout.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandTimeout As Integer = 30
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ''' <summary>The statement as SQLite runs it, parameters bound in order.</summary>
        Friend Function ToSqlite() As SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then Throw New InvalidOperationException("Die Verbindung ist nicht geöffnet.")
            Dim sql As String = CommandText
            If Connection.ServerFolder Is Nothing Then
                ' Access forms that SQLite does not know: "delete * from" and "SET table.column ="
                sql = Regex.Replace(sql, "^\s*delete\s+\*\s+from\b", "DELETE FROM", RegexOptions.IgnoreCase)
                sql = Regex.Replace(sql, "\bSET\s+\w+\.(\w+\s*=)", "SET $1", RegexOptions.IgnoreCase)
            End If
            Dim c As New SqliteCommand(sql, Connection.Sqlite)
            For Each p As OleDbParameter In Parameters
                ' Only the value is bound, and ParameterName and OleDbType are ignored, whereas
                ' the real provider converts the value to the declared OleDbType.
                c.Parameters.Add(New SqliteParameter With {.Value = If(p.Value, DBNull.Value)})
            Next
            Return c
        End Function

        ''' <summary>The result sets; Nothing where SQLite runs the statement itself.</summary>
        Private Function Server_Ergebnis(ByRef xanzahl As Integer) As List(Of DataTable)
            If Connection IsNot Nothing AndAlso Connection.Reader IsNot Nothing AndAlso Not Connection.Reader.IsClosed Then
                Throw New InvalidOperationException("There is already an open DataReader associated with this Connection which must be closed first.")
            End If
            If Connection IsNot Nothing AndAlso Connection.ServerFolder IsNot Nothing Then Return SqlServerStub.Execute(Me, xanzahl)
            Return Nothing
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim anzahl As Integer = -1
            If Server_Ergebnis(anzahl) IsNot Nothing Then Return anzahl
            Using c As SqliteCommand = ToSqlite()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Dim anzahl As Integer
            Dim tabellen As List(Of DataTable) = Server_Ergebnis(anzahl)
            If tabellen Is Nothing Then
                Using c As SqliteCommand = ToSqlite()
                    Return c.ExecuteScalar()
                End Using
            End If
            If tabellen.Count = 0 OrElse tabellen(0).Rows.Count = 0 Then Return Nothing
            Return tabellen(0).Rows(0)(0)
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim anzahl As Integer
            Dim tabellen As List(Of DataTable) = Server_Ergebnis(anzahl)
            If tabellen Is Nothing Then
                ' The whole result is read into a DataTable before the reader is returned, unlike
                ' the real reader, which streams rows from the provider.
                Dim dt As New DataTable
                Using c As SqliteCommand = ToSqlite()
                    Using r As SqliteDataReader = c.ExecuteReader()
                        dt.Load(r)
                    End Using
                End Using
                tabellen = New List(Of DataTable) From {dt}
            End If
            Connection.Reader = New OleDbDataReader(tabellen)
            Return Connection.Reader
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        ''' <summary>
        ''' Fill and FillSchema go straight to SQLite without the open-reader check. With
        ''' Provider=SQLOLEDB the text runs on the database file instead of being answered by
        ''' SqlServerStub.Execute.
        ''' </summary>
        Public Function FillSchema(ByVal dt As DataTable, ByVal xtype As SchemaType) As DataTable
            Using a As New SqliteDataAdapter(SelectCommand.ToSqlite())
                Return a.FillSchema(dt, xtype)
            End Using
        End Function

        Public Function Fill(ByVal dt As DataTable) As Integer
            Using a As New SqliteDataAdapter(SelectCommand.ToSqlite())
                Return a.Fill(dt)
            End Using
        End Function
    End Class

    ''' <summary>A reader over result sets already read, so DataTable.Load takes it.</summary>
    Public Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly r As DataTableReader

        Friend Sub New(ByVal xtabellen As List(Of DataTable))
            r = New DataTableReader(xtabellen.ToArray())
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return r.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return r.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return r.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return -1
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return r(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return r(name)
            End Get
        End Property
        Public Overrides Sub Close()
            r.Close()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Return r.GetSchemaTable()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return r.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return r.Read()
        End Function
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return r.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return r.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return r.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return r.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return r.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return r.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return r.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return r.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return r.GetDouble(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return r.GetEnumerator()
        End Function
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return r.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return r.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return r.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return r.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return r.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return r.GetInt64(ordinal)
        End Function
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return r.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return r.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return r.GetString(ordinal)
        End Function
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return r.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return r.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return r.IsDBNull(ordinal)
        End Function
    End Class

End Namespace
