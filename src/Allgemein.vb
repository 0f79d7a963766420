' Copies SQL Server databases as configured in a local Access settings file. Startup runs
' start_02, then start_03, then start_10: it opens the .mdb next to the program, updates and reads
' the settings table, builds the copy list and then runs the main window. start_copy runs copy_01
' once per row of dt_copy. Each run backs up the source, can copy the backup file, restores it
' over the destination, repairs orphaned users and collects table sizes. Results go into
' module-level tables, and create_eventlog and create_mail read them afterwards, so those two need
' a finished start_copy.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Reflection

Module allgemein
    ''' <summary>
    ''' dt_copy holds one row per copy job and receives that job's results (error, message,
    ''' durations, versions, sizes); dt_user holds the SQL users from the settings plus the outcome
    ''' of the orphaned-user repair; dt_einstellungen holds the settings table, of which only row 0
    ''' is read.
    ''' </summary>
    Public dt_copy, dt_user, dt_einstellungen, dt_log As DataTable
    ''' <summary>
    ''' Set to "0.10" in start_02 and shown both on the version label and in the mail footer.
    ''' </summary>
    Public vversion As String
    Public voffset_schatten As Integer
    ''' <summary>
    ''' Read from the settings column batchmodus; when True, start_10 does not call cls.start and
    ''' the window title gets the suffix "(Batchmodus)".
    ''' </summary>
    Public vbatchmodus As Boolean
    Public vcaption As String
    Public vlog_eventlog As Boolean
    Public vlog_file As Boolean
    Public vlog_table As Boolean
    Public vlog_file_name As String
    Public v_db_server As String
    Public v_db_name As String
    ''' <summary>
    ''' Set to 1 in start_02 and passed as a byte to db_connect for the settings file, while the
    ''' copy connections pass 2 to ConnectionString.
    ''' </summary>
    Public v_db_typ As Integer
    ''' <summary>
    ''' Its schema is built once in start_10. copy_01 fills it with the table sizes of each restored
    ''' destination, start_copy clears it before a run, and create_mail filters it by server and
    ''' database.
    ''' </summary>
    Public dt_database_tables As DataTable = New DataTable
    Public vcounter As Integer = 0
    Public vcounter_beenden As Integer = 0
    ''' <summary>
    ''' Timeout in seconds for the BACKUP and RESTORE commands; the default 1200 (20 minutes) is
    ''' replaced by the settings column Connection_Timeout.
    ''' </summary>
    Private vCommandTimeout As Int32 = 1200
    Public vstart_time_akt As Int32 = 0
    Public vprogramm_abbruch_tick As Int32 = 0
    ''' <summary>
    ''' Set by the failure branches of start_03; start_10 then skips cls.start because those
    ''' branches have already called it.
    ''' </summary>
    Public v_db_zugriff_fehler As Boolean = False

    Public v_db As OleDbConnection = New OleDbConnection
    Public v_db_user As String = ""
    Public v_db_pwd As String = ""
    ''' <summary>
    ''' The main form is created when the module loads; every status and error message goes to it,
    ''' and start_10 hands it to Application.Run.
    ''' </summary>
    Public f As Form1 = New Form1
    ''' <summary>
    ''' One instance of each settings form is created at module load and kept for the whole run.
    ''' </summary>
    Public f_einstellungen As einstellungen = New einstellungen
    Public f_einstellungen_copy As Einstellungen_copy = New Einstellungen_copy
    Public f_einstellungen_copy_db As Einstellungen_copy_db = New Einstellungen_copy_db
    Public f_einstellungen_copy_db_new As Einstellungen_copy_db_new = New Einstellungen_copy_db_new
    Public f_einstellungen_user As Einstellungen_User = New Einstellungen_User

    ''' <summary>
    ''' Windows Forms and the COM object used in create_mail need a single-threaded apartment on the
    ''' UI thread.
    ''' </summary>
    <STAThread()>
    Sub main()
        start_01()
    End Sub


    ''' <summary>
    ''' Each start step calls the next one, and a failure at any step jumps straight to start_10 so
    ''' that the window still opens and shows the error.
    ''' </summary>
    Sub start_01()
        start_02()
    End Sub

    ''' <summary>
    ''' Sets the version, then checks that the settings file exists and can be opened; only when
    ''' both work does it continue with start_03.
    ''' </summary>
    Sub start_02()

        ' Die Versionsnummer
        vversion = "0.10"

        ' Erstes Fenster öffnen
        '-------------------------------
        On Error Resume Next
        ' From the preceding On Error Resume Next onward, a failing statement in start_02 is
        ' skipped and execution goes on, which is why the checks below test return values instead
        ' of catching exceptions.
        f.Text = "SQL Copy"

        ' Labels aktualisieren
        f.Label_version.Text = vversion

        ' Verbindung zur Datenbank prüfen
        '-------------------------------------
        Err.Number = 0
        ' The name is cleared before the path is built, and it is cleared again on every failure
        ' branch, so an empty v_db_name marks that no settings file is in use.
        v_db_name = ""
        v_db_typ = 1

        ' Called before Application.Run shows the form, so the controls are drawn with the
        ' system's visual styles.
        Application.EnableVisualStyles()

        Dim cls As Class_sql_copy = New Class_sql_copy
        cls.status_show(f, "Einstellungen laden ...", False)

        ' speziell für SQL-Copy:
        Dim v_db_verz As String = Class_h.programm_verzeichnis()
        ' The settings file path is the program directory followed directly by the program file
        ' name and ".mdb", with no separator added here.
        v_db_name = v_db_verz & Class_h.programm_datei() & ".mdb"

        ' Datei existiert nicht
        If Not class_h_file.exists(v_db_name) Then
            ' A missing file is reported on the form and in the event log; cls.start still runs
            ' and the window opens, but no settings are loaded.
            f.Cursor = Cursors.Default
            f.Status_fehler.Text = "Die Datei '" & v_db_verz & Class_h.programm_datei() & ".mdb' wurde nicht gefunden."
            v_db_name = ""
            h.write_eventlog("Die Datei '" & v_db_verz & Class_h.programm_datei() & ".mdb' wurde nicht gefunden.", True)
            cls.start()
            Application.DoEvents()

            ' start_10 blocks inside Application.Run until the window closes, so the Exit Sub
            ' after it only runs at program end.
            start_10()
            Exit Sub
        End If


        ' Keine Verbindung möglich
        If Not h_db.db_connect(CByte(v_db_typ), "", "") Then
            f.Cursor = Cursors.Default
            f.Status_fehler.Text = "Auf die Datenbank '" & v_db_name & "' kann nicht zugegriffen werden (" & Class_h.error_description & ")."
            Application.DoEvents()
            v_db_name = ""
            cls.start()

            start_10()
            Exit Sub
        End If

        ' Resets the Err object so a leftover error from the On Error Resume Next section is not
        ' picked up by later code that reads Err.
        Err.Number = 0
        start_03()
    End Sub

    ''' <summary>
    ''' Loads the settings table, lets update_tables bring the schema up to the stored version,
    ''' reads it again, takes over the options and builds the copy list; any failure sets
    ''' v_db_zugriff_fehler and goes to start_10.
    ''' </summary>
    Sub start_03()

        ' Tabellen prüfen
        Dim cls As Class_sql_copy = New Class_sql_copy

        Try
            ' Inside a Catch block the Err object reflects the caught exception, so
            ' Err.Description gives the text of the failed query.
            dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", False, "")
        Catch ex As Exception
            v_db_zugriff_fehler = True
            f.Status_fehler.Text = "Auf die Tabelle 'einstellungen' kann nicht zugegriffen werden (" & Err.Description & ")."
            Application.DoEvents()
            v_db_name = ""
            cls.start()
            start_10()
            Exit Sub
        End Try
        ' Expects at least one row in einstellungen, because the version of row 0 is read outside
        ' the Try.
        Update.update_tables(dt_einstellungen.Rows(0).Item("version"))

        Try
            ' The table is read a second time so that the values below come from the table as it
            ' stands after update_tables.
            dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", False, "")
        Catch ex As Exception
            v_db_zugriff_fehler = True
            f.Status_fehler.Text = "Auf die Tabelle 'einstellungen' kann nicht zugegriffen werden (" & Err.Description & ")."
            Application.DoEvents()
            v_db_name = ""
            cls.start()
            start_10()
            Exit Sub
        End Try
        ' nz returns the value of row 0 in the named column, or the given default when it is
        ' missing, so a missing batchmodus means batch mode is on.
        vCommandTimeout = h_db.nz(dt_einstellungen, 0, "Connection_Timeout", 1200)
        vbatchmodus = h_db.nz(dt_einstellungen, 0, "batchmodus", True)

        ' dt_copy_create fills dt_copy, the list of jobs that start_copy later walks; without it
        ' there is nothing to copy, so this is handled like an access error.
        If Not cls.dt_copy_create() Then
            v_db_zugriff_fehler = True
            Application.DoEvents()
            cls.start()
            start_10()
            Exit Sub
        End If

        start_04()
    End Sub

    Sub start_04()
        ' Only forwards to start_10, which is also the target of every failure branch.
        start_10()
    End Sub

    ''' <summary>
    ''' Defines the columns of dt_database_tables, sets the tooltips and runs the message loop. Each
    ''' path through start_02 and start_03 calls it exactly once, so the columns are added once per
    ''' program start.
    ''' </summary>
    Sub start_10()

        Dim myColumn As System.Data.DataColumn

        dt_database_tables.TableName = "Databases_size"

        myColumn = New Data.DataColumn
        myColumn.ColumnName = "ID"
        myColumn.DataType = Type.GetType("System.Int32")
        ' The auto-increment ID gives each row that copy_01 adds a key, because copy_01 never sets
        ' it.
        myColumn.AutoIncrement = True
        dt_database_tables.Columns.Add(myColumn)

        myColumn = New Data.DataColumn
        myColumn.ColumnName = "Server"
        myColumn.DataType = Type.GetType("System.String")
        dt_database_tables.Columns.Add(myColumn)

        myColumn = New Data.DataColumn
        myColumn.ColumnName = "Datenbank"
        myColumn.DataType = Type.GetType("System.String")
        dt_database_tables.Columns.Add(myColumn)

        myColumn = New Data.DataColumn
        myColumn.ColumnName = "Tabelle"
        myColumn.DataType = Type.GetType("System.String")
        dt_database_tables.Columns.Add(myColumn)

        myColumn = New Data.DataColumn
        myColumn.ColumnName = "Size"
        ' Size is the sum of Data_size and Index_size computed in copy_01; create_mail sorts on it
        ' and compares it with 2000 to choose between kB and MB.
        myColumn.DataType = Type.GetType("System.Double")
        dt_database_tables.Columns.Add(myColumn)

        myColumn = New Data.DataColumn
        myColumn.ColumnName = "Data_size"
        myColumn.DataType = Type.GetType("System.Double")
        dt_database_tables.Columns.Add(myColumn)

        myColumn = New Data.DataColumn
        myColumn.ColumnName = "Index_size"
        myColumn.DataType = Type.GetType("System.Double")
        dt_database_tables.Columns.Add(myColumn)

        ' Tooltips beim Hauptformular setzen
        Dim ToolTip1 As New ToolTip()
        ToolTip1.SetToolTip(f.Label_version, "Version")
        ToolTip1.SetToolTip(f.einstellungen_btn, "Einstellungen")
        ToolTip1.SetToolTip(f.Button1, "Abbrechen")

        ' In interactive mode cls.start runs here, unless a start_03 failure branch has already
        ' called it. In batch mode cls.start is not called here.
        If vbatchmodus = False Then
            Dim cls As Class_sql_copy = New Class_sql_copy
            If v_db_zugriff_fehler Then
                cls.status_show(f, "", False)
            Else

                cls.start()
                cls.status_show(f, "", False)
            End If

            f.Text = "SQL Copy"
        Else
            f.Text = "SQL Copy (Batchmodus)"
        End If

        ' Hauptfenster anzeigen
        '-------------------------
        Call System.Windows.Forms.Application.Run(f)

    End Sub

    ''' <summary>
    ''' Runs the whole copy job list. The timeout and batch option are read again from
    ''' dt_einstellungen so the run uses the values currently held there.
    ''' </summary>
    Sub start_copy()
        vCommandTimeout = h_db.nz(dt_einstellungen, 0, "Connection_Timeout", 1200)
        vbatchmodus = h_db.nz(dt_einstellungen, 0, "batchmodus", True)

        Dim count As Integer

        ' The SQL users of the settings are read for the orphaned-user repair, and the table
        ' sizes of an earlier run are dropped.
        Dim cls As Class_sql_copy = New Class_sql_copy
        ' dt_user_create loads the configured SQL users used to repair orphaned users, and the
        ' size rows of a previous run are removed so the mail only shows this run.
        cls.dt_user_create()
        dt_database_tables.Clear()

        ' Jobs run one after another on the UI thread. A failed job only ends its own copy_01
        ' call, and the loop goes on with the next row; an empty dt_copy just leads to an empty
        ' event log pass.
        For count = 0 To dt_copy.Rows.Count - 1
            Call copy_01(count)
        Next

        ' The event log gets one entry per job after all jobs have run, whether they succeeded or
        ' failed.
        create_eventlog()
    End Sub

    ''' <summary>
    ''' Copies one database: it validates the job, connects to both servers, reads both file lists,
    ''' backs up the source, can copy the backup file, restores it with MOVE onto the destination's
    ''' files, repairs orphaned users and records statistics. Each failure sets error to True and
    ''' writes message in the job's row, shows the text on the form, closes any open connections and
    ''' leaves the method.
    ''' </summary>
    Sub copy_01(ByVal xrow As Integer)


        Dim err_description As String = ""
        Dim cmd As OleDbCommand = New OleDbCommand
        Dim drl As DataRow = dt_copy.Rows(xrow)
        ' The row count feeds the progress text; row index 2 of 5 rows shows "Copy (3/5)".
        Dim anz As Int32 = dt_copy.Rows.Count

        Dim cls As Class_sql_copy = New Class_sql_copy
        err_description = "Copy (" & xrow + 1 & "/" & anz & ")"
        cls.status_show(f, err_description & vbCrLf & "Ermitteln  ...", False)

        Dim Source_server As String = ""
        Dim Source_instance As String = ""
        Dim Source_Port As String = "1433"
        Dim Source_Database As String = ""
        Dim Source_SQL_User As String = ""
        Dim Source_SQL_pwd As String = ""
        Dim Source_Backup_Folder As String = ""
        Dim source_Backup_Filename As String = ""

        Dim destination_server As String = ""
        Dim destination_instance As String = ""
        Dim destination_Port As String = "1433"
        Dim Destination_Database As String = ""
        Dim Destination_SQL_User As String = ""
        Dim Destination_SQL_pwd As String = ""
        Dim destination_Restore_Filename As String = ""

        Dim file_copy_delete_after_backup As Boolean = False

        Dim Error_message As String = ""

        ' set_from_dt_copy loads the job's settings into cls; when it fails, the method jumps to
        ' ENDE without writing anything to the row.
        If Not cls.set_from_dt_copy(xrow) Then
            GoTo ende
        End If


        ' Properties setzen
        '---------------------------
        cls.cForm = f
        ' cMessage_show ends up False. The check flags choose what check() verifies: source
        ' database, destination database, restore file name and file copy, but not the backup
        ' folder.
        cls.cMessage_show = True
        cls.cCheck_Source_only = False
        cls.cCheck_Source_Database = True
        cls.cCheck_Source_Backup_Folder = False
        cls.cCheck_Destination_Database = True
        cls.cCheck_destination_Restore_Filename = True
        cls.cCheck_File_copy = True
        cls.cMessage_show = False

        Source_Database = cls.cSource_Database
        Destination_Database = cls.cDestination_Database
        ' Source_name is the server name, or server\instance when an instance is set: server
        ' "SRV1" with instance "SQL2" gives "SRV1\SQL2". create_mail groups by this value and
        ' takes the part before the backslash to find table sizes.
        If cls.cSource_Instance = "" Then
            dt_copy.Rows(xrow).Item("Source_name") = cls.cSource_Server
        Else
            dt_copy.Rows(xrow).Item("Source_name") = cls.cSource_Server & "\" & cls.cSource_Instance
        End If
        If cls.cDestination_Instance = "" Then
            dt_copy.Rows(xrow).Item("Destination_name") = cls.cDestination_Server
        Else
            dt_copy.Rows(xrow).Item("Destination_name") = cls.cDestination_Server & "\" & cls.cDestination_Instance
        End If

        ' This prefix is reused in every status line of the job, so the window always shows which
        ' job and which databases are being worked on.
        err_description = "Copy (" & xrow + 1 & "/" & anz & ")" & "  " & Source_Database & " -> " & Destination_Database & vbCrLf
        cls.status_show(f, err_description & "Prüfen ...", False)


        ' Class_sql_copy anwenden
        '-----------------------------------
        If Not cls.check() Then
            ' When check() fails, the job is marked as failed and nothing has been connected yet,
            ' so the jump to ENDE needs no cleanup.
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = cls.cMessage
            ' The last character of the check message is dropped, and the entry number and a
            ' closing period are appended, so that the message ends in "(Eintrag n)."
            Error_message = Left(Error_message, Len(Error_message) - 1)
            Error_message = Error_message & " (Eintrag " & xrow + 1 & ")."
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            GoTo ende
        End If

        Source_server = cls.cSource_Server
        Source_instance = cls.cSource_Instance
        Source_Database = cls.cSource_Database
        Source_SQL_User = cls.cSource_SQL_User
        Source_SQL_pwd = cls.cSource_SQL_pwd
        Source_Backup_Folder = cls.cSource_Backup_Folder
        source_Backup_Filename = cls.csource_Backup_Filename
        ' The placeholder #DB# is replaced by the source database name in both the backup and the
        ' restore file names: "#DB#_nightly.bak" with source "Sales" gives "Sales_nightly.bak".
        source_Backup_Filename = Replace(source_Backup_Filename, "#DB#", Source_Database)

        destination_server = cls.cDestination_Server
        destination_instance = cls.cDestination_Instance
        Destination_Database = cls.cDestination_Database
        Destination_SQL_User = cls.cDestination_SQL_User
        Destination_SQL_pwd = cls.cDestination_SQL_pwd
        destination_Restore_Filename = cls.cDestination_Restore_Filename
        destination_Restore_Filename = Replace(destination_Restore_Filename, "#DB#", Source_Database)

        file_copy_delete_after_backup = cls.cfile_copy_delete_after_backup

        ' Records the configured file name; the default chosen further down when this is empty is
        ' not written to this column.
        dt_copy.Rows(xrow).Item("backup_filename") = source_Backup_Filename

        ' The start time is stored as text in the form day.month.year hour:minute.
        dt_copy.Rows(xrow).Item("Gestartet") = Format(DateTime.Now, "dd.MM.yyyy HH:mm")

        dt_copy.AcceptChanges()

        Dim source1 As String = Source_server & " / " & Source_Database
        If Source_Port <> "1433" Then
            source1 = source1 & "(" & "Port " & Source_Port & ")"
        End If
        Dim destination1 As String = destination_server & " / " & Destination_Database
        If destination_Port <> "1433" Then
            destination1 = destination1 & "(" & "Port " & destination_Port & ")"
        End If

        Dim Destination_File_Data As String = ""
        Dim Destination_File_Log As String = ""

        ' Measures the whole job, from connecting through backup, file copy, restore, user repair
        ' and statistics, for the column dauer.
        Dim dauer As TimeSpan
        Dim dauer_start As DateTime = DateTime.Now

        ' The source connection opens the source database itself. The destination connects to
        ' master, because RESTORE cannot replace a database that the issuing session is using.
        Dim Source_ConnectionString As String = class_h_db.ConnectionString(2, Source_server, Source_instance, Source_Database, Source_SQL_User, Source_SQL_pwd)
        Dim Source_cnn As OleDbConnection = New OleDbConnection
        Dim Destination_ConnectionString As String = class_h_db.ConnectionString(2, destination_server, destination_instance, "master", Destination_SQL_User, Destination_SQL_pwd)
        Dim Destination_cnn As OleDbConnection = New OleDbConnection

        ' Quelle
        '-----------------------------------
        cls.status_show(f, err_description & "Zugriff (Quelle) prüfen ...", False)
        Source_cnn.ConnectionString = Source_ConnectionString
        Try
            ' Opening the source connection is the access test, and ServerVersion is kept for the
            ' version text in the mail.
            Source_cnn.Open()
            dt_copy.Rows(xrow).Item("Source_version") = Source_cnn.ServerVersion
            dt_copy.AcceptChanges()
        Catch ex As Exception
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Verbindung zu SQL-Server (Quelle) fehlgeschlagen (" & Err.Description & ")"
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Source_cnn.Close()
            Exit Sub
        End Try
        Try
            ' The product name only adds to the mail, so a failure here is ignored.
            dt_copy.Rows(xrow).Item("Source_Productname") = Class_h_db_sql_server.server_productname(Source_server, Source_instance, Source_SQL_User, Source_SQL_pwd)
        Catch ex As Exception

        End Try

        ' Filarten (Quelle)
        '-----------------------------------
        Dim dt_file As DataTable = New DataTable
        Dim file_data As String = ""
        Dim file_log As String = ""
        cls.status_show(f, err_description & "Dateien (Quelle) ermitteln ...", False)
        ' list_db_info_files reports errors through Class_h.error_description rather than
        ' exceptions, so the text is cleared first to keep an older message from looking like a
        ' new failure.
        Class_h.error_description = ""
        dt_file = Class_h_db_sql_server.list_db_info_files(Source_server, Source_instance, Source_Database, Source_SQL_User, Source_SQL_pwd)
        If Class_h.error_description <> "" Then
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Ermitteln der Datenbankdateien (Quelle): " & Class_h.error_description
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Source_cnn.Close()
            Exit Sub
        End If

        ' Exactly two file rows are required. Row 0 is treated as the data file and row 1 as the
        ' log file, so a database with more files stops the job here.
        If dt_file.Rows.Count <> 2 Then
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Ermitteln der Datenbankdateien (Quelle): Result hat " & dt_file.Rows.Count & " Zeilen (statt 2)"
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Source_cnn.Close()
            Exit Sub
        End If

        ' The logical names from the column name are the MOVE sources in the RESTORE, while the
        ' destination below uses the physical paths from the column filename as MOVE targets.
        file_data = class_h_db.nz(dt_file, 0, "name", 0)
        file_log = class_h_db.nz(dt_file, 1, "name", 0)
        If file_data = "" Or file_log = "" Then
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Ermitteln der Datenbankdateien (Quelle): Data=" & file_data & ", Log=" & file_log
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Source_cnn.Close()
            Exit Sub
        End If

        ' Backup-Verzeichnis ermitteln
        '--------------------------------
        Dim backup_Verzeichnis As String
        backup_Verzeichnis = ""
        ' Without a configured folder, the backup goes into "backup\" under the parent of the
        ' directory that holds the source data file. The path is resolved by the source SQL
        ' Server, since BACKUP writes to the server's disk.
        If Source_Backup_Folder = "" Then
            If dt_file.Rows.Count > 0 Then
                Source_Backup_Folder = class_h_file.directory_get(dt_file.Rows(0).Item("filename"))
                Source_Backup_Folder = class_h_directory.get_upper_dir(Source_Backup_Folder) & "backup\"
            End If
            If Source_Backup_Folder = "" Then
                dt_copy.Rows(xrow).Item("error") = True
                Error_message = "Das Backup-Verzeichnis (Quelle) konnte nicht ermittelt werden."
                dt_copy.Rows(xrow).Item("message") = Error_message
                cls.status_fehler_show(f, Error_message, True)
                dt_copy.AcceptChanges()
                Source_cnn.Close()
                Exit Sub
            End If
        End If

        backup_Verzeichnis = Source_Backup_Folder
        ' Makes sure the folder ends in a backslash before the file name is appended.
        If Right(backup_Verzeichnis, 1) <> "\" Then
            backup_Verzeichnis = backup_Verzeichnis & "\"
        End If

        If source_Backup_Filename = "" Then
            ' The default file name is the database name plus "_tmp_copy.bak": source "Sales"
            ' gives "Sales_tmp_copy.bak".
            source_Backup_Filename = Source_Database & "_tmp_copy"
            If Right(source_Backup_Filename, 4) <> ".bak" Then
                source_Backup_Filename = source_Backup_Filename & ".bak"
            End If
        End If
        ' From here on backup_Verzeichnis holds the full backup path: folder "E:\bak" and
        ' "Sales_tmp_copy.bak" give "E:\bak\Sales_tmp_copy.bak".
        backup_Verzeichnis = backup_Verzeichnis & source_Backup_Filename

        If destination_Restore_Filename = "" Then
            ' Without a restore file name, the destination server reads the backup from the same
            ' path, which only works if that server can reach the path.
            destination_Restore_Filename = backup_Verzeichnis
        End If

        ' Ziel
        cls.status_show(f, err_description & "Zugriff (Ziel) prüfen ...", False)
        Destination_cnn.ConnectionString = Destination_ConnectionString
        Try
            ' Opening the destination connection is the access test, and the destination version
            ' is kept for the mail.
            Destination_cnn.Open()
            dt_copy.Rows(xrow).Item("Destination_version") = Destination_cnn.ServerVersion
            dt_copy.AcceptChanges()
        Catch ex As Exception

            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Verbindung zu SQL-Server fehlgeschlagen: " & Err.Description
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Destination_cnn.Close()
            Source_cnn.Close()
            Exit Sub
        End Try
        Try
            dt_copy.Rows(xrow).Item("Destination_Productname") = Class_h_db_sql_server.server_productname(destination_server, destination_instance, Destination_SQL_User, Destination_SQL_pwd)
        Catch ex As Exception

        End Try


        ' Filarten (Ziel)
        '-----------------------------------
        cls.status_show(f, err_description & "Dateien (Ziel) ermitteln ...", False)
        Class_h.error_description = ""
        ' The destination database must already exist with exactly two files, because its physical
        ' file paths become the MOVE targets; otherwise the job stops before any backup is made.
        dt_file = Class_h_db_sql_server.list_db_info_files(destination_server, destination_instance, Destination_Database, Destination_SQL_User, Destination_SQL_pwd)
        If Class_h.error_description <> "" Then
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Ermitteln der Datenbankdateien (Ziel): " & Class_h.error_description
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Destination_cnn.Close()
            Source_cnn.Close()
            Exit Sub
        End If

        If dt_file.Rows.Count <> 2 Then
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Ermitteln der Datenbankdateien (Ziel): Result hat " & dt_file.Rows.Count & " Zeilen (statt 2)"
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Destination_cnn.Close()
            Source_cnn.Close()
            Exit Sub
        End If

        Destination_File_Data = class_h_db.nz(dt_file, 0, "filename", 0)
        Destination_File_Log = class_h_db.nz(dt_file, 1, "filename", 0)
        If Destination_File_Data = "" Or Destination_File_Log = "" Then
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Ermitteln der Datenbankdateien (Ziel): Data=" & Destination_File_Data & ", Log=" & Destination_File_Log
            dt_copy.Rows(xrow).Item("message") = Error_message
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.AcceptChanges()
            Destination_cnn.Close()
            Source_cnn.Close()
            Exit Sub
        End If

        ' BACKUP durchführen (Quelle)
        '---------------------------

        Dim backup_dauer As TimeSpan
        Dim dt_backup As DataTable = New DataTable
        Dim backup_dauer_start As DateTime = DateTime.Now

        cls.status_show(f, err_description & "Backup ...", False)
        Try

            cmd = New OleDbCommand
            cmd.Connection = Source_cnn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "sp_helpdb"

            ' sp_helpdb returns one row per database with the name in column 0 and the size text
            ' in column 1. A failure here is ignored, so "size" stays empty and the mail just
            ' omits it. The reader is closed so that the backup can run on the same connection.
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            While reader.Read()
                If reader(0).ToString() = Source_Database Then
                    dt_copy.Rows(xrow).Item("size") = reader(1)
                    dt_copy.AcceptChanges()
                End If
            End While
            reader.Close()
        Catch ex As Exception

        End Try

        Try
            cmd = New OleDbCommand
            cmd.Connection = Source_cnn
            ' Names are put in brackets with "]" doubled, and paths in N'...' with "'" doubled, so
            ' "My]DB" becomes "[My]]DB]". WITH INIT overwrites the backup sets already in the
            ' file, so the restore, which reads the first set, gets this backup.
            cmd.CommandText = "backup database [" & Replace(Source_Database, "]", "]]") & "] to DISK = N'" & Replace(backup_Verzeichnis, "'", "''") & "' WITH INIT "
            ' Backup and restore can run far longer than the default command timeout, so the
            ' configured value in seconds is used.
            cmd.CommandTimeout = vCommandTimeout
            cmd.ExecuteScalar()
        Catch ex As Exception
            'SQLOLEDB.1       Backup fehlgeschlagen: Nicht registrierter Datenbankanbietert
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Backup fehlgeschlagen: " & Err.Description & ")"
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.Rows(xrow).Item("message") = Error_message
            dt_copy.AcceptChanges()
            Source_cnn.Close()
            Destination_cnn.Close()
            Exit Sub
        End Try

        backup_dauer = DateTime.Now.Subtract(backup_dauer_start)
        ' Durations are stored as whole seconds, and CInt rounds to the nearest value, so 90.6
        ' seconds is stored as 91.
        dt_copy.Rows(xrow).Item("backup_dauer") = CInt(backup_dauer.TotalSeconds)
        dt_copy.AcceptChanges()

        Dim File_copy_dauer As TimeSpan

        ' The optional file copy moves the backup to where the destination can read it; both paths
        ' get #DB# replaced by the source database name.
        If cls.cFile_copy Then
            Dim File_copy_start As DateTime = DateTime.Now
            cls.status_show(f, err_description & "Backupdatei kopieren ...", False)
            Dim cFile_source, cFile_destination As String

            cFile_source = cls.cFile_source
            cFile_destination = cls.cFile_destination

            cFile_source = Replace(cFile_source, "#DB#", Source_Database)
            cFile_destination = Replace(cFile_destination, "#DB#", Source_Database)

            If Not class_h_file.copy(cFile_source, cFile_destination, True, True, "", True) Then
                dt_copy.Rows(xrow).Item("error") = True
                Error_message = "Beim Kopieren der Datei '" & cls.cFile_source & "' nach '" & cls.cFile_destination & "' ist ein Fehler aufgetreten (" & Class_h.error_description & ")."
                cls.status_fehler_show(f, Error_message, True)
                dt_copy.Rows(xrow).Item("message") = Error_message
                dt_copy.AcceptChanges()
                Source_cnn.Close()
                Destination_cnn.Close()
                Exit Sub
            End If
            If file_copy_delete_after_backup Then
                ' With the delete option, the source backup file is removed once the copy has
                ' succeeded.
                class_h_file.delete(cFile_source, True, "", True)
            End If
            File_copy_dauer = DateTime.Now.Subtract(File_copy_start)
            dt_copy.Rows(xrow).Item("file_copy_dauer") = CInt(File_copy_dauer.TotalSeconds)
            dt_copy.AcceptChanges()
        End If

        ' Restore durchführen (Ziel)
        '----------------------------------------
        Dim Restore_dauer As TimeSpan
        Dim Restore_dauer_start As DateTime = DateTime.Now
        cls.status_show(f, err_description & "Restore ...", False)


        Try
            cmd = New OleDbCommand
            cmd.Connection = Destination_cnn
            Dim command As String = ""
            ' MOVE places the two logical files from the backup onto the destination's existing
            ' physical files, and REPLACE lets the restore overwrite a database of another name or
            ' origin. A job from Sales to Sales_Test therefore rebuilds Sales_Test on the files it
            ' already had.
            command = "RESTORE DATABASE [" & Replace(Destination_Database, "]", "]]") & "] FROM DISK = N'" & Replace(destination_Restore_Filename, "'", "''") & "' "
            command = command & " WITH MOVE N'" & Replace(file_data, "'", "''") & "' TO N'" & Replace(Destination_File_Data, "'", "''") & "',"
            command = command & " MOVE N'" & Replace(file_log, "'", "''") & "' TO N'" & Replace(Destination_File_Log, "'", "''") & "'"
            command = command & " ,NOUNLOAD, REPLACE"

            cmd.CommandText = command
            cmd.CommandTimeout = vCommandTimeout
            cmd.ExecuteScalar()

        Catch ex As Exception
            dt_copy.Rows(xrow).Item("error") = True
            Error_message = "Restore fehlgeschlagen: " & Err.Description & ")"
            cls.status_fehler_show(f, Error_message, True)
            dt_copy.Rows(xrow).Item("message") = Error_message
            dt_copy.AcceptChanges()
            Source_cnn.Close()
            Destination_cnn.Close()
            Exit Sub
        End Try
        Restore_dauer = DateTime.Now.Subtract(Restore_dauer_start)
        dt_copy.Rows(xrow).Item("restore_dauer") = CInt(Restore_dauer.TotalSeconds)
        dt_copy.AcceptChanges()

        If cls.cFile_copy Then
            ' With the delete option, the copied file at the destination is removed only after the
            ' restore has run.
            If file_copy_delete_after_backup Then
                class_h_file.delete(Replace(cls.cFile_destination, "#DB#", Source_Database), True, "", True)
            End If
        End If

        ' Orphaned users are repaired only when the destination is a different server, because
        ' there the database users of the restored database do not match the logins of that
        ' server.
        If cls.cDestination_Server_same = False Then

            ' available users restoieren
            '------------------------------
            dt_file = Class_h_db_sql_server.users_Orphaned(destination_server, destination_instance, Destination_Database, Destination_SQL_User, Destination_SQL_pwd)

            If Class_h.error_description <> "" Then
                ' A lookup failure stops the job only when cDestination_User_restore is set;
                ' otherwise it is ignored and user repair is skipped.
                If cls.cDestination_User_restore Then
                    dt_copy.Rows(xrow).Item("error") = True
                    Error_message = "Ermitteln der 'Orphaned Users' (Ziel): " & Class_h.error_description
                    dt_copy.Rows(xrow).Item("message") = Error_message
                    cls.status_fehler_show(f, Error_message, True)
                    dt_copy.AcceptChanges()
                    Destination_cnn.Close()
                    Source_cnn.Close()
                    Exit Sub
                End If
            Else
                ' SQL_User wiederherstellen
                '-----------------------------------
                If dt_file.Rows.Count > 0 Then
                    Dim xx As Integer
                    For xx = 0 To dt_file.Rows.Count - 1
                        ' The filter looks for the orphaned user in dt_user by server, by instance
                        ' when one is set, and by SQL_User, with quotes doubled: the user o'neil
                        ' is written as 'o''neil'.
                        Dim filt As String = "server='" & Replace(destination_server, "'", "''") & "' "
                        If destination_instance <> "" Then
                            filt = filt & " AND instance='" & Replace(destination_instance, "'", "''") & "' "
                        End If
                        filt = filt & " AND SQL_User='" & Replace(dt_file.Rows(xx).Item("Username"), "'", "''") & "' "
                        Dim dv_user As DataView = New DataView
                        ' A filter error is swallowed, and the view is then handled by the Count
                        ' check below.
                        Try
                            dv_user.Table = dt_user
                            dv_user.RowFilter = filt
                        Catch ex As Exception

                        End Try
                        ' A user that is not in the settings gets a new dt_user row with Error
                        ' True, so it shows up in the mail list; the job itself is not marked as
                        ' failed.
                        If dv_user.Count = 0 Then
                            ' SQL-User nicht in dt_user definiert

                            Dim rg_user As DataRow = dt_user.NewRow
                            rg_user.Item("SQL_User") = dt_file.Rows(xx).Item("Username")

                            rg_user.Item("Error") = True
                            rg_user.Item("OK") = False

                            rg_user.Item("Message") = "SQL User '" & dt_file.Rows(xx).Item("Username") & "': nicht in den Einstellungen definiert (" & destination_server & "\" & destination_instance & " Datenbank '" & Destination_Database & "')."
                            dt_user.Rows.Add(rg_user)
                        Else
                            ' The first matching settings row gives the user name and password,
                            ' and an empty password is used when SQL_pwd is null.
                            Dim User As String = dv_user.Item(0).Item("SQL_User")
                            Dim pwd As String = ""
                            If IsDBNull(dv_user.Item(0).Item("SQL_pwd")) = False Then
                                pwd = dv_user.Item(0).Item("SQL_pwd")
                            End If
                            ' A failed repair marks only the user row, unless
                            ' cDestination_User_restore is set, in which case the whole job fails.
                            If Class_h_db_sql_server.users_Orphaned_correct(destination_server, destination_instance, Destination_Database, Destination_SQL_User, Destination_SQL_pwd, User, pwd) = False Then
                                dv_user.Item(0).Item("Error") = True
                                dv_user.Item(0).Item("OK") = False
                                dv_user.Item(0).Item("Message") = "SQL User '" & dt_file.Rows(xx).Item("Username") & "' wiederherstellen: " & Class_h.error_description

                                If cls.cDestination_User_restore Then
                                    dt_copy.Rows(xrow).Item("error") = True
                                    Error_message = "SQL User '" & dt_file.Rows(xx).Item("Username") & "wiederherstellen: " & Class_h.error_description

                                    dt_copy.Rows(xrow).Item("message") = Error_message
                                    cls.status_fehler_show(f, Error_message, True)
                                    dt_copy.AcceptChanges()
                                    Destination_cnn.Close()
                                    Source_cnn.Close()
                                    Exit Sub
                                End If
                            Else
                                ' A successful repair is marked OK, which puts it in the mail's
                                ' "Orphaned Users" section.
                                dv_user.Item(0).Item("OK") = True
                                dv_user.Item(0).Item("Error") = False
                                dv_user.Item(0).Item("Message") = "SQL User '" & dt_file.Rows(xx).Item("Username") & "' wiederhergestellt."

                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' Bericht speichern
        Dim dt_tabellen As DataTable = New DataTable
        Try
            ' Only user tables are kept: TABLE_TYPE must be "TABLE" and the owner must not be
            ' "sys". The whole step is in a Try, so a failure here costs only the statistics, not
            ' the job.
            dt_tabellen = Class_h_db_sql_server.list_tables_with_size(destination_server, destination_instance, Destination_Database, Destination_SQL_User, Destination_SQL_pwd)
            Dim drl_neu As DataRow
            Dim x As Integer
            For x = 0 To dt_tabellen.Rows.Count - 1
                If dt_tabellen.Rows(x).Item("TABLE_TYPE") = "TABLE" Then
                    If dt_tabellen.Rows(x).Item("TABLE_OWNER") <> "sys" Then
                        drl_neu = dt_database_tables.NewRow
                        ' The server value must match the part of Destination_name before "\",
                        ' because create_mail filters on exactly that to show the tables.
                        drl_neu.Item("server") = dt_tabellen.Rows(x).Item("server")
                        drl_neu.Item("Datenbank") = dt_tabellen.Rows(x).Item("Datenbank")
                        drl_neu.Item("Tabelle") = dt_tabellen.Rows(x).Item("TABLE_NAME")
                        drl_neu.Item("Data_size") = dt_tabellen.Rows(x).Item("Data")
                        drl_neu.Item("Index_size") = dt_tabellen.Rows(x).Item("index_size")
                        Try
                            ' If the sum fails, for example on a null size, Size stays empty and
                            ' the row is still added.
                            drl_neu.Item("Size") = dt_tabellen.Rows(x).Item("index_size") + dt_tabellen.Rows(x).Item("Data")
                        Catch ex As Exception

                        End Try

                        dt_database_tables.Rows.Add(drl_neu)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        Try
            ' Log size and recovery model only add to the report, so a failure in either is
            ' ignored.
            dt_copy.Rows(xrow).Item("Log_size") = Class_h_db_sql_server.log_size(destination_server, destination_instance, Destination_Database, Destination_SQL_User, Destination_SQL_pwd)

        Catch ex As Exception

        End Try

        Try
            dt_copy.Rows(xrow).Item("RecoveryModel") = Class_h_db_sql_server.RecoveryModel(destination_server, destination_instance, Destination_Database, Destination_SQL_User, Destination_SQL_pwd)

        Catch ex As Exception

        End Try

        dauer = DateTime.Now.Subtract(dauer_start)
        dt_copy.Rows(xrow).Item("dauer") = CInt(dauer.TotalSeconds)
        ' This is reached only when every step has passed, and it is the only place that sets
        ' error to False.
        dt_copy.Rows(xrow).Item("error") = False
        dt_copy.AcceptChanges()

        Try
            Source_cnn.Close()
        Catch ex As Exception

        End Try

        Try
            Destination_cnn.Close()
        Catch ex As Exception

        End Try
