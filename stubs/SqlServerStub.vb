' Stand-in for a Microsoft SQL Server (none can be had on these machines), reached through the
' OleDb replacement with Provider=SQLOLEDB. In-process; its state lies under the folder named by
' the environment variable SQLSERVER_STUB_ROOT (default: a folder sqlserver beside the exe).
'   A server NAME or NAME\INSTANCE is a folder there (names ignore case).
'   The server's own file data\master.mdf (SQLite) keeps its databases (sysdatabases) and logins
'   (syslogins: name, sid, password). A database is an SQLite file at its data-file path, with a
'   log file beside it, and keeps its users in sysusers (name, sid). A table "schema.name" lies in
'   that schema, any other in dbo.
' It answers the statements sql_copy sends (sp_databases, sp_helpdb, sp_tables, sp_spaceused,
' sp_change_users_login, @@VERSION, DBCC SQLPERF(LOGSPACE), sys.databases, BACKUP, RESTORE,
' CREATE DATABASE) from its files; any other statement runs on the connected database's file.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class SqlServerStub

        Friend Const Version As String = "13.00.4001"
        Private Const Version_Text As String = "Microsoft SQL Server 2016 (SP1) - 13.0.4001.0 (X64) (SQL Server stand-in)"
        Private Const Name_Muster As String = "\[((?:[^\]]|\]\])+)\]"
        Private Const Text_Muster As String = "N?'((?:[^']|'')*)'"

        Private Shared Function Root() As String
            Dim ordner As String = Environment.GetEnvironmentVariable("SQLSERVER_STUB_ROOT")
            If String.IsNullOrEmpty(ordner) Then ordner = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sqlserver")
            Return ordner
        End Function

        ''' <summary>Server side path: backslashes are separators, a relative path lies in the server's folder.</summary>
        Private Shared Function Datei(ByVal xserver As String, ByVal xpfad As String) As String
            Return Path.Combine(xserver, xpfad.Replace("\"c, "/"c))
        End Function

        Private Shared Function Master(ByVal xserver As String) As SqliteConnection
            Dim datei_master As String = Path.Combine(xserver, "data", "master.mdf")
            If Not File.Exists(datei_master) Then
                Directory.CreateDirectory(Path.GetDirectoryName(datei_master))
                Using c As New SqliteConnection("Data Source=" & datei_master)
                    c.Open()
                    Ausfuehren(c, "CREATE TABLE sysdatabases (name TEXT PRIMARY KEY COLLATE NOCASE, data_name TEXT, data_file TEXT, log_name TEXT, log_file TEXT, recovery_model TEXT);" &
                                  "CREATE TABLE syslogins (name TEXT PRIMARY KEY COLLATE NOCASE, sid TEXT, password TEXT);" &
                                  "CREATE TABLE sysusers (name TEXT PRIMARY KEY COLLATE NOCASE, sid TEXT);" &
                                  "INSERT INTO sysdatabases VALUES ('master', 'master', 'data/master.mdf', 'mastlog', 'data/mastlog.ldf', 'SIMPLE')")
                End Using
                File.WriteAllBytes(Path.Combine(xserver, "data", "mastlog.ldf"), New Byte() {})
            End If
            Return OleDbConnection.OpenSqlite(datei_master)
        End Function

        Private Shared Function Ausfuehren(ByVal c As SqliteConnection, ByVal xsql As String, ParamArray xwerte() As Object) As Integer
            Using cmd As New SqliteCommand(xsql, c)
                For Each w As Object In xwerte
                    cmd.Parameters.Add(New SqliteParameter With {.Value = If(w, DBNull.Value)})
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Shared Function Lesen(ByVal c As SqliteConnection, ByVal xsql As String, ParamArray xwerte() As Object) As DataTable
            Dim dt As New DataTable
            Using cmd As New SqliteCommand(xsql, c)
                For Each w As Object In xwerte
                    cmd.Parameters.Add(New SqliteParameter With {.Value = If(w, DBNull.Value)})
                Next
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    dt.Load(r)
                End Using
            End Using
            Return dt
        End Function

        Private Shared Function Datenbank(ByVal m As SqliteConnection, ByVal xname As String) As DataRow
            Dim dt As DataTable = Lesen(m, "SELECT * FROM sysdatabases WHERE name = ?", xname)
            If dt.Rows.Count = 0 Then Return Nothing
            Return dt.Rows(0)
        End Function

        Friend Shared Sub Open(ByVal cn As OleDbConnection)
            Dim ordner As String = Root()
            For Each teil As String In cn.Setting("Data Source").Split("\"c)
                Dim gefunden As String = Nothing
                If Directory.Exists(ordner) Then
                    For Each d As String In Directory.GetDirectories(ordner)
                        If String.Equals(Path.GetFileName(d), teil.Trim(), StringComparison.OrdinalIgnoreCase) Then gefunden = d
                    Next
                End If
                If gefunden Is Nothing Then Throw New OleDbException("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied.")
                ordner = gefunden
            Next

            Dim db As String = cn.Setting("Initial Catalog")
            If db = "" Then db = "master"
            Using m As SqliteConnection = Master(ordner)
                Dim benutzer As String = cn.Setting("User Id")
                ' Any non-empty Integrated Security value, even False, skips the login check
                ' entirely, whereas SQL Server then authenticates the Windows account and treats
                ' False as SQL authentication.
                If cn.Setting("Integrated Security") = "" Then
                    If Lesen(m, "SELECT name FROM syslogins WHERE name = ? AND ifnull(password, '') = ?", benutzer, cn.Setting("Password")).Rows.Count = 0 Then
                        Throw New OleDbException("Login failed for user '" & benutzer & "'.")
                    End If
                End If
                Dim zeile As DataRow = Datenbank(m, db)
                If zeile Is Nothing Then Throw New OleDbException("Cannot open database """ & db & """ requested by the login. The login failed.")
                cn.Sqlite = OleDbConnection.OpenSqlite(Datei(ordner, zeile("data_file")))
            End Using
            cn.ServerFolder = ordner
            cn.DatabaseName = db
        End Sub

        ''' <summary>The result sets of the statements the server answers itself; Nothing for any other statement.</summary>
        Friend Shared Function Execute(ByVal cmd As OleDbCommand, ByRef xanzahl As Integer) As List(Of DataTable)
            Dim cn As OleDbConnection = cmd.Connection
            Dim sql As String = cmd.CommandText.Trim()
            Dim werte As New List(Of Object)
            For Each p As OleDbParameter In cmd.Parameters
                werte.Add(p.Value)
            Next
            xanzahl = -1
            Using m As SqliteConnection = Master(cn.ServerFolder)
                ' Only these exact statement texts are recognised. Forms such as EXEC
                ' sp_databases, or one with a trailing semicolon, fall through to SQLite, where
                ' SQL Server would accept them.
                Select Case True
                    Case Regex.IsMatch(sql, "^sp_databases$", RegexOptions.IgnoreCase)
                        Return Liste(sp_databases(cn, m))
                    Case Regex.IsMatch(sql, "^sp_helpdb$", RegexOptions.IgnoreCase)
                        Return sp_helpdb(cn, m, If(werte.Count > 0, CStr(werte(0)), ""))
                    Case Regex.IsMatch(sql, "^sp_tables$", RegexOptions.IgnoreCase)
                        Return Liste(sp_tables(cn))
                    Case Regex.IsMatch(sql, "^sp_spaceused$", RegexOptions.IgnoreCase)
                        ' With no @objname parameter, werte(0) fails with an index error, whereas
                        ' SQL Server then reports the space of the whole database.
                        Return Liste(sp_spaceused(cn, CStr(werte(0))))
                    Case Regex.IsMatch(sql, "^sp_change_users_login$", RegexOptions.IgnoreCase)
                        Return sp_change_users_login(cn, m, werte)
                    Case Regex.IsMatch(sql, "^select\s+@@version$", RegexOptions.IgnoreCase)
                        Dim dt As New DataTable
                        dt.Columns.Add("")
                        dt.Rows.Add(Version_Text)
                        Return Liste(dt)
                    Case Regex.IsMatch(sql, "^dbcc\s+sqlperf\s*\(\s*logspace\s*\)$", RegexOptions.IgnoreCase)
                        Return Liste(logspace(cn, m))
                    Case Regex.IsMatch(sql, "^select\s+recovery_model_desc\s+from\s+sys\.databases\s+where\s+name\s*=\s*\?$", RegexOptions.IgnoreCase)
                        Return Liste(Lesen(m, "SELECT recovery_model AS recovery_model_desc FROM sysdatabases WHERE name = ?", werte(0)))
                    Case Regex.IsMatch(sql, "^backup\s+database\s", RegexOptions.IgnoreCase)
                        backup(cn, m, sql)
                        Return New List(Of DataTable)
                    Case Regex.IsMatch(sql, "^restore\s+database\s", RegexOptions.IgnoreCase)
                        restore(cn, m, sql)
                        Return New List(Of DataTable)
                    Case Regex.IsMatch(sql, "^create\s+database\s", RegexOptions.IgnoreCase)
                        create_database(cn, m, sql)
                        Return New List(Of DataTable)
                End Select
            End Using
            Return Nothing
        End Function

        Private Shared Function Liste(ByVal dt As DataTable) As List(Of DataTable)
            Return New List(Of DataTable) From {dt}
        End Function

        Private Shared Function Groesse(ByVal xdatei As String) As Long
            If File.Exists(xdatei) Then Return New FileInfo(xdatei).Length
            Return 0
        End Function

        ''' <summary>Data file and log file of a sysdatabases row together.</summary>
        Private Shared Function Groesse_db(ByVal cn As OleDbConnection, ByVal z As DataRow) As Long
            Return Groesse(Datei(cn.ServerFolder, z("data_file"))) + Groesse(Datei(cn.ServerFolder, z("log_file")))
        End Function

        Private Shared Function sp_databases(ByVal cn As OleDbConnection, ByVal m As SqliteConnection) As DataTable
            Dim dt As New DataTable
            dt.Columns.Add("DATABASE_NAME", GetType(String))
            dt.Columns.Add("DATABASE_SIZE", GetType(Integer))
            dt.Columns.Add("REMARKS", GetType(String))
            For Each z As DataRow In Lesen(m, "SELECT * FROM sysdatabases ORDER BY name").Rows
                dt.Rows.Add(z("name"), CInt(Groesse_db(cn, z) \ 1024), DBNull.Value)
            Next
            Return dt
        End Function

        Private Shared Function sp_helpdb(ByVal cn As OleDbConnection, ByVal m As SqliteConnection, ByVal xname As String) As List(Of DataTable)
            Dim dt As New DataTable
            For Each spalte As String In {"name", "db_size", "owner", "dbid", "created", "status", "compatibility_level"}
                dt.Columns.Add(spalte, GetType(String))
            Next
            Dim dbs As DataTable
            If xname = "" Then
                dbs = Lesen(m, "SELECT rowid, * FROM sysdatabases ORDER BY name")
            Else
                dbs = Lesen(m, "SELECT rowid, * FROM sysdatabases WHERE name = ?", xname)
                If dbs.Rows.Count = 0 Then Throw New OleDbException("The database '" & xname & "' does not exist. Supply a valid database name. To see available databases, use sys.databases.")
            End If
            For Each z As DataRow In dbs.Rows
                ' Owner, created date and compatibility level are fixed values, and status carries
                ' only the recovery model, rather than the database's real properties. The size is
                ' just the sum of the two file lengths.
                dt.Rows.Add(z("name"), Format(Groesse_db(cn, z) / 1048576, "0.00") & " MB", "sa", z("rowid"), "", "Recovery=" & z("recovery_model"), "130")
            Next
            Dim ergebnis As List(Of DataTable) = Liste(dt)
            If xname <> "" Then
                Dim files As New DataTable
                For Each spalte As String In {"name", "fileid", "filename", "filegroup", "size", "maxsize", "growth", "usage"}
                    files.Columns.Add(spalte, GetType(String))
                Next
                Dim z As DataRow = dbs.Rows(0)
                files.Rows.Add(z("data_name"), "1", z("data_file"), "PRIMARY", Groesse(Datei(cn.ServerFolder, z("data_file"))) \ 1024 & " KB", "Unlimited", "1024 KB", "data only")
                files.Rows.Add(z("log_name"), "2", z("log_file"), DBNull.Value, Groesse(Datei(cn.ServerFolder, z("log_file"))) \ 1024 & " KB", "2147483648 KB", "10%", "log only")
                ergebnis.Add(files)
            End If
            Return ergebnis
        End Function

        Private Shared Function sp_tables(ByVal cn As OleDbConnection) As DataTable
            Dim dt As New DataTable
            For Each spalte As String In {"TABLE_QUALIFIER", "TABLE_OWNER", "TABLE_NAME", "TABLE_TYPE", "REMARKS"}
                dt.Columns.Add(spalte, GetType(String))
            Next
            For Each z As DataRow In Lesen(cn.Sqlite, "SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' ORDER BY name").Rows
                If String.Equals(z("name"), "sysusers", StringComparison.OrdinalIgnoreCase) Then
                    dt.Rows.Add(cn.DatabaseName, "sys", z("name"), "SYSTEM TABLE", DBNull.Value)
                ElseIf z("name").ToString().Contains(".") Then
                    ' a table "schema.name" lies in that schema
                    Dim teile() As String = z("name").ToString().Split("."c)
                    dt.Rows.Add(cn.DatabaseName, teile(0), teile(1), UCase(z("type")), DBNull.Value)
                Else
                    dt.Rows.Add(cn.DatabaseName, "dbo", z("name"), UCase(z("type")), DBNull.Value)
                End If
            Next
            Return dt
        End Function

        Private Shared Function sp_spaceused(ByVal cn As OleDbConnection, ByVal xobjname As String) As DataTable
            ' @objname is [schema].[name], schema.name or name (schema dbo)
            Dim teile As New List(Of String)
            For Each treffer As Match In Regex.Matches(xobjname, Name_Muster & "|[^.\[\]]+")
                teile.Add(If(treffer.Groups(1).Success, treffer.Groups(1).Value.Replace("]]", "]"), treffer.Value))
            Next
            Dim xtabelle As String = teile(teile.Count - 1)
            If teile.Count > 1 AndAlso Not String.Equals(teile(teile.Count - 2), "dbo", StringComparison.OrdinalIgnoreCase) Then xtabelle = teile(teile.Count - 2) & "." & xtabelle
            Dim anzahl As Object = Lesen(cn.Sqlite, "SELECT count(*) FROM [" & xtabelle.Replace("]", "]]") & "]").Rows(0)(0)
            Dim daten As Long = Seiten(cn, "name = ?", xtabelle)
            Dim index As Long = Seiten(cn, "name IN (SELECT name FROM sqlite_master WHERE type = 'index' AND tbl_name = ?)", xtabelle)
            Dim dt As New DataTable
            For Each spalte As String In {"name", "rows", "reserved", "data", "index_size", "unused"}
                dt.Columns.Add(spalte, GetType(String))
            Next
            ' Unused space is always 0 KB and reserved is data plus index, while SQL Server also
            ' counts pages that are allocated but unused.
            dt.Rows.Add(teile(teile.Count - 1), anzahl.ToString(), KB(daten + index), KB(daten), KB(index), "0 KB")
            Return dt
        End Function

        Private Shared Function Seiten(ByVal cn As OleDbConnection, ByVal xbedingung As String, ByVal xtabelle As String) As Long
            Dim wert As Object = Lesen(cn.Sqlite, "SELECT sum(pgsize) FROM dbstat WHERE " & xbedingung, xtabelle).Rows(0)(0)
            If IsDBNull(wert) Then Return 0
            Return CLng(wert)
        End Function

        Private Shared Function KB(ByVal xbytes As Long) As String
            Return CLng(Math.Ceiling(xbytes / 1024)) & " KB"
        End Function

        Private Shared Function sp_change_users_login(ByVal cn As OleDbConnection, ByVal m As SqliteConnection, ByVal werte As List(Of Object)) As List(Of DataTable)
            Dim logins As New HashSet(Of String)
            For Each z As DataRow In Lesen(m, "SELECT sid FROM syslogins").Rows
                logins.Add(z("sid").ToString())
            Next
            ' Only Report and Auto_Fix are handled. Update_One, which SQL Server accepts, ends in
            ' the invalid-value error.
            Select Case LCase(werte(0))
                Case "report"
                    Dim dt As New DataTable
                    dt.Columns.Add("UserName", GetType(String))
                    dt.Columns.Add("UserSID", GetType(String))
                    For Each z As DataRow In Lesen(cn.Sqlite, "SELECT name, sid FROM sysusers ORDER BY name").Rows
                        If Not logins.Contains(z("sid").ToString()) Then dt.Rows.Add(z("name"), z("sid"))
                    Next
                    Return Liste(dt)
                Case "auto_fix"
                    Dim benutzer As String = werte(1)
                    If Lesen(cn.Sqlite, "SELECT name FROM sysusers WHERE name = ?", benutzer).Rows.Count = 0 Then
                        Throw New OleDbException("Terminating this procedure. The User name '" & benutzer & "' is absent or invalid.")
                    End If
                    Dim login As DataTable = Lesen(m, "SELECT sid FROM syslogins WHERE name = ?", benutzer)
                    Dim sid As String
                    If login.Rows.Count = 0 Then
                        sid = Guid.NewGuid().ToString("N")
                        Ausfuehren(m, "INSERT INTO syslogins (name, sid, password) VALUES (?, ?, ?)", benutzer, sid, If(werte.Count > 3, werte(3), DBNull.Value))
                    Else
                        sid = login.Rows(0)("sid").ToString()
                    End If
                    Ausfuehren(cn.Sqlite, "UPDATE sysusers SET sid = ? WHERE name = ?", sid, benutzer)
                    Return New List(Of DataTable)
                Case Else
                    Throw New OleDbException("Invalid value '" & werte(0) & "' for parameter @Action.")
            End Select
        End Function

        Private Shared Function logspace(ByVal cn As OleDbConnection, ByVal m As SqliteConnection) As DataTable
            Dim dt As New DataTable
            dt.Columns.Add("Database Name", GetType(String))
            dt.Columns.Add("Log Size (MB)", GetType(Double))
            dt.Columns.Add("Log Space Used (%)", GetType(Double))
            dt.Columns.Add("Status", GetType(Integer))
            For Each z As DataRow In Lesen(m, "SELECT * FROM sysdatabases ORDER BY name").Rows
                ' Log space used and status are always 0, where SQL Server reports the share of
                ' the log actually in use.
                dt.Rows.Add(z("name"), Groesse(Datei(cn.ServerFolder, z("log_file"))) / 1048576, 0.0, 0)
            Next
            Return dt
        End Function

        Private Shared Function Name_aus(ByVal xsql As String) As String
            Return Regex.Match(xsql, Name_Muster).Groups(1).Value.Replace("]]", "]")
        End Function

        Private Shared Function Texte(ByVal xsql As String) As List(Of String)
            Dim liste_texte As New List(Of String)
            For Each treffer As Match In Regex.Matches(xsql, Text_Muster)
                liste_texte.Add(treffer.Groups(1).Value.Replace("''", "'"))
            Next
            Return liste_texte
        End Function

        ''' <summary>The backup file is a copy of the database file that also names its logical files (backupset).</summary>
        Private Shared Sub backup(ByVal cn As OleDbConnection, ByVal m As SqliteConnection, ByVal xsql As String)
            Dim name As String = Name_aus(xsql)
            Dim z As DataRow = Datenbank(m, name)
            If z Is Nothing Then Throw New OleDbException("Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
            ' The backup file is a plain copy of the SQLite file with a backupset table added, not
            ' a SQL Server backup file. Quoted options after the target, such as a backup name,
            ' are ignored.
            Dim ziel As String = Datei(cn.ServerFolder, Texte(xsql)(0))
            Try
                File.Copy(Datei(cn.ServerFolder, z("data_file")), ziel, True)
            Catch ex As Exception
                Throw New OleDbException("Cannot open backup device '" & ziel & "'. Operating system error (" & ex.Message & "). BACKUP DATABASE is terminating abnormally.")
            End Try
            Using b As SqliteConnection = OleDbConnection.OpenSqlite(ziel)
                Ausfuehren(b, "CREATE TABLE backupset (database_name TEXT, data_name TEXT, log_name TEXT, recovery_model TEXT)")
                Ausfuehren(b, "INSERT INTO backupset VALUES (?, ?, ?, ?)", name, z("data_name"), z("log_name"), z("recovery_model"))
            End Using
        End Sub

        Private Shared Sub restore(ByVal cn As OleDbConnection, ByVal m As SqliteConnection, ByVal xsql As String)
            Dim name As String = Name_aus(xsql)
            Dim t As List(Of String) = Texte(xsql)
            Dim quelle As String = Datei(cn.ServerFolder, t(0))
            If Not File.Exists(quelle) Then Throw New OleDbException("Cannot open backup device '" & quelle & "'. Operating system error 2(The system cannot find the file specified.). RESTORE DATABASE is terminating abnormally.")
            Dim satz As DataRow
            Using b As SqliteConnection = OleDbConnection.OpenSqlite(quelle)
                satz = Lesen(b, "SELECT * FROM backupset").Rows(0)
            End Using
            ' MOVE N'logical' TO N'physical', for the data file and the log file
            Dim ziel_data As String = Nothing, ziel_log As String = Nothing
            For i As Integer = 1 To t.Count - 2 Step 2
                If String.Equals(t(i), satz("data_name"), StringComparison.OrdinalIgnoreCase) Then
                    ziel_data = t(i + 1)
                ElseIf String.Equals(t(i), satz("log_name"), StringComparison.OrdinalIgnoreCase) Then
                    ziel_log = t(i + 1)
                Else
                    Throw New OleDbException("Logical file '" & t(i) & "' is not part of database '" & name & "'. Use RESTORE FILELISTONLY to list the logical file names. RESTORE DATABASE is terminating abnormally.")
                End If
            Next
            ' A database of that name is overwritten with no check for open connections, where SQL
            ' Server needs exclusive access to the database for a restore.
            Dim vorhanden As DataRow = Datenbank(m, name)
            If ziel_data Is Nothing Then ziel_data = If(vorhanden Is Nothing, "data/" & name & ".mdf", vorhanden("data_file"))
            If ziel_log Is Nothing Then ziel_log = If(vorhanden Is Nothing, "data/" & name & "_log.ldf", vorhanden("log_file"))

            File.Copy(quelle, Datei(cn.ServerFolder, ziel_data), True)
            Using d As SqliteConnection = OleDbConnection.OpenSqlite(Datei(cn.ServerFolder, ziel_data))
                Ausfuehren(d, "DROP TABLE backupset")
            End Using
            ' The log file is recreated empty, so no log content comes back from the backup.
            File.WriteAllBytes(Datei(cn.ServerFolder, ziel_log), New Byte() {})
            Ausfuehren(m, "DELETE FROM sysdatabases WHERE name = ?", name)
            Ausfuehren(m, "INSERT INTO sysdatabases VALUES (?, ?, ?, ?, ?, ?)", name, satz("data_name"), ziel_data, satz("log_name"), ziel_log, satz("recovery_model"))
        End Sub

        Private Shared Sub create_database(ByVal cn As OleDbConnection, ByVal m As SqliteConnection, ByVal xsql As String)
            Dim name As String = Name_aus(xsql)
            If Datenbank(m, name) IsNot Nothing Then Throw New OleDbException("Database '" & name & "' already exists. Choose a different database name.")
            ' ON PRIMARY (NAME = 'data', FILENAME = '...mdf') LOG ON (NAME = 'log', FILENAME = '...ldf')
            Dim t As List(Of String) = Texte(xsql)
            ' With fewer than four quoted texts, default file names under data in the server
            ' folder are used. The new file holds only sysusers, whereas SQL Server builds a new
            ' database from the model database.
            If t.Count < 4 Then t = New List(Of String) From {name, "data/" & name & ".mdf", name & "_log", "data/" & name & "_log.ldf"}
            Directory.CreateDirectory(Path.GetDirectoryName(Datei(cn.ServerFolder, t(1))))
            Using d As New SqliteConnection("Data Source=" & Datei(cn.ServerFolder, t(1)))
                d.Open()
                Ausfuehren(d, "CREATE TABLE sysusers (name TEXT PRIMARY KEY COLLATE NOCASE, sid TEXT)")
            End Using
            File.WriteAllBytes(Datei(cn.ServerFolder, t(3)), New Byte() {})
            Ausfuehren(m, "INSERT INTO sysdatabases VALUES (?, ?, ?, ?, ?, 'FULL')", name, t(0), t(1), t(2), t(3))
        End Sub

    End Class

End Namespace
