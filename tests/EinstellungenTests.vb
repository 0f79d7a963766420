Imports netDumbster.smtp

Public Class EinstellungenTests

    ''' <summary>
    ''' Returns the shared settings form already switched to TabPage2, where the mail fields checked
    ''' below are found.
    ''' </summary>
    Private Function Einstellungen_oeffnen(ByVal xmdb As String) As einstellungen
        Einstellungen_laden(xmdb)
        Dim c As New Class_einstellungen
        c.einstellungen_öffnen()
        allgemein.f_einstellungen.TabControl1.SelectedTab = allgemein.f_einstellungen.TabPage2
        Return allgemein.f_einstellungen
    End Function

    <Fact>
    Public Sub Settings_window_shows_the_stored_values_and_saves_changes()
        Dim mdb As String = Einstellungen_mdb(Ordner())
        ' Values are written straight into the settings file before the form opens, so the test
        ' checks what the form shows.
        Mdb_sql(mdb, "UPDATE einstellungen SET SMTP_Server = 'mail.test.local', SMTP_from = 'a@test.local'")
        UI(Sub()
               Dim e As einstellungen = Einstellungen_oeffnen(mdb)
               Assert.Equal("mail.test.local", e.SMTP_Server.Text)
               ' The port shows 25 although this test never set it.
               Assert.Equal("25", e.SMTP_Server_Port.Text)
               e.SMTP_to.Text = "b@test.local"
               e.Batchmodus.Checked = True
               e.Connection_Timeout.Value = 600
               e.save_btn.PerformClick()
               Assert.Equal("Einstellungen wurden gespeichert.", e.status.Text)
               e.Close()
           End Sub)
        ' These checks read the file directly after the form is closed; the timeout comes back as
        ' a Long.
        Assert.Equal("b@test.local", Mdb_wert(mdb, "SELECT SMTP_to FROM einstellungen"))
        Assert.True(Mdb_wert(mdb, "SELECT Batchmodus FROM einstellungen"))
        Assert.Equal(600L, Mdb_wert(mdb, "SELECT Connection_Timeout FROM einstellungen"))
    End Sub

    <Fact>
    Public Sub Saving_with_mail_on_refuses_missing_or_invalid_SMTP_fields()
        Dim mdb As String = Einstellungen_mdb(Ordner())
        UI(Sub()
               Dim e As einstellungen = Einstellungen_oeffnen(mdb)
               ' With mail on, saving checks server, port, sender and recipient in that order, and
               ' each fix brings up the next message.
               e.send_mail.Checked = True
               e.save_btn.PerformClick()
               Assert.Equal("Es wurde kein SMTP-Server eingegeben.", e.status.Text)
               e.SMTP_Server.Text = "mail.test.local"
               ' 99999999999 exceeds any port number and even Int32, and it is refused.
               e.SMTP_Server_Port.Text = "99999999999"
               e.save_btn.PerformClick()
               Assert.Equal("Das Port ist ungültig.", e.status.Text)
               e.SMTP_Server_Port.Text = "25"
               e.save_btn.PerformClick()
               Assert.Equal("Es wurde kein Absender (SMTP from) eingegeben.", e.status.Text)
               e.SMTP_from.Text = "a@test.local"
               e.save_btn.PerformClick()
               Assert.Equal("Es wurde kein Empfänger (SMTP to) eingegeben.", e.status.Text)
               e.Close()
           End Sub)
        ' No save got through, so send_mail is still off in the file.
        Assert.False(Mdb_wert(mdb, "SELECT send_mail FROM einstellungen"))
    End Sub

    <Fact>
    Public Sub Test_mail_button_delivers_a_mail_to_the_SMTP_server()
        Dim mdb As String = Einstellungen_mdb(Ordner())
        ' The SMTP server listens on a random free port and is disposed at the end of the Using
        ' block.
        Using smtp As SimpleSmtpServer = SimpleSmtpServer.Start(Configuration.Configure().WithRandomPort().Port)
            UI(Sub()
                   Dim e As einstellungen = Einstellungen_oeffnen(mdb)
                   e.SMTP_Server.Text = "127.0.0.1"
                   e.SMTP_Server_Port.Text = CStr(smtp.Configuration.Port)
                   e.SMTP_from.Text = "sqlcopy@test.local"
                   e.SMTP_to.Text = "admin@test.local"
                   e.Mail_test_btn.PerformClick()
                   Assert.Equal("Testmail wurde versendet.", e.status.Text)
                   ' an internal sender may mail the notification address alone
                   e.SMTP_from.Text = "status@firm.example"
                   e.SMTP_to.Text = "notify@mail.example; admin@test.local"
                   e.Mail_test_btn.PerformClick()
                   ' The second attempt is refused, so the server keeps only the first test mail.
                   Assert.Equal("Ungültiger Empfänger", e.status.Text)
                   e.Close()
               End Sub)
            Assert.Equal(1, smtp.ReceivedEmailCount)
            Assert.Equal("SQL Copy: Test", smtp.ReceivedEmail(0).Subject)
        End Using
    End Sub

    <Fact>
    Public Sub Copy_entries_are_checked_saved_edited_copied_and_deleted()
        Dim mdb As String = Einstellungen_mdb(Ordner())
        UI(Sub()
               Dim e As einstellungen = Einstellungen_oeffnen(mdb)
               e.TabControl1.SelectedTab = e.TabPage1
               Dim c As New Class_einstellungen
               c.copy_bearbeiten(0, 0)
               Dim k As Einstellungen_copy = allgemein.f_einstellungen_copy
               k.source_Server.Text = "quelle"
               ' Saving with only the server filled in stops at the first missing field, the
               ' source database.
               k.save_btn.PerformClick()
               Assert.Equal("Es wurde keine Datenbank (Quelle) definiert.", k.status.Text)
               k.source_Database.Text = "verkauf"
               k.destination_database.Text = "verkauf_test"
               k.save_btn.PerformClick()
               Assert.Equal(1, e.copy_datagridview.Rows.Count)
               ' The new row's ID from the grid is the key used to reopen the entry for editing.
               Dim id As Long = e.copy_datagridview.Item("ID", 0).Value

               ' Arguments id, 1 load the stored entry, so the saved destination database appears
               ' in the form.
               c.copy_bearbeiten(id, 1)
               Assert.Equal("verkauf_test", allgemein.f_einstellungen_copy.destination_database.Text)
               allgemein.f_einstellungen_copy.destination_database.Text = "verkauf_neu"
               allgemein.f_einstellungen_copy.save_btn.PerformClick()

               e.copy_datagridview.Rows(0).Selected = True
               ' Copying the selected row opens the form with an empty ID, so its save inserts a
               ' second row instead of changing the first.
               e.copy_btn.PerformClick()
               Assert.Equal("", allgemein.f_einstellungen_copy.ID.Text)
               allgemein.f_einstellungen_copy.destination_database.Text = "verkauf_2"
               allgemein.f_einstellungen_copy.save_btn.PerformClick()
               Assert.Equal(2, e.copy_datagridview.Rows.Count)

               c.copy_bearbeiten(id, 1)
               Antworten("Yes")
               ' The delete button of the reopened original removes it after the confirmation
               ' answered Yes.
               allgemein.f_einstellungen_copy.delete_btn.PerformClick()
               Assert.Equal(1, e.copy_datagridview.Rows.Count)
               e.Close()
           End Sub)
        ' group_concat over all rows that remain returns only verkauf_2, so the edited and deleted
        ' entry is gone from the file.
        Assert.Equal("verkauf_2", Mdb_wert(mdb, "SELECT group_concat(destination_Database) FROM copy"))
    End Sub

    <Fact>
    Public Sub SQL_users_refuse_sa_and_duplicates_and_are_saved_and_deleted()
        Dim mdb As String = Einstellungen_mdb(Ordner())
        UI(Sub()
               Dim e As einstellungen = Einstellungen_oeffnen(mdb)
               e.TabControl1.SelectedTab = e.TabPage3
               Dim c As New Class_einstellungen
               c.user_bearbeiten(0, 0)
               Dim u As Einstellungen_User = allgemein.f_einstellungen_user
               u.Server.Text = "ziel"
               u.SQL_User.Text = "sa"
               u.SQL_pwd.Text = "geheim"
               ' The user name sa is refused before anything is stored.
               u.save_btn.PerformClick()
               Assert.Equal("Der SQL Benutzername ist ungültig.", u.status.Text)
               u.SQL_User.Text = "app"
               u.save_btn.PerformClick()
               Assert.Equal(1, e.user_datagridview.Rows.Count)

               c.user_bearbeiten(0, 0)
               ' The server differs only in case from the stored ziel, and the save is refused as
               ' a duplicate.
               allgemein.f_einstellungen_user.Server.Text = "ZIEL"
               allgemein.f_einstellungen_user.SQL_User.Text = "app"
               allgemein.f_einstellungen_user.SQL_pwd.Text = "anders"
               allgemein.f_einstellungen_user.save_btn.PerformClick()
               Assert.Equal("Es gibt bereits einen Eintrag mit dem Benutzernamen 'ZIEL'.", allgemein.f_einstellungen_user.status.Text)
               allgemein.f_einstellungen_user.Close()

               ' The value in column 1 of the first grid row is passed as the key, and the form
               ' shows the stored password.
               c.user_bearbeiten(e.user_datagridview.Item(1, 0).Value, 1)
               Assert.Equal("geheim", allgemein.f_einstellungen_user.SQL_pwd.Text)
               Antworten("Yes")
               allgemein.f_einstellungen_user.delete_btn.PerformClick()
               Assert.Equal(0, e.user_datagridview.Rows.Count)
               e.Close()
           End Sub)
        Assert.Equal(0L, Mdb_wert(mdb, "SELECT count(*) FROM SQL_User"))
    End Sub

    <Fact>
    Public Sub Update_brings_a_version_1_settings_file_to_version_2()
        Dim mdb As String = Einstellungen_mdb(Ordner())
        ' Dropping the column and setting version 1 gives the file the shape that the update
        ' expects to find.
        Mdb_sql(mdb, "ALTER TABLE copy DROP COLUMN file_copy_delete_after_backup; UPDATE einstellungen SET version = 1")
        UI(Sub()
               Einstellungen_laden(mdb)
               ' The update gets the stored version number, and the settings database is closed
               ' before the test reads the file directly.
               Update.update_tables(allgemein.dt_einstellungen.Rows(0).Item("version"))
               h_db.h_db_close()
           End Sub)
        Assert.Equal(2L, Mdb_wert(mdb, "SELECT version FROM einstellungen"))
        Assert.Equal(1L, Mdb_wert(mdb, "SELECT count(*) FROM pragma_table_info('copy') WHERE name = 'file_copy_delete_after_backup'"))
    End Sub

End Class
