Imports System.Threading
Imports System.Windows.Forms
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a settings file made from the program's settings.sql, stand-in servers,
''' the program's forms on one UI thread, message boxes answered as a user would, and the program
''' started as its own process.
''' </summary>
Module Umgebung

    ''' <summary>
    ''' Created lazily by the first UI call on its own thread; its Invoke is how every later UI
    ''' action reaches that thread, so it must stay alive for the whole test run.
    ''' </summary>
    Private ui_control As Control

    Function Ordner() As String
        ' The GUID in "N" format gives each call a new, unique folder under the temp directory, so
        ' tests never share files.
        Dim o As String = Path.Combine(Path.GetTempPath(), "sqlcopy_test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(o)
        Return o
    End Function

    Function Einstellungen_mdb(ByVal xordner As String) As String
        Dim datei As String = Path.Combine(xordner, "sql_copy.mdb")
        ' Builds the settings database by running the whole settings.sql text from the test output
        ' directory as a single command.
        Mdb_sql(datei, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "settings.sql")))
        Return datei
    End Function

    Sub Mdb_sql(ByVal xmdb As String, ByVal xsql As String)
        ' Each call opens its own connection and closes it on leaving the Using block, even if the
        ' statement fails.
        Using c As New SqliteConnection("Data Source=" & xmdb)
            c.Open()
            Using cmd As New SqliteCommand(xsql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Function Mdb_wert(ByVal xmdb As String, ByVal xsql As String) As Object
        Using c As New SqliteConnection("Data Source=" & xmdb)
            c.Open()
            Using cmd As New SqliteCommand(xsql, c)
                ' Returns the first column of the first row, or Nothing when there is no row;
                ' Return inside Using still disposes the command and connection.
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>As start_02 and start_03 load the settings, without the window.</summary>
    Sub Einstellungen_laden(ByVal xmdb As String)
        ' The name, type and error flag are set before db_connect, which gets the same type 1;
        ' only then is the einstellungen table read into dt_einstellungen.
        allgemein.v_db_name = xmdb
        allgemein.v_db_typ = 1
        allgemein.v_db_zugriff_fehler = False
        h_db.db_connect(1, "", "")
        allgemein.dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", True, "")
    End Sub

    Sub Server_anlegen(ByVal xordner As String, ParamArray xserver() As String)
        ' The variable is set for the whole test process, so it applies to every later connection
        ' here and to child processes started afterwards; each server name becomes a folder below
        ' xordner/sqlserver.
        Environment.SetEnvironmentVariable("SQLSERVER_STUB_ROOT", Path.Combine(xordner, "sqlserver"))
        For Each s As String In xserver
            Directory.CreateDirectory(Path.Combine(xordner, "sqlserver", s))
        Next
    End Sub

    Function Sql(ByVal xserver As String, ByVal xdb As String, ByVal xsql As String) As Object
        ' Connects with empty user and password; Finally closes the connection whether or not the
        ' command throws.
        Dim cn As Object = Verbinden(xserver, xdb, "", "")
        Try
            Dim cmd As Object = OleDb("OleDbCommand")
            cmd.Connection = cn
            cmd.CommandText = xsql
            Return cmd.ExecuteScalar()
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>The program's own OleDb types (the test also sees System.Data's, so they are made by name).</summary>
    Function OleDb(ByVal xtyp As String) As Object
        ' Looks the type up by full name in allgemein's assembly; if the name is not found,
        ' GetType gives Nothing and Activator throws.
        Return Activator.CreateInstance(GetType(allgemein).Assembly.GetType("System.Data.OleDb." & xtyp))
    End Function

    Function Verbinden(ByVal xserver As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As Object
        Dim cn As Object = OleDb("OleDbConnection")
        cn.ConnectionString = class_h_db.ConnectionString(2, xserver, "", xdb, xuser, xpwd)
        ' The connection is returned open; closing it is up to the caller.
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' Source server "quelle" with database verkauf (tables kunden and lager.artikel, users app and gast), destination
    ''' server "ziel" with verkauf_kopie; SQL_User knows app on ziel.
    ''' </summary>
    Sub Server_mit_Daten(ByVal xordner As String, ByVal xmdb As String)
        ' Servers must exist before databases are created through master, and databases before
        ' their tables; logins in master and users in verkauf share the SIDs sid-app and sid-gast.
        Server_anlegen(xordner, "quelle", "ziel")
        Directory.CreateDirectory(Path.Combine(xordner, "sicherung"))
        Directory.CreateDirectory(Path.Combine(xordner, "ziel_sicherung"))
        Sql("quelle", "master", "CREATE DATABASE [verkauf]")
        Sql("quelle", "verkauf", "CREATE TABLE kunden (id INTEGER PRIMARY KEY, name TEXT); CREATE INDEX ix_name ON kunden (name); INSERT INTO kunden (name) VALUES ('Meier'), ('Huber'); CREATE TABLE [lager.artikel] (nr INTEGER)")
        Sql("quelle", "master", "INSERT INTO syslogins VALUES ('app', 'sid-app', 'pw'), ('gast', 'sid-gast', 'pw')")
        Sql("quelle", "verkauf", "INSERT INTO sysusers VALUES ('app', 'sid-app'), ('gast', 'sid-gast')")
        Sql("ziel", "master", "CREATE DATABASE [verkauf_kopie]")
        Sql("ziel", "verkauf_kopie", "CREATE TABLE alt (x INTEGER)")
        ' The SQL_User row and the copy row both use ID 1.
        Mdb_sql(xmdb, "INSERT INTO SQL_User (ID, active, Server, SQL_User, SQL_pwd) VALUES (1, 1, 'ziel', 'app', 'geheim')")
        Copy_eintrag(xmdb, 1, "quelle", "verkauf", "ziel", "verkauf_kopie", xordner)
    End Sub

    Sub Copy_eintrag(ByVal xmdb As String, ByVal xid As Integer, ByVal xquelle As String, ByVal xdb As String, ByVal xziel As String, ByVal xziel_db As String, ByVal xordner As String)
        Dim sicherung As String = Path.Combine(xordner, "sicherung")
        Dim ziel_sicherung As String = Path.Combine(xordner, "ziel_sicherung")
        ' With xordner /tmp/x, source_Backup_Folder is /tmp/x/sicherung and file_source is
        ' /tmp/x/sicherung/#DB#_copy.bak; the #DB# token is stored as written.
        Mdb_sql(xmdb, "INSERT INTO copy (ID, active, source_Server, source_Database, source_WindowsAuthentication, source_Backup_Folder, source_Backup_Filename, " &
                      "destination_Server, destination_Database, destination_WindowsAuthentication, destination_Restore_Filename, destination_User_restore, " &
                      "file_copy, file_source, file_destination, file_copy_delete_after_backup) VALUES (" & xid & ", 1, '" & xquelle & "', '" & xdb & "', 1, '" & sicherung & "', '#DB#_copy.bak', " &
                      "'" & xziel & "', '" & xziel_db & "', 1, '" & ziel_sicherung & "/#DB#_copy.bak', 1, 1, '" & sicherung & "/#DB#_copy.bak', '" & ziel_sicherung & "/#DB#_copy.bak', 1)")
    End Sub

    ''' <summary>Runs xaktion on the one thread that owns the program's windows.</summary>
    Sub UI(ByVal xaktion As Action)
        If ui_control Is Nothing Then
            ' The caller waits on the event until the control has its handle, because Invoke needs
            ' a handle.
            Dim bereit As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    ui_control = New Control()
                                    ui_control.CreateControl()
                                    bereit.Set()
                                    ' Application.Run without a form keeps a message loop running
                                    ' on this STA thread; IsBackground lets the test process exit
                                    ' while the loop still runs.
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            bereit.WaitOne()
        End If
        ' Invoke waits for the action to finish, so the exception caught on the UI thread can be
        ' rethrown here on the caller's thread with the original as inner exception.
        Dim fehler As Exception = Nothing
        ui_control.Invoke(Sub()
                              Try
                                  xaktion()
                              Catch ex As Exception
                                  fehler = ex
                              End Try
                          End Sub)
        If fehler IsNot Nothing Then Throw New Exception(fehler.Message, fehler)
    End Sub

    ''' <summary>Clicks the first button of the next message boxes whose text is one of xknoepfe.</summary>
    Sub Antworten(ParamArray xknoepfe() As String)
        ' offen counts the clicks still expected; for example, Antworten("Ja", "OK") stops the
        ' timer after two clicks.
        Dim offen As Integer = xknoepfe.Length
        ' A Windows Forms timer ticks on the thread that created it, so this is meant to run
        ' inside UI, before the action that shows the message box.
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied to a list because a click closes a form and
                               ' changes the collection; each tick clicks at most one button and
                               ' then leaves.
                               For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If frm.GetType().Name.Contains("MessageBox") Then
                                       For Each c As Control In frm.Controls
                                           ' The ampersand is removed because it marks the
                                           ' mnemonic letter in a button's text.
                                           If TypeOf c Is Button AndAlso xknoepfe.Contains(c.Text.Replace("&", "")) Then
                                               CType(c, Button).PerformClick()
                                               offen -= 1
                                               If offen = 0 Then t.Stop()
                                               Exit Sub
                                           End If
                                       Next
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Starts the program as the README does, from a copy of its files in xordner.</summary>
    Function Programm_starten(ByVal xordner As String, ByVal xeventlog As String) As Process
        For Each datei As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            ' Copies every DLL and every file whose name starts with sql_copy.exe, overwriting
            ' earlier copies.
            If datei.EndsWith(".dll") OrElse Path.GetFileName(datei).StartsWith("sql_copy.exe") Then
                File.Copy(datei, Path.Combine(xordner, Path.GetFileName(datei)), True)
            End If
        Next
        ' UseShellExecute False is required before EnvironmentVariables can be set;
        ' MONO_EVENTLOG_TYPE sends event log entries to files under xeventlog.
        Dim psi As New ProcessStartInfo("mono", "sql_copy.exe") With {.WorkingDirectory = xordner, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & xeventlog
        Return Process.Start(psi)
    End Function

    Function Eventlog_eintraege(ByVal xordner As String) As String()
        ' Gives an empty array while no System folder exists yet; otherwise it returns the text of
        ' every file below it, searched recursively.
        If Not Directory.Exists(Path.Combine(xordner, "System")) Then Return New String() {}
        Return Directory.GetFiles(Path.Combine(xordner, "System"), "*", SearchOption.AllDirectories).Select(Function(d) File.ReadAllText(d)).ToArray()
    End Function

End Module
