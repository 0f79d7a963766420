Imports netDumbster.smtp

''' <summary>The program started as its own process, as the README starts it.</summary>
Public Class ProgrammTests

    <Fact>
    Public Sub Without_settings_file_or_active_entry_in_batch_mode_the_program_ends_by_itself()
        Dim o As String = Ordner()
        Dim p As Process = Programm_starten(o, Path.Combine(o, "evl"))
        ' WaitForExit returns True only if the process ends within 60 seconds, so a program that
        ' waits for input fails the test.
        Assert.True(p.WaitForExit(60000))
        ' The missing file is reported in the event log with its full path under the test folder.
        Assert.Contains(Eventlog_eintraege(Path.Combine(o, "evl")), Function(e) e.Contains("Die Datei '" & o & "/sql_copy.mdb' wurde nicht gefunden."))

        ' a settings file that cannot be opened
        File.WriteAllText(Path.Combine(o, "sql_copy.mdb"), New String("x"c, 2048))
        ' 2048 x characters give a file that cannot be opened as settings, and the program must
        ' still end by itself.
        p = Programm_starten(o, Path.Combine(o, "evl"))
        Assert.True(p.WaitForExit(60000))
        File.Delete(Path.Combine(o, "sql_copy.mdb"))

        ' Batch mode with no active entry must also end without anyone acting.
        Mdb_sql(Einstellungen_mdb(o), "UPDATE einstellungen SET Batchmodus = 1")
        p = Programm_starten(o, Path.Combine(o, "evl"))
        Assert.True(p.WaitForExit(60000))
    End Sub

    ''' <summary>
    ''' With xfehler, two failing entries are added: an unknown source server and a copy to another
    ''' server without a restore file name.
    ''' </summary>
    Private Function Batch_lauf(ByVal xfehler As Boolean) As SmtpMessage
        Dim o As String = Ordner()
        Dim mdb As String = Einstellungen_mdb(o)
        Server_mit_Daten(o, mdb)
        If xfehler Then
            Copy_eintrag(mdb, 2, "fehlt", "lager", "ziel", "verkauf_kopie", o)
            Copy_eintrag(mdb, 3, "quelle", "archiv", "ziel", "archiv_kopie", o)
            Mdb_sql(mdb, "UPDATE copy SET destination_Restore_Filename = NULL WHERE ID = 3")
        End If
        Using smtp As SimpleSmtpServer = SimpleSmtpServer.Start(Configuration.Configure().WithRandomPort().Port)
            ' Mail settings point at the local SMTP server's random port, and the error case adds
            ' a second recipient after a semicolon.
            Mdb_sql(mdb, "UPDATE einstellungen SET Batchmodus = 1, send_mail = 1, SMTP_Server = '127.0.0.1', SMTP_Server_Port = " & smtp.Configuration.Port & ", SMTP_from = 'sqlcopy@test.local', SMTP_to = 'admin@test.local" & If(xfehler, "; chef@test.local", "") & "'")
            Dim p As Process = Programm_starten(o, Path.Combine(o, "evl"))
            Assert.True(p.WaitForExit(120000))
            ' The event log holds one entry for a clean run and three for the run with errors.
            Assert.Equal(If(xfehler, 3, 1), Eventlog_eintraege(Path.Combine(o, "evl")).Length)
            ' The good entry is copied even when others fail.
            Assert.Equal(2L, Sql("ziel", "verkauf_kopie", "SELECT count(*) FROM kunden"))
            Assert.Equal(1, smtp.ReceivedEmailCount)
            Return smtp.ReceivedEmail(0)
        End Using
    End Function

    Private Function Text(ByVal xmail As SmtpMessage) As String
        Dim teil As SmtpMessagePart = xmail.MessageParts(0)
        ' Only the first message part is read, and it is decoded from base64 as UTF-8 when its
        ' headers say base64.
        If teil.HeaderData.Contains("base64") Then Return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(teil.BodyData))
        Return teil.BodyData
    End Function

    <Fact>
    Public Sub Batch_mode_runs_every_entry_mails_the_report_and_ends()
        Dim mail As SmtpMessage = Batch_lauf(False)
        Dim body As String = Text(mail)
        Assert.Equal("SQL Copy: OK", mail.Subject)
        Assert.Contains("verkauf", body)
        Assert.Contains("Dauer Backup: ", body)
        Assert.Contains("Tabellen:", body)
        Assert.Contains("kunden ", body)
        Assert.Contains("artikel ", body)
        Assert.Contains("SQL User 'app' wiederhergestellt.", body)
        Assert.Contains("SQL User 'gast': nicht in den Einstellungen definiert", body)
    End Sub

    <Fact>
    Public Sub A_failed_entry_makes_the_mail_an_error_report_with_its_message()
        Dim mail As SmtpMessage = Batch_lauf(True)
        Dim body As String = Text(mail)
        Assert.Equal("SQL Copy: FEHLER", mail.Subject)
        ' The semicolon list is split into two recipient addresses, kept in their order.
        Assert.Equal({"admin@test.local", "chef@test.local"}, mail.ToAddresses.Select(Function(a) a.Address))
        Assert.Contains("Fehler: Verbindung zu SQL-Server (Quelle) fehlgeschlagen", body)
        Assert.Contains("archiv -> archiv_kopie", body)
        Assert.Contains("Fehler: Beim Kopieren auf einen anderen Server muss der Dateiname (Restore) definiert werden (Eintrag 2).", body)
        Assert.Contains("kunden ", body)
    End Sub

End Class
