''' <summary>
''' Builds and fills the settings window and its two edit dialogs, and keeps their controls' enabled
''' state in line with the choices made. einstellungen_öffnen loads the einstellungen table into
''' dt_einstellungen, recreates f_einstellungen and copies the values into its controls via dt_load,
''' then fills the copy and SQL-user grids. copy_bearbeiten and user_bearbeiten open a dialog for
''' one row, placed relative to f_einstellungen, so that window must already exist. Every database
''' read resets the shared error_description first and treats a non-empty value afterwards as
''' failure. Most steps swallow exceptions, so a failing step leaves the UI partly updated instead
''' of raising.
''' </summary>
Public Class Class_einstellungen
    ''' <summary>
    ''' Opens the copy-entry dialog. An xid of 0 starts a blank new entry; any other value loads the
    ''' row with that id from the copy table. The previous dialog is always replaced, never reused.
    ''' </summary>
    Public Sub copy_bearbeiten(xid As Long, xzeile As Integer)
        Dim ToolTip1 As New ToolTip()
        ' Close is attempted even when no earlier dialog exists; the resulting exception is
        ' swallowed.
        Try
            f_einstellungen_copy.Close()
        Catch ex As Exception
        End Try
        f_einstellungen_copy = New Einstellungen_copy
        With f_einstellungen_copy
            ' The dialog sits 80 px below and 10 px right of the settings window. For example,
            ' settings at top 300 and left 200 give the dialog top 380 and left 210.
            .Top = f_einstellungen.Top + 80 : .Left = f_einstellungen.Left + 10
            ToolTip1.SetToolTip(.save_btn, "Speichern")
            ToolTip1.SetToolTip(.delete_btn, "Eintrag löschen")
            ToolTip1.SetToolTip(.active, "Eintrag aktiv")
            ToolTip1.SetToolTip(.Database_Determine, "Datenbank wählen (Quelle)")
            ToolTip1.SetToolTip(.source_Server, "Server (Quelle)")
            ToolTip1.SetToolTip(.source_Instance, "Instanz (Quelle)")
            ToolTip1.SetToolTip(.source_Anmeldung_windows_rb, "Windows Authentifizierung (Quelle)")
            ToolTip1.SetToolTip(.source_Anmeldung_user_rb, "SQL-Server Authentifizierung (Quelle)")
            ToolTip1.SetToolTip(.source_Database, "Datenbank (Quelle)")
            ToolTip1.SetToolTip(.source_SQL_User, "Benutzername (Quelle)")
            ToolTip1.SetToolTip(.source_SQL_pwd, "Kennwort (Quelle)")
            ToolTip1.SetToolTip(.source_Backup_Folder, "Backup-Verzeichnis (Quelle)")
            ToolTip1.SetToolTip(.Backup_Folder_btn, "Backup-Verzeichnis (Quelle), Pfad aus Sicht des SQL-Servers (Quelle)")
            ToolTip1.SetToolTip(.source_Backup_Filename, "Backup-Dateiname (Quelle), optional")

            ToolTip1.SetToolTip(.Destination_Database_determine, "Datenbank wählen (Ziel)")
            ToolTip1.SetToolTip(.destination_server, "Server (Ziel)")
            ToolTip1.SetToolTip(.destination_Instance, "Instanz (Ziel)")
            ToolTip1.SetToolTip(.Destination_Anmeldung_windows_rb, "Windows Authentifizierung (Ziel)")
            ToolTip1.SetToolTip(.destination_Anmeldung_user_rb, "SQL-Server Authentifizierung (Ziel)")
            ToolTip1.SetToolTip(.destination_database, "Datenbank (Ziel)")
            ToolTip1.SetToolTip(.destination_SQL_User, "Benutzername (Ziel)")
            ToolTip1.SetToolTip(.destination_SQL_pwd, "Kennwort (Ziel)")
            ToolTip1.SetToolTip(.destination_Restore_Filename, "Restore-Dateiname, Pfad aus Sicht des SQL-Servers (Ziel), optional")
            ToolTip1.SetToolTip(.Destination_Database_new, "neue Datenbank erstellen (Ziel)")

            ToolTip1.SetToolTip(.file_copy, "Backupdatei kopieren")
            ToolTip1.SetToolTip(.file_source, "Backupdatei (Quelle), Pfad aus Sicht von 'sql_copy.exe'")
            ToolTip1.SetToolTip(.file_destination, "Backupdatei (Ziel), Pfad aus Sicht von 'sql_copy.exe'")
            ToolTip1.SetToolTip(.file_copy_delete_after_backup, "Backup-Dateien nach dem Kopieren löschen")

            ToolTip1.SetToolTip(.destination_User_restore, "SQL User wiederherstellen (Orphaned Users)")

        End With

        Dim t As New DataTable
        If xid <> 0 Then
            error_description = ""
            t = db_to_dt("select * from copy where id =" & xid, False, "")
            ' On a query error, the message box appears and the method exits, leaving the new
            ' dialog created but never shown.
            If error_description <> "" Then
                MsgBox("Beim Laden des Copy-Eintrags ist ein Fehler aufgetreten (" & error_description & ").", MsgBoxStyle.Critical, vcaption)
                Exit Sub
            End If

            Dim tmp_error As String = ""
            ' These semicolon-separated columns are passed to dt_load as exceptions. The two
            ' WindowsAuthentication flags are instead mapped onto radio buttons below.
            Dim xxausnahmen As String = "source_WindowsAuthentication;source_Port;destination_WindowsAuthentication;destination_Port"
            ' If dt_load returns False, the method exits before Show, so nothing appears.
            If dt_load(f_einstellungen_copy, t, -1, xxausnahmen, False, "Eintrag bearbeiten", tmp_error) Then
                ' Any result other than True, including the False given as fallback, selects the
                ' SQL-Server login radio button.
                If nz(t, 0, "source_WindowsAuthentication", False) = True Then
                    f_einstellungen_copy.source_Anmeldung_windows_rb.Checked = True
                Else
                    f_einstellungen_copy.source_Anmeldung_user_rb.Checked = True
                End If
                If nz(t, 0, "destination_WindowsAuthentication", False) = True Then
                    f_einstellungen_copy.Destination_Anmeldung_windows_rb.Checked = True
                Else
                    f_einstellungen_copy.destination_Anmeldung_user_rb.Checked = True
                End If
                ' An empty destination server selects 'same server'. einstellungen_copy_view then
                ' disables every destination connection field and every file-copy field.
                If nz(t, 0, "Destination_server", "") = "" Then
                    f_einstellungen_copy.destination_server_gleich_rb.Checked = True
                Else
                    f_einstellungen_copy.destination_server_anderer_rb.Checked = True
                End If

                With f_einstellungen_copy
                    .Text = "Eintrag bearbeiten"
                    .delete_btn.Visible = True
                End With

            Else
                Exit Sub
            End If
        Else
            With f_einstellungen_copy
                .Text = "Neuer Eintrag"
                .source_Server.Text = computer()
                .status.Left = 183 : .status.Width = 611
                .delete_btn.Visible = False
                .active.Checked = True
            End With
        End If
        ' This runs after all values and radio buttons are set, so the enabled states match the
        ' loaded entry before the dialog is shown.
        einstellungen_copy_view()
        f_einstellungen_copy.Show()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as copy_bearbeiten for one row of the SQL_User table, with no
    ''' excluded columns and no radio buttons to map. An xid of 0 opens a blank entry whose Server
    ''' defaults to computer().
    ''' </summary>
    Public Sub user_bearbeiten(xid As Long, xzeile As Integer)
        Dim ToolTip1 As New ToolTip()
        Try
            f_einstellungen_user.Close()
        Catch ex As Exception
        End Try

        f_einstellungen_user = New Einstellungen_User
        With f_einstellungen_user
            .Top = f_einstellungen.Top + 80 : .Left = f_einstellungen.Left + 10

            ToolTip1.SetToolTip(.save_btn, "Speichern")
            ToolTip1.SetToolTip(.delete_btn, "Eintrag löschen")
            ToolTip1.SetToolTip(.active, "Eintrag aktiv")

            ToolTip1.SetToolTip(.Server, "Server (Ziel)")
            ToolTip1.SetToolTip(.Instance, "Instanz (Ziel), optional")
            ToolTip1.SetToolTip(.SQL_User, "SQL-Server Benutzername (Ziel)")
            ToolTip1.SetToolTip(.SQL_pwd, "SQL-Server Kennwort (Ziel)")

        End With

        Dim t As New DataTable
        If xid <> 0 Then
            error_description = ""
            t = db_to_dt("select * from SQL_User where id =" & xid, False, "")
            ' A failed query, like a failed dt_load below, exits with the recreated dialog never
            ' shown.
            If error_description <> "" Then
                MsgBox("Beim Laden des User-Eintrags ist ein Fehler aufgetreten (" & error_description & ").", MsgBoxStyle.Critical, vcaption)
                Exit Sub
            End If

            Dim tmp_error As String = ""
            Dim xxausnahmen As String = ""
            If dt_load(f_einstellungen_user, t, -1, xxausnahmen, False, "Eintrag bearbeiten", tmp_error) Then
                With f_einstellungen_user
                    .Text = "Eintrag bearbeiten"
                    .delete_btn.Visible = True
                End With
            Else
                Exit Sub
            End If
        Else
            With f_einstellungen_user
                .Text = "Neuer Eintrag"
                .Server.Text = computer()
                .delete_btn.Visible = False
                .status.Left = 174 : .status.Width = 430
                .active.Checked = True
            End With
        End If
        f_einstellungen_user.Show()

    End Sub

    ''' <summary>
    ''' Derives each control's Enabled flag only from the current radio button and checkbox states,
    ''' so it can be called again after any of them changes. Any exception, for instance when the
    ''' copy dialog has not been created, silently stops the update; changes made before that point
    ''' stay.
    ''' </summary>
    Public Sub einstellungen_copy_view()
        Try
            If f_einstellungen_copy.source_Anmeldung_windows_rb.Checked = True Then
                f_einstellungen_copy.source_SQL_User.Enabled = False
                f_einstellungen_copy.source_SQL_pwd.Enabled = False
            Else
                f_einstellungen_copy.source_SQL_User.Enabled = True
                f_einstellungen_copy.source_SQL_pwd.Enabled = True
            End If

            ' With 'same server' chosen, every destination connection field, all file-copy options
            ' and user restore are disabled, whatever their own authentication or tick states.
            If f_einstellungen_copy.destination_server_gleich_rb.Checked = True Then
                f_einstellungen_copy.destination_server.Enabled = False
                f_einstellungen_copy.destination_Instance.Enabled = False
                f_einstellungen_copy.destination_anmeldung_gb.Enabled = False
                f_einstellungen_copy.destination_SQL_User.Enabled = False
                f_einstellungen_copy.destination_SQL_pwd.Enabled = False

                f_einstellungen_copy.file_copy.Enabled = False
                f_einstellungen_copy.file_source.Enabled = False
                f_einstellungen_copy.file_destination.Enabled = False
                f_einstellungen_copy.file_copy_delete_after_backup.Enabled = False

                f_einstellungen_copy.destination_User_restore.Enabled = False
            Else
                f_einstellungen_copy.destination_server.Enabled = True
                f_einstellungen_copy.destination_Instance.Enabled = True
                f_einstellungen_copy.destination_anmeldung_gb.Enabled = True

                f_einstellungen_copy.destination_User_restore.Enabled = True

                If f_einstellungen_copy.Destination_Anmeldung_windows_rb.Checked = True Then
                    f_einstellungen_copy.destination_SQL_User.Enabled = False
                    f_einstellungen_copy.destination_SQL_pwd.Enabled = False
                Else
                    f_einstellungen_copy.destination_SQL_User.Enabled = True
                    f_einstellungen_copy.destination_SQL_pwd.Enabled = True
                End If

                ' file_copy is enabled only when 'other server' is chosen. Otherwise it is
                ' disabled, but its tick is left as it was.
                If f_einstellungen_copy.destination_server_anderer_rb.Checked = True Then
                    f_einstellungen_copy.file_copy.Enabled = True
                Else
                    f_einstellungen_copy.file_copy.Enabled = False
                End If
                ' The three file fields follow file_copy's tick even when file_copy itself was
                ' just disabled. For example, a ticked but disabled file_copy leaves them enabled.
                If f_einstellungen_copy.file_copy.Checked = False Then
                    f_einstellungen_copy.file_source.Enabled = False
                    f_einstellungen_copy.file_destination.Enabled = False
                    f_einstellungen_copy.file_copy_delete_after_backup.Enabled = False
                Else
                    f_einstellungen_copy.file_source.Enabled = True
                    f_einstellungen_copy.file_destination.Enabled = True
                    f_einstellungen_copy.file_copy_delete_after_backup.Enabled = True
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the SQL-user grid to a fresh query sorted by server, instance and user, then selects
    ''' the row whose ID equals xid; an xid of 0 skips the selection. Returns False only when the
    ''' query reports an error, which is shown on the main form f. An exception anywhere else is
    ''' swallowed and the function still yields True.
    ''' </summary>
    Public Function user_datagridview_view(xid As Long) As Boolean
        user_datagridview_view = False
        Dim cls As New Class_sql_copy
        Try
            Dim d As New DataTable
            error_description = ""
            d = db_to_dt("select * from SQL_User order by server, Instance, SQL_User", True, "")
            If error_description <> "" Then
                cls.status_fehler_show(f, "Beim Laden der Einstellungen (SQL User) ist ein Fehler aufgetreten (" & error_description & ").", True)
                Exit Function
            End If

            With f_einstellungen.user_datagridview
                ' With auto-generation off, the grid shows only the columns already defined on it,
                ' taking their values from the bound table.
                .AutoGenerateColumns = False
                .DataSource = d

                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ReadOnly = True
                .AllowDrop = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = True
                .AllowUserToResizeRows = False
                .BorderStyle = BorderStyle.None
                .GridColor = Color.LightSteelBlue
                .BackgroundColor = Color.White
                .ForeColor = Color.Black
                .DefaultCellStyle.SelectionForeColor = Color.Black
                .DefaultCellStyle.SelectionBackColor = Color.LightSteelBlue

                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Regular, GraphicsUnit.Pixel)
                Try
                    ' The column is hidden when present. The lookup throws if the grid has no such
                    ' column, and that exception is ignored.
                    With .Columns.Item("HeaderDescription")
                        .Width = 0
                        .Visible = False
                    End With
                Catch ex As Exception
                End Try

                If xid <> 0 Then
                    For i = 0 To .Rows.Count - 1
                        Try
                            ' Rows whose ID cannot be converted are skipped by the inner Try. The
                            ' loop stops at the first match, so at most one row is selected.
                            If CInt(.Item("ID", i).Value) = xid Then
                                .Rows(i).Selected = True
                                Exit For
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If

            End With
        Catch ex As Exception
        End Try

        user_datagridview_view = True
    End Function

    ''' <summary>
    ''' Opens the settings window only when v_db_name is non-empty; otherwise nothing happens. The
    ''' status and error lines on the main form are cleared first, and a load error is shown there
    ''' instead.
    ''' </summary>
    Public Sub einstellungen_öffnen()
        Dim cls As New Class_sql_copy
        If v_db_name <> "" Then
            cls.status_show(f, "", True)
            cls.status_fehler_show(f, "", True)
            error_description = ""
            dt_einstellungen = db_to_dt("select * from einstellungen", True, "")
            If error_description <> "" Then
                cls.status_fehler_show(f, error_description, True)
                Exit Sub
            End If
            ' Nothing in this method enables Timer_Abbruch again, so it stays off even when
            ' dt_load or a grid load fails below.
            f.Timer_Abbruch.Enabled = False

            Dim ToolTip1 As New ToolTip()
            Try
                ' The window is recreated on every call. Closing the previous instance fails
                ' harmlessly when none exists.
                f_einstellungen.Close()
            Catch ex As Exception
            End Try
            f_einstellungen = New einstellungen
            ToolTip1.SetToolTip(f_einstellungen.SMTP_Server, "SMTP Server")
            ToolTip1.SetToolTip(f_einstellungen.SMTP_Server_Port, "Port (25)")
            ToolTip1.SetToolTip(f_einstellungen.SMTP_SSL, "SSL Verschlüsselung")
            ToolTip1.SetToolTip(f_einstellungen.save_btn, "Speichern")
            ToolTip1.SetToolTip(f_einstellungen.Mail_test_btn, "Testmail senden")
            ToolTip1.SetToolTip(f_einstellungen.mail_user, "Benutzername (SMTP Server)")
            ToolTip1.SetToolTip(f_einstellungen.mail_pwd, "Kennwort (SMTP Server)")
            ToolTip1.SetToolTip(f_einstellungen.SMTP_from, "eMail Adresse (Sender)")
            ToolTip1.SetToolTip(f_einstellungen.SMTP_to, "eMail Empfänger (mehrere Empfänger mit ; trennen")
            ToolTip1.SetToolTip(f_einstellungen.SMTP_cc, "eMail Empfänger CC (mehrere Empfänger mit ; trennen")
            ToolTip1.SetToolTip(f_einstellungen.Connection_Timeout, "Connection Timeout (Abbruch eines SQL-Befehls (Copy) nach x Sekunden")
            ToolTip1.SetToolTip(f_einstellungen.backup_new_btn, "Eintrag hinzufügen")
            ToolTip1.SetToolTip(f_einstellungen.copy_btn, "Eintrag kopieren")

            Dim tmp_error As String = ""
            ' The version column is left out of dt_load's control filling.
            Dim xausnahmen As String = "version"
            If dt_load(f_einstellungen, dt_einstellungen, -1, xausnahmen, False, "Einstellungen", tmp_error) = True Then

                ' This runs after dt_load, so the loaded send_mail tick decides which mail fields
                ' are enabled.
                einstellungen_mail_view()

                ' Both grids bind into the new f_einstellungen, so they must follow its creation.
                ' If either reports a query error, the window stays hidden.
                If copy_datagridview_view(0) = False Then Exit Sub
                If user_datagridview_view(0) = False Then Exit Sub

                f_einstellungen.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same binding, styling and selection as user_datagridview_view to the copy table,
    ''' sorted by source server, instance and database.
    ''' </summary>
    Public Function copy_datagridview_view(xid As Long) As Boolean
        copy_datagridview_view = False
        Dim cls As New Class_sql_copy
        Try
            Dim d As New DataTable
            error_description = ""
            d = db_to_dt("select * from copy order by source_server, source_instance, source_database", True, "")
            If error_description <> "" Then
                cls.status_fehler_show(f, "Beim Laden der Einstellungen (Copy) ist ein Fehler aufgetreten (" & error_description & ").", True)
                Exit Function
            End If

            f_einstellungen.copy_datagridview.AutoGenerateColumns = False
            f_einstellungen.copy_datagridview.DataSource = d

            With f_einstellungen.copy_datagridview
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ReadOnly = True
                .AllowDrop = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = True
                .AllowUserToResizeRows = False
                .BorderStyle = BorderStyle.None
                .GridColor = Color.LightSteelBlue
                .BackgroundColor = Color.White
                .ForeColor = Color.Black
                .DefaultCellStyle.SelectionForeColor = Color.Black
                .DefaultCellStyle.SelectionBackColor = Color.LightSteelBlue

                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Regular, GraphicsUnit.Pixel)
                Try
                    With .Columns.Item("HeaderDescription")
                        .Width = 0
                        .Visible = False
                    End With
                Catch ex As Exception
                End Try

                If xid <> 0 Then
                    For i = 0 To .Rows.Count - 1
                        Try
                            If CInt(.Item("ID", i).Value) = xid Then
                                .Rows(i).Selected = True
                                Exit For
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If

            End With
        Catch ex As Exception
        End Try

        copy_datagridview_view = True
    End Function

    ''' <summary>
    ''' Enables the six SMTP and mail-login fields exactly when send_mail is ticked. The lookups run
    ''' in order, so if one control is missing, the exception stops the rest and earlier fields keep
    ''' their new state.
    ''' </summary>
    Public Sub einstellungen_mail_view()
        Try
            Dim chk As CheckBox
            chk = control_get_by_name(f_einstellungen, "send_mail")
            control_get_by_name(f_einstellungen, "SMTP_Server").Enabled = chk.Checked : control_get_by_name(f_einstellungen, "SMTP_to").Enabled = chk.Checked
            control_get_by_name(f_einstellungen, "SMTP_cc").Enabled = chk.Checked
            control_get_by_name(f_einstellungen, "SMTP_from").Enabled = chk.Checked : control_get_by_name(f_einstellungen, "mail_user").Enabled = chk.Checked
            control_get_by_name(f_einstellungen, "mail_pwd").Enabled = chk.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the form's Timer_status_ausblenden with an interval of xsekunden seconds; for
    ''' example, 5 gives 5000 ms. The name is lower-cased before the comparison, so a form named
    ''' 'Einstellungen' matches the first case. Any other form falls through and nothing happens.
    ''' Values above 2147483 overflow the Integer product; that exception is swallowed and no timer
    ''' starts.
    ''' </summary>
    Public Sub status_ausblenden(f1 As Form, xsekunden As Integer)
        Try
            Select Case LCase(f1.Name)
                Case "einstellungen" : f_einstellungen.Timer_status_ausblenden.Interval = xsekunden * 1000 : f_einstellungen.Timer_status_ausblenden.Enabled = True
                Case f.Name : f.Timer_status_ausblenden.Interval = xsekunden * 1000 : f.Timer_status_ausblenden.Enabled = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes xtext to the form's control named status, in red when xerror is True and in navy
    ''' otherwise. Application.DoEvents processes pending messages so the label repaints at once,
    ''' even while the caller keeps the UI thread busy. A form without such a control throws, and
    ''' the exception is swallowed.
    ''' </summary>
    Public Sub status_show(f1 As Form, xtext As String, xerror As Boolean)
        Try
            Dim l As Control 'Label
            l = control_get_by_name(f1, "status")
            If xerror = True Then
                l.ForeColor = Color.Red
            Else
                l.ForeColor = Color.Navy
            End If
            l.Text = xtext
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

End Class
