''' <summary>
''' Tests the dialogs that pick or create a database from a copy entry. Eintrag_oeffnen loads a
''' settings file, opens the settings window and an empty entry, and fills in the source and another
''' destination server. Each button opens its dialog through a field on allgemein, so the test reads
''' that field again after every click that opens one. A dialog writes its choice back into the
''' entry form when its confirm button is clicked. Assertions on the created database files run
''' after the UI callback.
''' </summary>
Public Class DatenbankTests

    Private Function Eintrag_oeffnen(ByVal xordner As String) As Einstellungen_copy
        Einstellungen_laden(Einstellungen_mdb(xordner))
        Dim c As New Class_einstellungen
        c.einstellungen_öffnen()
        ' Arguments 0, 0 open the entry form for a new entry; the settings tests use id, 1 to open
        ' a stored one.
        c.copy_bearbeiten(0, 0)
        Dim k As Einstellungen_copy = allgemein.f_einstellungen_copy
        k.source_Server.Text = "quelle"
        k.source_Database.Text = "verkauf"
        ' The destination server box counts only while the other-server option is checked.
        k.destination_server_anderer_rb.Checked = True
        k.destination_server.Text = "ziel"
        Return k
    End Function

    <Fact>
    Public Sub Picker_lists_the_servers_databases_and_fills_source_and_destination()
        Dim o As String = Ordner()
        Server_anlegen(o, "quelle/inst", "ziel")
        Sql("quelle\inst", "master", "CREATE DATABASE [lager]")
        Sql("ziel", "master", "CREATE DATABASE [archiv]")
        UI(Sub()
               ' source on a named instance, destination on the default instance of another server
               Dim k As Einstellungen_copy = Eintrag_oeffnen(o)
               ' The instance is set in its own box, so the picker lists the databases of
               ' quelle\inst, not of the default instance.
               k.source_Instance.Text = "inst"
               k.Database_Determine.PerformClick()
               Dim p As Einstellungen_copy_db = allgemein.f_einstellungen_copy_db
               ' The data source is read as a DataTable and its Database_name column projected,
               ' expecting exactly lager and master in that order.
               Assert.Equal({"lager", "master"}, CType(p.Database_cbo.DataSource, DataTable).AsEnumerable().Select(Function(z) CStr(z("Database_name"))).ToArray())
               p.Database_cbo.SelectedValue = "lager"
               p.Button1.PerformClick()
               Assert.Equal("lager", k.source_Database.Text)

               ' The destination picker is a new dialog, told apart by its title and reached again
               ' through allgemein.
               k.Destination_Database_determine.PerformClick()
               Assert.Equal("Datenbank wählen (Ziel)", allgemein.f_einstellungen_copy_db.Text)
               allgemein.f_einstellungen_copy_db.Database_cbo.SelectedValue = "archiv"
               allgemein.f_einstellungen_copy_db.Button1.PerformClick()
               Assert.Equal("archiv", k.destination_database.Text)
               k.Close()
           End Sub)
    End Sub

    <Fact>
    Public Sub New_database_is_created_with_and_without_folder_and_an_existing_name_is_refused()
        Dim o As String = Ordner()
        Server_anlegen(o, "quelle", "ziel")
        Sql("ziel", "master", "CREATE DATABASE [archiv]")
        UI(Sub()
               Dim k As Einstellungen_copy = Eintrag_oeffnen(o)
               k.Destination_Database_new.PerformClick()
               Dim n As Einstellungen_copy_db_new = allgemein.f_einstellungen_copy_db_new
               ' The proposed name is the source name plus _Sicherung: verkauf gives
               ' verkauf_Sicherung.
               Assert.Equal("verkauf_Sicherung", n.destination_database.Text)
               n.destination_database.Text = "archiv"
               n.new_btn.PerformClick()
               ' An existing name only sets the status text, and the dialog stays open, so the
               ' same dialog is used again.
               Assert.Equal("Die Datenbank 'archiv' ist am Server 'ziel' bereits vorhanden.", n.status.Text)
               Antworten("Yes", "OK")
               n.destination_database.Text = "neu1"
               n.new_btn.PerformClick()
               Assert.Equal("neu1", k.destination_database.Text)

               k.Destination_Database_new.PerformClick()
               n = allgemein.f_einstellungen_copy_db_new
               ' With options on, the files go to the given folder as <name>.mdf and
               ' <name>_log.ldf, for example neu2.mdf and neu2_log.ldf.
               n.optionen_chb.Checked = True
               n.destination_db_verzeichnis.Text = Path.Combine(o, "dateien")
               n.destination_database.Text = "neu2"
               Antworten("Yes", "OK")
               n.new_btn.PerformClick()
               Assert.Equal("neu2", k.destination_database.Text)
               k.Close()
           End Sub)
        ' A freshly created database must hold no users.
        Assert.Equal(0L, Sql("ziel", "neu1", "SELECT count(*) FROM sysusers"))
        Assert.True(File.Exists(Path.Combine(o, "dateien", "neu2.mdf")))
        Assert.True(File.Exists(Path.Combine(o, "dateien", "neu2_log.ldf")))
    End Sub

End Class
