''' <summary>
''' Runs whole copy jobs and checks their outcome in the shared allgemein state (dt_copy, dt_user,
''' the main form f), on the destination server and in the event log. Lauf loads a settings file,
''' lets Class_sql_copy build the result table, starts the copy and hands back allgemein.dt_copy.
''' Zeile then picks one result row by source database name. Each test builds its own folder and
''' settings file first. It reads the allgemein results inside the UI callback, and checks files and
''' servers after it.
''' </summary>
Public Class CopyRunTests

    ''' <summary>
    ''' The order is fixed: settings first, then dt_copy_create, which must return True, and only
    ''' then start_copy, which fills the table returned here.
    ''' </summary>
    Private Function Lauf(ByVal xmdb As String) As DataTable
        Einstellungen_laden(xmdb)
        Dim cls As New Class_sql_copy
        Assert.True(cls.dt_copy_create())
        allgemein.start_copy()
        Return allgemein.dt_copy
    End Function

    Private Function Zeile(ByVal dt As DataTable, ByVal xdb As String) As DataRow
        ' The name is pasted into the filter text, and index 0 takes the first match; if no row
        ' matches, the indexer throws instead of failing an assertion.
        Return dt.Select("source_Database = '" & xdb & "'")(0)
    End Function

    <Fact>
    Public Sub Copy_to_another_server_restores_data_repairs_users_and_writes_eventlog()
        Dim o As String = Ordner()
        Dim mdb As String = Einstellungen_mdb(o)
        Server_mit_Daten(o, mdb)
        ' Mono's MONO_EVENTLOG_TYPE has the form local:<path>, so cutting the six characters of
        ' "local:" leaves the folder of the event store.
        Dim evl As String = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE").Substring(6)
        ' The count is taken before the run, so the last assertion can demand exactly one new
        ' entry from this copy.
        Dim vorher As Integer = Eventlog_eintraege(evl).Length

        UI(Sub()
               Dim z As DataRow = Zeile(Lauf(mdb), "verkauf")
               ' The row's message becomes the failure text; DBNull is mapped to "" first because
               ' CStr throws on DBNull.
               Assert.False(z("error"), CStr(If(IsDBNull(z("message")), "", z("message"))))
               ' Or evaluates all four checks, and the assertion fails if any one of the durations
               ' was left unset.
               Assert.False(IsDBNull(z("backup_dauer")) Or IsDBNull(z("file_copy_dauer")) Or IsDBNull(z("restore_dauer")) Or IsDBNull(z("dauer")))
               Assert.Equal("FULL", z("RecoveryModel"))
               Assert.True(z("Log_size") >= 0)
               Assert.EndsWith("MB", z("size"))
               ' users: app repaired with the password of SQL_User, gast is not in the settings
               Assert.True(allgemein.dt_user.Select("SQL_User = 'app'")(0)("OK"))
               Assert.Contains("nicht in den Einstellungen definiert", allgemein.dt_user.Select("SQL_User = 'gast'")(0)("Message"))
           End Sub)

        ' The destination must now hold the restored data: two rows in kunden and no table named
        ' alt.
        Assert.Equal(2L, Sql("ziel", "verkauf_kopie", "SELECT count(*) FROM kunden"))
        Assert.Equal(0L, Sql("ziel", "verkauf_kopie", "SELECT count(*) FROM sqlite_master WHERE name = 'alt'"))
        ' The run must delete verkauf_copy.bak from both backup folders.
        Assert.False(File.Exists(Path.Combine(o, "sicherung", "verkauf_copy.bak")))
        Assert.False(File.Exists(Path.Combine(o, "ziel_sicherung", "verkauf_copy.bak")))
        ' Opening a connection to the copy as app with password geheim is the proof that the user
        ' repair worked.
        Verbinden("ziel", "verkauf_kopie", "app", "geheim").Close()
        Assert.Equal(vorher + 1, Eventlog_eintraege(evl).Length)
    End Sub

    <Fact>
    Public Sub Each_failing_entry_keeps_its_message_and_the_next_entry_still_runs()
        Dim o As String = Ordner()
        Dim mdb As String = Einstellungen_mdb(o)
        Server_mit_Daten(o, mdb)
        ' Entries 2 to 7 each break one different stage: unknown source server, missing source
        ' database, wrong login, unreachable backup folder, missing restore file and missing
        ' destination database.
        Copy_eintrag(mdb, 2, "fehlt", "a_server_fehlt", "ziel", "verkauf_kopie", o)
        Copy_eintrag(mdb, 3, "quelle", "b_gibt_es_nicht", "ziel", "verkauf_kopie", o)
        Copy_eintrag(mdb, 4, "quelle", "verkauf", "ziel", "c_ziel_fehlt", o)
        ' Entry 4 switches to SQL authentication with a wrong password, so its failure comes from
        ' the login and not from a missing database.
        Mdb_sql(mdb, "UPDATE copy SET source_Database = 'c_login', source_WindowsAuthentication = 0, source_SQL_User = 'app', source_SQL_pwd = 'falsch' WHERE ID = 4")
        Copy_eintrag(mdb, 5, "quelle", "verkauf", "ziel", "verkauf_kopie", o)
        Mdb_sql(mdb, "UPDATE copy SET source_Database = 'd_backup', source_Backup_Folder = '" & Path.Combine(o, "fehlt") & "' WHERE ID = 5")
        ' d_backup and e_restore exist on the source so that their entries get past connecting and
        ' fail in backup or restore.
        Sql("quelle", "master", "CREATE DATABASE [d_backup]")
        Copy_eintrag(mdb, 6, "quelle", "verkauf", "ziel", "verkauf_kopie", o)
        Mdb_sql(mdb, "UPDATE copy SET source_Database = 'e_restore', file_copy = 0, destination_Restore_Filename = '" & Path.Combine(o, "fehlt.bak") & "' WHERE ID = 6")
        Sql("quelle", "master", "CREATE DATABASE [e_restore]")
        Copy_eintrag(mdb, 7, "quelle", "f_ziel_fehlt", "ziel", "fehlt", o)
        Sql("quelle", "master", "CREATE DATABASE [f_ziel_fehlt]")

        UI(Sub()
               Dim dt As DataTable = Lauf(mdb)
               Assert.Contains("Verbindung zu SQL-Server (Quelle) fehlgeschlagen (" & "[DBNETLIB]", Zeile(dt, "a_server_fehlt")("message"))
               Assert.Contains("Cannot open database ""b_gibt_es_nicht""", Zeile(dt, "b_gibt_es_nicht")("message"))
               Assert.Contains("Login failed for user 'app'", Zeile(dt, "c_login")("message"))
               Assert.StartsWith("Backup fehlgeschlagen: Cannot open backup device", Zeile(dt, "d_backup")("message"))
               Assert.StartsWith("Restore fehlgeschlagen: Cannot open backup device", Zeile(dt, "e_restore")("message"))
               Assert.StartsWith("Ermitteln der Datenbankdateien (Ziel): The database 'fehlt' does not exist", Zeile(dt, "f_ziel_fehlt")("message"))
               For Each db As String In {"a_server_fehlt", "b_gibt_es_nicht", "c_login", "d_backup", "e_restore", "f_ziel_fehlt"}
                   Assert.True(Zeile(dt, db)("error"))
               Next
               ' Entry 1 must still succeed although other entries fail around it.
               Assert.False(Zeile(dt, "verkauf")("error"))
               ' The status bar shows the message of f_ziel_fehlt, the failing entry with the
               ' highest ID.
               Assert.Equal(Zeile(dt, "f_ziel_fehlt")("message"), allgemein.f.Status_fehler.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub Main_window_asks_arms_the_run_and_cancels_it_before_it_starts()
        Dim o As String = Ordner()
        Dim mdb As String = Einstellungen_mdb(o)
        Server_mit_Daten(o, mdb)
        UI(Sub()
               Einstellungen_laden(mdb)
               ' With batch mode off, the button only arms the timer instead of copying at once.
               allgemein.vbatchmodus = False
               allgemein.f.Show()
               Antworten("Yes", "Ja")
               allgemein.f.Button1.PerformClick()
               Assert.True(allgemein.f.Timer_Run.Enabled)
               Assert.Equal("Abbrechen", allgemein.f.Button1.Text)
               Assert.False(allgemein.f.einstellungen_btn.Enabled)
               ' A second click on the same button before the timer fires disarms it and restores
               ' the caption and the settings button.
               allgemein.f.Button1.PerformClick()
               Assert.False(allgemein.f.Timer_Run.Enabled)
               Assert.Equal("SQL Copy", allgemein.f.Button1.Text)
               Assert.Equal("Copy wurde abgebrochen", allgemein.f.status.Text)
           End Sub)
    End Sub

End Class
