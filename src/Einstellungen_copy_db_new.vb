''' <summary>
''' Creates a new, empty SQL Server database whose name is typed into this dialog, taking server,
''' instance and login details from the copy settings form held in allgemein.f_einstellungen_copy.
''' The click handler checks its inputs one by one and stops with a status message at the first gap.
''' It then lists the databases already on the target server, rejects a name that is already there,
''' asks for confirmation, and runs CREATE DATABASE over an OLE DB connection. When the options
''' checkbox is ticked, the data and log files go into a directory typed here. On success the dialog
''' closes and the new name is written back into the copy form's destination database field.
''' </summary>
Public Class Einstellungen_copy_db_new

    ''' <summary>
    ''' Which side of the copy form supplies the connection depends on destination_server_gleich_rb:
    ''' when it is checked the source_ fields are read, otherwise the destination_ fields. Any
    ''' exception thrown along the way, including from opening the connection or running the
    ''' command, ends in the outer Catch, which restores the cursor and shows the message.
    ''' </summary>
    Private Sub new_btn_Click(sender As Object, e As EventArgs) Handles new_btn.Click
        Dim fehler_msg As String
        Dim feld_control As Control
        Dim text_str As String
        Dim c_einstellungen As New Class_einstellungen
        ' Resets the status text to empty before validation starts, so each click begins from a
        ' blank status.
        c_einstellungen.status_show(Me, "", True)

        ' These defaults matter later: instance and source name stay empty when their fields are
        ' blank, and user and password stay empty unless SQL login is selected, and they are
        ' passed on that way to list_db and ConnectionString.
        Dim server_str As String = ""
        Dim instance_str As String = ""
        Dim database_str As String = ""
        Dim source_db_str As String = ""

        Dim sql_user_str As String = ""
        Dim sql_pwd_str As String = ""

        Try

            Dim feld_name As String = "destination_Database"
            ' The new database name is the only connection value read from this dialog itself;
            ' everything else comes from the copy settings form.
            feld_control = Class_h_form_controls.control_get_by_name(Me, feld_name)
            If IsNothing(feld_control) Then
                fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                c_einstellungen.status_show(Me, fehler_msg, True)
                Exit Sub
            End If

            text_str = Class_h_form_controls.textbox_nz(feld_control, "")
            If text_str = "" Then
                fehler_msg = "Es wurde keine Datenbank eingegeben."
                c_einstellungen.status_show(Me, fehler_msg, True)
                feld_control.Focus()
                Exit Sub
            End If

            database_str = text_str

            feld_name = "source_Database"
            ' The source database name is optional here; it is only used for the same-server name
            ' comparison further down.
            feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)
            If IsNothing(feld_control) Then
                fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                c_einstellungen.status_show(Me, fehler_msg, True)
                Exit Sub
            End If

            text_str = Class_h_form_controls.textbox_nz(feld_control, "")
            If text_str <> "" Then
                source_db_str = text_str
            End If

            ' Checked means the destination server is the same as the source server, so the
            ' source_ server, instance and login fields describe where the new database is
            ' created.
            If allgemein.f_einstellungen_copy.destination_server_gleich_rb.Checked = True Then

                feld_name = "source_Server"
                feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)

                text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                If text_str = "" Then
                    fehler_msg = "Es wurde kein Server eingegeben."
                    c_einstellungen.status_show(Me, fehler_msg, True)
                    Exit Sub
                End If

                server_str = text_str

                feld_name = "source_Instance"
                feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)
                If IsNothing(feld_control) Then
                    fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                    c_einstellungen.status_show(Me, fehler_msg, True)
                    Exit Sub
                End If

                text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                If text_str <> "" Then
                    instance_str = text_str
                End If

                ' This clash check only exists in the same-server branch. For example, source
                ' "Kunden" with new name "Kunden" is rejected here, but the same pair is accepted
                ' when a different destination server is chosen.
                If database_str = source_db_str Then

                    fehler_msg = "Der Datenbankname ist derselbe wie der Quell-Datenbankname."
                    c_einstellungen.status_show(Me, fehler_msg, True)
                    feld_control.Focus()
                    Exit Sub

                End If

                ' Credentials are read only for SQL login; both must be non-empty, otherwise the
                ' handler stops before contacting the server.
                If allgemein.f_einstellungen_copy.source_Anmeldung_user_rb.Checked = True Then

                    feld_name = "source_SQL_User"
                    feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)
                    If IsNothing(feld_control) Then
                        fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                    If text_str = "" Then
                        fehler_msg = "Es wurde kein Benutzername (SQL-Server) eingegeben."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    sql_user_str = text_str

                    feld_name = "source_SQL_pwd"
                    feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)
                    If IsNothing(feld_control) Then
                        fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                    If text_str = "" Then
                        fehler_msg = "Es wurde kein Kennwort (SQL Server) eingegeben."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    sql_pwd_str = text_str

                End If

            Else

                ' Mirrors the branch above using the destination_ fields, but without comparing
                ' the new name to the source database name.
                feld_name = "destination_Server"
                feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)

                text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                If text_str = "" Then
                    fehler_msg = "Es wurde kein Server eingegeben."
                    c_einstellungen.status_show(Me, fehler_msg, True)
                    Exit Sub
                End If

                server_str = text_str

                feld_name = "destination_Instance"
                feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)
                If IsNothing(feld_control) Then
                    fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                    c_einstellungen.status_show(Me, fehler_msg, True)
                    Exit Sub
                End If

                text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                If text_str <> "" Then
                    instance_str = text_str
                End If

                If allgemein.f_einstellungen_copy.destination_Anmeldung_user_rb.Checked = True Then

                    feld_name = "destination_SQL_User"
                    feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)
                    If IsNothing(feld_control) Then
                        fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                    If text_str = "" Then
                        fehler_msg = "Es wurde kein Benutzername (SQL-Server) eingegeben."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    sql_user_str = text_str

                    feld_name = "destination_SQL_pwd"
                    feld_control = Class_h_form_controls.control_get_by_name(allgemein.f_einstellungen_copy, feld_name)
                    If IsNothing(feld_control) Then
                        fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                    If text_str = "" Then
                        fehler_msg = "Es wurde kein Kennwort (SQL Server) eingegeben."
                        c_einstellungen.status_show(Me, fehler_msg, True)
                        Exit Sub
                    End If

                    sql_pwd_str = text_str

                End If

            End If

            Dim destination_db_dir_str As String = ""
            ' With options ticked, a file directory becomes mandatory and is used to place both
            ' the .mdf and .ldf files.
            If optionen_chb.Checked = True Then

                feld_name = "destination_db_verzeichnis"
                feld_control = Class_h_form_controls.control_get_by_name(Me, feld_name)
                If IsNothing(feld_control) Then
                    fehler_msg = "Das Feld '" & feld_name & "' wurde nicht gefunden."
                    c_einstellungen.status_show(Me, fehler_msg, True)
                    Exit Sub
                End If

                text_str = Class_h_form_controls.textbox_nz(feld_control, "")
                If text_str = "" Then
                    fehler_msg = "Es wurde keine Verzeichnis eingegeben."
                    c_einstellungen.status_show(Me, fehler_msg, True)
                    feld_control.Focus()
                    Exit Sub
                End If

                destination_db_dir_str = text_str

                ' A trailing backslash is appended so the directory can be joined directly to the
                ' file name, e.g. "D:\Data" becomes "D:\Data\" and later "D:\Data\Kunden.mdf".
                If Microsoft.VisualBasic.Right(destination_db_dir_str, 1) <> "\" Then

                    destination_db_dir_str = destination_db_dir_str & "\"

                End If

            End If


            Me.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor be painted before the blocking call to the server.
            Application.DoEvents()

            ' Sicherstellen, dass die Datenbank noch nicht besteht.
            Dim datatable_destin_db As New DataTable
            ' list_db reports failures through this shared field, which is checked right after the
            ' call; clearing it first keeps an error left over from an earlier call from stopping
            ' this run.
            Class_h.error_description = ""

            c_einstellungen.status_show(Me, "Bestehende Datenbanken am Server '" & server_str & "' ermitteln ...", False)

            datatable_destin_db = Class_h_db_sql_server.list_db(server_str, instance_str, "", sql_user_str, sql_pwd_str)
            If Class_h.error_description <> "" Then

                Me.Cursor = Cursors.Default
                fehler_msg = Class_h.error_description
                c_einstellungen.status_show(Me, fehler_msg, True)
                Exit Sub

            End If

            datatable_destin_db.TableName = "DB"
            Dim dataview_destin_db As New DataView
            dataview_destin_db.Table = datatable_destin_db
            ' Single quotes are doubled for the filter expression, so O'Neil becomes 'O''Neil'. A
            ' DataTable compares case-insensitively by default, so "kunden" also matches an
            ' existing "Kunden".
            dataview_destin_db.RowFilter = "Database_name=" & "'" & database_str.Replace("'", "''") & "'"

            If dataview_destin_db.Count > 0 Then
                Me.Cursor = Cursors.Default
                fehler_msg = "Die Datenbank '" & database_str & "' ist am Server '" & server_str & "' bereits vorhanden."
                c_einstellungen.status_show(Me, fehler_msg, True)
                Exit Sub
            End If

            Me.Cursor = Cursors.Default
            c_einstellungen.status_show(Me, "", False)
            ' Answering No stops before anything is created.
            If MsgBox("Soll die Datenbank '" & database_str & "' am Server '" & server_str & "' angelegt werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Datenbank erstellen") = MsgBoxResult.No Then

                Exit Sub

            End If

            ' From here on the statements create the database; the checks above have all passed
            ' and the user has confirmed.
            c_einstellungen.status_show(Me, "Datenbank '" & database_str & "' erstellen ....", False)

            Me.Cursor = Cursors.WaitCursor

            Dim oleDbCommand_rep As New System.Data.OleDb.OleDbCommand
            Dim oleDbConnection_rep As New System.Data.OleDb.OleDbConnection

            ' Quotes are doubled because the name and directory are placed inside T-SQL string
            ' literals for NAME and FILENAME.
            Dim db_text_str As String = destination_database.Text.Replace("'", "''")
            Dim db_dir_sql_str As String = destination_db_dir_str.Replace("'", "''")

            ' The name is used as a bracketed identifier with closing brackets doubled, so a]b
            ' becomes [a]]b].
            Dim sqlcmd_str As String = "CREATE DATABASE [" & database_str.Replace("]", "]]") & "]"
            If optionen_chb.Checked = True Then

                ' For name Kunden and directory D:\Data\ the command becomes CREATE DATABASE
                ' [Kunden] ON PRIMARY (NAME = 'Kunden', FILENAME = 'D:\Data\Kunden.mdf') LOG ON
                ' (NAME = 'Kunden_log', FILENAME = 'D:\Data\Kunden_log.ldf'); without options the
                ' server chooses where the files go.
                sqlcmd_str = sqlcmd_str & " ON PRIMARY (NAME = '" & db_text_str & "', "
                sqlcmd_str = sqlcmd_str & " FILENAME = '" & db_dir_sql_str & db_text_str & ".mdf') "
                sqlcmd_str = sqlcmd_str & " LOG ON (NAME = '" & db_text_str & "_log', "
                sqlcmd_str = sqlcmd_str & " FILENAME = '" & db_dir_sql_str & db_text_str & "_log.ldf') "

            End If

            ' Built from the same server, instance and credentials given to list_db, so the
            ' existence check and the creation target the same server.
            oleDbConnection_rep.ConnectionString = class_h_db.ConnectionString(2, server_str, instance_str, "", sql_user_str, sql_pwd_str)

            ' Opening happens outside the inner Try, so a failed open goes straight to the outer
            ' Catch, and no Close is needed because nothing was opened.
            oleDbConnection_rep.Open()

            oleDbCommand_rep.Connection = oleDbConnection_rep
            oleDbCommand_rep.CommandText = sqlcmd_str

            ' The connection is closed whether the command succeeds or fails.
            Try
                oleDbCommand_rep.ExecuteNonQuery()
            Finally
                oleDbConnection_rep.Close()
            End Try

            Me.Cursor = Cursors.Default
            c_einstellungen.status_show(Me, "", False)
            MsgBox("Die Datenbank '" & database_str & "' wurde am Server '" & server_str & "' angelegt.", MsgBoxStyle.Information, "Datenbank erstellen")

            ' Closing the dialog does not end the handler; the two lines below still run and hand
            ' the new name back to the copy form.
            Me.Close()

            ' Writing the name into the copy form's destination field is what makes the
            ' just-created database the copy target.
            allgemein.f_einstellungen_copy.destination_database.Text = database_str

            allgemein.f_einstellungen_copy.Focus()

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            ' Inside the Catch, Err.Description holds the caught exception's message, which is
            ' shown as an error status.
            c_einstellungen.status_show(Me, Err.Description, True)

        End Try

    End Sub

    ''' <summary>
    ''' Only a change the user makes while the checkbox has focus toggles the directory field; a
    ''' change made in code leaves its Enabled state as it was.
    ''' </summary>
    Private Sub optionen_chb_CheckedChanged(sender As Object, e As EventArgs) Handles optionen_chb.CheckedChanged

        If optionen_chb.Focused Then

            If optionen_chb.Checked = True Then
                destination_db_verzeichnis.Enabled = True
            Else

                destination_db_verzeichnis.Enabled = False
            End If

        End If

    End Sub
End Class