' Target of the early exits after set_from_dt_copy and check; no connection is open at those
' points.
ENDE:
    End Sub

    ''' <summary>
    ''' Writes one event log entry per job with its source, destination and message; the second
    ''' argument is True for failed jobs. A row that cannot be formatted is skipped.
    ''' </summary>
    Sub create_eventlog()

        Dim x As Integer
        Dim drl As DataRow

        For x = 0 To dt_copy.Rows.Count - 1
            Try
                drl = dt_copy.Rows(x)

                If drl.Item("error") = True Then
                    h.write_eventlog("COPY '" & drl.Item("Source_name") & "-" & drl.Item("Source_database") & "' nach '" & drl.Item("Destination_name") & "-" & drl.Item("Destination_database") & "':" & vbCrLf & vbCrLf & drl.Item("message"), True)
                Else
                    h.write_eventlog("COPY '" & drl.Item("Source_name") & "-" & drl.Item("Source_database") & "' nach '" & drl.Item("Destination_name") & "-" & drl.Item("Destination_database") & "':" & vbCrLf & vbCrLf & drl.Item("message"), False)
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Builds an HTML report of all jobs, their table sizes and the orphaned users, then sends it
    ''' with the subject "SQL Copy: OK" or "SQL Copy: FEHLER". It returns the result of send_mail,
    ''' and on an exception it shows the error, logs it and returns False.
    ''' </summary>
    Function create_mail() As Boolean
        Dim x As Integer
        Dim drl As DataRow
        Dim dv As DataView = New DataView
        Dim create_mail_error As Boolean
        Dim cls As Class_sql_copy = New Class_sql_copy

        Try
            Dim mail_body As String
            Dim mail_body_oldserver As String = ""
            Dim mail_body_database As String = ""
            Dim productname As String = ""
            Dim Computername As String
            Dim version As String
            Dim error1 As String
            Dim error1_f As String
            ' Struktur

            mail_body = "<html><head><title>SQL Copy</title>" &
                 "<style type='text/css'>" &
                 "h1 { font-family:Verdana; font-size:10pt; font-weight:bold; color:navy; } " &
                 "h2 { font-family:Verdana; font-size:10pt; font-weight:bold; color:red; } " &
                 "h3 { font-family:Verdana; font-size:7pt; font-weight:bold; color:navy; } " &
                 "h4 { font-family:Verdana; font-size:7pt; font-weight:bold; color:red; } " &
                 "h5 { font-family:Verdana; font-size:7pt; font-weight:normal; color:navy; } " &
                 "span.OK { font-family:Verdana; font-size:7pt; font-weight:normal; color:navy; } " &
                 "span.error { font-family:Verdana; font-size:7pt; font-weight:normal; color:red; } " &
                 "span.OK_f { font-family:Verdana; font-size:7pt; font-weight:bold; color:navy; } " &
                 "span.error_f { font-family:Verdana; font-size:7pt; font-weight:bold; color:red; } " &
                 "span.gray { font-family:Verdana; font-size:7pt; font-weight:normal; color:gray; } " &
                 "</style></head>" &
                 "<body style=""font-family:Verdana; font-size:8pt; font-weight:normal; color:black; &"">"

            For x = 0 To dt_copy.Rows.Count - 1
                drl = dt_copy.Rows(x)

                ' A server heading is written only when Source_name changes, compared in lower
                ' case, so grouping depends on the row order: rows for A, B, A produce three
                ' headings.
                If LCase(drl.Item("Source_name")) <> mail_body_oldserver Then
                    mail_body_oldserver = LCase(drl.Item("Source_name"))
                    Computername = mail_body_oldserver
                    ' "localhost" is replaced by the real computer name so the report shows which
                    ' machine was meant.
                    If LCase(Computername) = "localhost" Then
                        Computername = Class_h_environment.computer()
                    End If

                    mail_body = mail_body & "<h1>" & Computername
                    If IsDBNull(drl.Item("Source_version")) = False Then
                        version = drl.Item("Source_version")
                        productname = ""
                        If IsDBNull(drl.Item("Source_productname")) = False Then
                            productname = drl.Item("Source_productname")
                        End If
                        mail_body = mail_body & Class_h_db_sql_server.server_version_text(version, productname)
                    End If
                    If IsDBNull(drl.Item("Source_port")) = False Then
                        ' The port appears only when it differs from 1433, the default SQL Server
                        ' port.
                        If drl.Item("Source_Port") <> 1433 Then
                            mail_body = mail_body & " Port: " & drl.Item("Source_Port")
                        End If
                    End If
                    mail_body = mail_body & "</h1>"
                End If


                ' Once any job has failed, create_mail_error stays True, which sets the FEHLER
                ' subject and is passed to send_mail.
                If drl.Item("error") = True Then
                    error1 = "<span class =""error"">"
                    error1_f = "<span class =""error_f"">"
                    create_mail_error = True
                Else
                    error1 = "<span class =""OK"">"
                    error1_f = "<span class =""OK_f"">"
                End If

                ' Quell-Datenbank und Dauer
                mail_body = mail_body & error1_f

                mail_body = mail_body & drl.Item("Source_database")
                If IsDBNull(drl.Item("size")) = False Then
                    mail_body = mail_body & " (" & drl.Item("size") & ")"
                End If

                mail_body = mail_body & " -> " & drl.Item("Destination_Database") & "</span><br>"

                ' Ziel-Server
                '-------------------------------------------
                mail_body = mail_body & error1

                mail_body_database = drl.Item("Destination_name")
                If LCase(mail_body_database) = "localhost" Then
                    mail_body_database = Class_h_environment.computer()
                End If
                mail_body = mail_body & "Ziel: " & mail_body_database
                If IsDBNull(drl.Item("Destination_version")) = False Then
                    version = drl.Item("Destination_version")
                    productname = ""
                    If IsDBNull(drl.Item("Destination_productname")) = False Then
                        productname = drl.Item("Destination_productname")
                    End If
                    mail_body = mail_body & Class_h_db_sql_server.server_version_text(version, productname)
                    'Version 11.0.7001.0x564 (SQL Server 2012n)
                    'Version 13.0.5026.0x0 (SQL Server 2016)
                End If
                If IsDBNull(drl.Item("Destination_instance")) = False Then
                    mail_body = mail_body & "\" & drl.Item("Destination_instance")
                End If
                mail_body = mail_body & "</span><br>"

                ' Fehler anzeigen
                If drl.Item("error") = True Then

                    mail_body = mail_body & error1
                    mail_body = mail_body & "Fehler: " & drl.Item("Message")
                    mail_body = mail_body & "</span><br>"
                Else
                    ' Successful jobs show the total duration, and failed jobs show their message
                    ' instead.
                    If IsDBNull(drl.Item("dauer")) = False Then
                        mail_body = mail_body & error1
                        Try
                            ' sekunden_text turns the stored seconds into readable text, and a
                            ' conversion failure only leaves the text out.
                            Dim dauert As String = h_datum.sekunden_text(drl.Item("dauer"))
                            mail_body = mail_body & "Dauer: " & dauert
                        Catch ex As Exception

                        End Try

                        mail_body = mail_body & "</span><br>"
                    End If
                End If

                ' Backupdauer
                '-----------------------------
                If IsDBNull(drl.Item("backup_dauer")) = False Then
                    mail_body = mail_body & error1
                    Try
                        Dim backupd As String = h_datum.sekunden_text(drl.Item("backup_dauer"))
                        mail_body = mail_body & "Dauer Backup: " & backupd & ", "
                    Catch ex As Exception

                    End Try

                    mail_body = mail_body & "</span><br>"
                End If

                ' Datei-Copy
                '-----------------------------
                If IsDBNull(drl.Item("file_copy_dauer")) = False Then
                    mail_body = mail_body & error1
                    Try
                        Dim file_copy As String = h_datum.sekunden_text(drl.Item("file_copy_dauer"))

                        mail_body = mail_body & "Dauer Datei kopieren: " & file_copy & ", "
                    Catch ex As Exception

                    End Try

                    mail_body = mail_body & "</span><br>"
                End If

                ' Restore-Dauer
                '-----------------------------
                If IsDBNull(drl.Item("restore_dauer")) = False Then
                    mail_body = mail_body & error1
                    Try
                        Dim backupd As String = h_datum.sekunden_text(drl.Item("restore_dauer"))
                        mail_body = mail_body & "Dauer Restore: " & backupd & ", "
                    Catch ex As Exception

                    End Try

                    mail_body = mail_body & "</span><br>"
                End If

                ' Datanbankstruktur ausgeben
                '--------------------------------------
                Try
                    Dim dv_tabellen As DataView
                    dv_tabellen = New DataView
                    dv_tabellen.Table = dt_database_tables
                    ' Selects the size rows of this job's destination, with the server taken
                    ' before "\" in Destination_name, sorted by size from largest down.
                    dv_tabellen.RowFilter = "Server = '" & Split(drl.Item("Destination_name"), "\")(0) & "' AND Datenbank = '" & drl.Item("Destination_database") & "'"
                    dv_tabellen.Sort = "size DESC"
                    If dv_tabellen.Count > 0 Then
                        mail_body = mail_body & "<br>"
                        ' At most the 10 largest tables are listed; a database with 4 tables lists
                        ' all 4.
                        Dim tabmax As Int32 = 10
                        If dv_tabellen.Count < 10 Then
                            tabmax = dv_tabellen.Count
                        End If
                        mail_body = mail_body & "<span class =""gray"">"
                        mail_body = mail_body & "Tabellen:"
                        mail_body = mail_body & "</span><br>"
                        Dim xt As Integer
                        For xt = 0 To tabmax - 1
                            mail_body = mail_body & "<span class =""gray"">"
                            mail_body = mail_body & dv_tabellen.Item(xt).Item("Tabelle").ToString & " "
                            ' Sizes above 2000 are divided by 1024 and shown with one decimal and
                            ' a suffix "MB", so 5120 shows as 5.0 in the current culture's format;
                            ' smaller values are printed as they are with "kB".
                            If dv_tabellen.Item(xt).Item("Size") > 2000 Then
                                mail_body = mail_body & " " & Format(dv_tabellen.Item(xt).Item("size") / 1024, "#,##0.0") & "MB"
                                mail_body = mail_body & " (Data " & Format(dv_tabellen.Item(xt).Item("Data_size") / 1024, "#,##0.0") & "MB / Index " & Format(dv_tabellen.Item(xt).Item("Index_size") / 1024, "#,##0.0") & "MB)"

                            Else
                                mail_body = mail_body & " " & dv_tabellen.Item(xt).Item("size") & "kB"
                                mail_body = mail_body & " (Data " & dv_tabellen.Item(xt).Item("Data_size") & "kB / Index " & dv_tabellen.Item(xt).Item("Index_size") & "kB)"
                            End If
                            mail_body = mail_body & "</span><br>"
                        Next
                    End If
                Catch ex As Exception

                End Try

                mail_body = mail_body & "<br>"

            Next

            ' Users
            '--------------------------
            Try

                dv.Table = dt_user
                ' Only users with Error or OK set to True are listed; copy_01 sets one of these
                ' for each orphaned user it handled.
                dv.RowFilter = "Error=true or OK=true"

            Catch ex As Exception

            End Try

            If dv.Count > 0 Then
                mail_body = mail_body & "<br>"
                mail_body = mail_body & "<br>"
                error1_f = "<span class =""OK_f"">"
                mail_body = mail_body & error1_f
                mail_body = mail_body & "Orphaned Users"
                mail_body = mail_body & "</span><br>"
                For x = 0 To dv.Count - 1

                    If dv(x).Item("OK") = True Then
                        mail_body = mail_body & "<span class =""OK"">"
                        mail_body = mail_body & dv(x).Item("message")
                        mail_body = mail_body & "</span><br>"
                    End If
                    If dv(x).Item("Error") = True Then
                        mail_body = mail_body & "<span class =""error"">"
                        mail_body = mail_body & dv(x).Item("message")
                        mail_body = mail_body & "</span><br>"
                    End If
                Next
            End If

            mail_body = mail_body & "<br>"

            mail_body = mail_body & "<br>"

            ' The WScript.Network COM object supplies the name of the computer running the copy
            ' for the footer, together with the program's current directory.
            Dim Net As Object = CreateObject("WScript.Network")
            mail_body = mail_body & "<h5>" & "Version " & vversion & ", gestartet von " & Net.Computername & " - " & h.h_current_dir() & " </h5><br>"
            mail_body = mail_body & "</body></html>"

            Dim error_message As String
            If create_mail_error Then
                error_message = "SQL Copy: FEHLER"
            Else
                error_message = "SQL Copy: OK"
            End If

            ' The subject and the error flag come from create_mail_error, and send_mail's result
            ' becomes the return value.
            create_mail = h.send_mail("", "", "", "", error_message, True, mail_body, create_mail_error)
        Catch ex As Exception
            ' On any exception the function result was never assigned, so create_mail returns
            ' False.
            cls.status_fehler_show(f, Err.Description, True)
            h.write_eventlog("Fehler beim Erstellen des Mails: " & Err.Description, True)
        End Try

    End Function

End Module
