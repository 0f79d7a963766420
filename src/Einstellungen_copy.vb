''' <summary>
''' Edits one row of the copy table, which holds the settings for copying a SQL Server database from
''' a source to a destination, including logins, an optional file copy and a restore filename. Each
''' action button builds a Class_sql_copy, loads the form's values into it with
''' set_from_einstellungen_copy, sets its cCheck_* flags to choose what check validates, and stops
''' if check returns False, because check writes its own message. Saving inserts a bare row when ID
''' is empty, reads that row into a DataTable, fills it from the controls with class_h_Form.dt_save,
''' adjusts the authentication and server columns and writes it back with dt_to_db. The shared
''' error_description field is cleared before each database call and tested after it. The lookup
''' buttons close and recreate the shared picker forms f_einstellungen_copy_db and
''' f_einstellungen_copy_db_new, and the option handlers refresh the layout through
''' einstellungen_copy_view.
''' </summary>
Public Class Einstellungen_copy

    ''' <summary>
    ''' Lets the user pick an existing folder for source_Backup_Folder. The dialog opens on the
    ''' current text when there is any, offers no button for new folders, and changes the text box
    ''' only when the user confirms with OK.
    ''' </summary>
    Private Sub Backup_Folder_btn_Click(sender As Object, e As EventArgs) Handles Backup_Folder_btn.Click


        Dim fbd As New FolderBrowserDialog
        fbd.RootFolder = Environment.SpecialFolder.MyComputer
        If Len(source_Backup_Folder.Text) > 0 Then
            fbd.SelectedPath = source_Backup_Folder.Text
        End If
        fbd.ShowNewFolderButton = False

        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
            source_Backup_Folder.Text = fbd.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Reacting only while this radio button has focus skips CheckedChanged events raised when code
    ''' sets Checked, and the event raised on the partner button as it unchecks. As a result,
    ''' einstellungen_copy_view runs once per user click, and any exception from it is swallowed.
    ''' </summary>
    Private Sub source_Anmeldung_windows_rb_CheckedChanged(sender As Object, e As EventArgs) Handles source_Anmeldung_windows_rb.CheckedChanged
        Try
            Dim c_einstellungen As New Class_einstellungen
            If source_Anmeldung_windows_rb.Focused Then
                c_einstellungen.einstellungen_copy_view()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same focus rule as the Windows option: only the user's own click on this button refreshes
    ''' the layout.
    ''' </summary>
    Private Sub source_Anmeldung_user_rb_CheckedChanged(sender As Object, e As EventArgs) Handles source_Anmeldung_user_rb.CheckedChanged
        Try
            Dim c_einstellungen As New Class_einstellungen
            If source_Anmeldung_user_rb.Focused Then
                c_einstellungen.einstellungen_copy_view()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub save_btn_Click(sender As Object, e As EventArgs) Handles save_btn.Click
        Dim myerror As String
        Dim c_einstellungen As New Class_einstellungen

        Try
            ' Clears any earlier status message before validation starts, so an old error is not
            ' left next to a new result.
            c_einstellungen.status_show(Me, "", False)

            Dim cls As New Class_sql_copy
            cls.status_show(Me, "", True)

            ' Übergabe der Einstellungen des Formulars aus an die Klasse
            If cls.set_from_einstellungen_copy() = False Then
                ' When set_from_einstellungen_copy returns False, the save ends without writing
                ' anything, and this handler shows no message of its own.
                Exit Sub
            End If

            ' Aufruf Routine check
            cls.cForm = Me
            cls.cMessage_show = True
            ' For saving, check validates the source database, destination database, restore
            ' filename and file copy, but not the backup folder, and not in source-only mode. The
            ' lookup buttons below use narrower selections.
            cls.cCheck_Source_only = False
            cls.cCheck_Source_Database = True
            cls.cCheck_Source_Backup_Folder = False
            cls.cCheck_Destination_Database = True
            cls.cCheck_destination_Restore_Filename = True
            cls.cCheck_File_copy = True


            If cls.check() = False Then
                'Das Ergebnis von cls.check() gibt an, ob die Werte korrekt (ex vorhanden, Formate ...) sind - Meldung wird in der Routine check geschrieben.
                Exit Sub
            End If

            ' When the target is another server and destination_User_restore is off, the user is
            ' asked whether to switch it on. Only the answer No leaves it unchecked, and the save
            ' goes on either way.
            If destination_server_anderer_rb.Checked Then
                If Me.destination_User_restore.Checked = False Then
                    myerror = "Beim Kopieren auf einen anderen Server sollten die SQL Benutzer wiederhergestellt werden (SQL Benutzer werden zwar angelegt (Orphaned Users), um sie verwenden zu können, müssen sie jedoch (mit Kennwortvergabe) aktiviert werden)." & vbNewLine & vbNewLine & "Soll die Option gesetzt werden?"
                    If MsgBox(myerror, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "anderer Server") <> MsgBoxResult.No Then
                        Me.destination_User_restore.Checked = True
                    End If
                End If
            End If

            ' An empty ID means a new entry. copy_id then stays 0, and the next id from
            ' get_next_id("copy") is inserted as a row holding only the ID, so the select below
            ' always finds a row to fill. For example, if get_next_id returns 17, row 17 is
            ' created and the ID box shows 17 afterwards.
            Dim copy_id As Long = 0
            If Len(Me.ID.Text) > 0 Then
                ' Non-numeric text in ID makes CInt throw, which the outer Catch reports in the
                ' status line.
                copy_id = CInt(Me.ID.Text)
            End If
            If copy_id = 0 Then
                copy_id = class_h_db.get_next_id("copy")
                Dim sql = "INSERT INTO copy (ID) VALUES (" & copy_id & ")"
                ' error_description is shared state set by the database helpers. It is cleared
                ' first so that a message left by an earlier call is not read as a failure of this
                ' one.
                error_description = ""
                class_h_db.db_execute(sql, False)
                If error_description <> "" Then
                    c_einstellungen.status_show(Me, error_description, True)
                    Exit Sub
                End If
                ' A retry after a failed step below saves into this row instead of adding another.
                Me.ID.Text = copy_id
            End If

            'Aktualisieren
            'Daten aus der DB lesen
            Dim dt As New DataTable
            error_description = ""
            ' The table holds the single row for copy_id, and the explicit assignments below write
            ' to Rows(0) of this table.
            dt = class_h_db.db_to_dt("select * from copy where id =" & copy_id, False, "")
            If error_description <> "" Then
                myerror = "Beim Laden des Copy-Eintrags ist ein Fehler aufgetreten" & " (" + error_description + ")."
                c_einstellungen.status_show(Me, myerror, True)
                Exit Sub
            End If

            ' These columns are skipped by the generic dt_save. The two WindowsAuthentication
            ' columns are then set directly from the radio buttons, because they are not filled
            ' from a text field.
            Dim excludeFields = "Source_WindowsAuthentication;Source_Port;Destination_WindowsAuthentication;Destination_Port;"

            'Daten aus den Feldern in die DB speichern
            Dim tmp_error As String = ""
            ' dt_save copies the control values into dt. On failure the message shown is
            ' tmp_error, which dt_save fills, and not error_description.
            Dim ret_dt_save = class_h_Form.dt_save(Me, dt, -1, excludeFields, False, "Speichern", tmp_error)
            If ret_dt_save = False Then
                c_einstellungen.status_show(Me, tmp_error, True)
                Exit Sub
            End If

            ' With Windows authentication on the source side, True is stored and the SQL user and
            ' password are set to DBNull, so the row keeps no credentials for that side.
            dt.Rows(0)("Source_WindowsAuthentication") = Me.source_Anmeldung_windows_rb.Checked
            If Me.source_Anmeldung_windows_rb.Checked Then
                dt.Rows(0)("Source_SQL_User") = DBNull.Value
                dt.Rows(0)("Source_SQL_pwd") = DBNull.Value
            End If

            ' The destination side follows the same rule as the source: Windows authentication
            ' clears the stored SQL user and password.
            dt.Rows(0)("Destination_WindowsAuthentication") = Me.Destination_Anmeldung_windows_rb.Checked
            If Me.Destination_Anmeldung_windows_rb.Checked Then
                dt.Rows(0)("Destination_SQL_User") = DBNull.Value
                dt.Rows(0)("Destination_SQL_pwd") = DBNull.Value
            End If

            ' With the same-server option, the destination server and instance are stored as
            ' DBNull, so no stale values typed earlier stay in the row.
            If Me.destination_server_gleich_rb.Checked Then
                dt.Rows(0)("Destination_Server") = DBNull.Value
                dt.Rows(0)("Destination_Instance") = DBNull.Value
            End If

            ' dt_to_db writes the row back using ID as the key. On failure, the text shown comes
            ' from error_description.
            If class_h_db.dt_to_db(dt, "copy", "ID") = False Then
                c_einstellungen.status_show(Me, error_description, True)
                Exit Sub
            End If

            c_einstellungen.status_show(Me, "Eintrag wurde gespeichert.", False)
            c_einstellungen.status_ausblenden(Me, 1)
            ' The grid is refreshed with the saved id, while the delete handler passes 0 because
            ' its row no longer exists.
            c_einstellungen.copy_datagridview_view(copy_id)

            ' Outside batch mode, the main form's Button1 follows the result of dt_copy_create. On
            ' True, a disabled button is enabled as the copy start button, and vstart_time_akt and
            ' v_db_zugriff_fehler are reset. On False, the button is disabled. An already enabled
            ' button is left as it is.
            If vbatchmodus = False Then
                If cls.dt_copy_create() = True Then
                    If f.Button1.Enabled = False Then
                        Dim toolTip1 As New ToolTip()
                        vstart_time_akt = 0
                        v_db_zugriff_fehler = False
                        f.Button1.Enabled = True
                        f.Button1.Text = "SQL Copy"
                        f.Button1.Image = My.Resources.data_copy
                        toolTip1.SetToolTip(f.Button1, "Copy starten")
                    End If
                Else
                    f.Button1.Enabled = False
                End If
            End If

            ' The form closes only when every step succeeded. Each failure path above exits with
            ' the form open and its message in the status line.
            Close()
        Catch ex As Exception
            ' Err.Description gives the message of the caught exception, which is shown in the
            ' status line instead of being rethrown.
            myerror = Err.Description
            c_einstellungen.status_show(Me, myerror, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fades the status text toward white. Each tick adds 5 to every RGB channel, and the timer
    ''' stops and clears the text once all three reach 255. For example, starting from black
    ''' (0,0,0), the 51st tick reaches 255 in each channel and ends the fade, so it takes about 51 ×
    ''' 15 ms, roughly three quarters of a second.
    ''' </summary>
    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            ' The first tick arrives after the interval set when the timer was started. Setting 15
            ' ms here makes every later step short.
            Me.Timer_status_ausblenden.Interval = 15

            Dim r As Integer = Me.status.ForeColor.R
            Dim g As Integer = Me.status.ForeColor.G
            Dim b As Integer = Me.status.ForeColor.B

            b += 5
            r += 5
            g += 5
            ' The fade ends only when all three channels have reached 255. A colour such as
            ' (200,0,0) has its red channel held at 255 from the 11th tick while green and blue
            ' keep rising, until the 51st tick.
            If b >= 255 And g >= 255 And r >= 255 Then
                Me.Timer_status_ausblenden.Enabled = False
                Me.status.Text = ""
                Application.DoEvents()
                Exit Sub
            Else
                ' Clamping each channel to 255 keeps Color.FromArgb from throwing once a channel
                ' has passed 255 but the others have not.
                If b > 255 Then
                    b = 255
                End If
                If r > 255 Then
                    r = 255
                End If
                If g > 255 Then
                    g = 255
                End If
                Me.status.ForeColor = Drawing.Color.FromArgb(0, r, g, b)
                ' DoEvents lets the label repaint at once, so each step of the fade is visible.
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks first, with No as the default button, and removes the row only after the user answers
    ''' Yes.
    ''' </summary>
    Private Sub delete_btn_Click(sender As Object, e As EventArgs) Handles delete_btn.Click
        Dim c_einstellungen As New Class_einstellungen
        If MsgBox("Soll der Copy-Eintrag gelöscht werden?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Eintrag löschen") = MsgBoxResult.No Then
            Exit Sub
        End If

        Try
            Dim copy_id As Long = 0
            ' An empty ID gives copy_id 0, and that value is put into the statement as it is.
            If Len(ID.Text) > 0 Then
                copy_id = CInt(ID.Text)
            End If

            error_description = ""
            Dim sql = "delete * from copy where id = " & copy_id
            class_h_db.db_execute(sql, False)
            If error_description <> "" Then
                c_einstellungen.status_show(Me, error_description, True)
                Exit Sub
            End If
            c_einstellungen.status_show(Me, "Eintrag wurde gelöscht.", False)
            c_einstellungen.status_ausblenden(Me, 1)

            ' After the delete, the grid is refreshed with 0, because the deleted id no longer
            ' exists, and the form closes.
            c_einstellungen.copy_datagridview_view(0)
            Me.Close()
        Catch ex As Exception
            c_einstellungen.status_show(Me, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Draws two dark gray lines, one pixel thick and 900 pixels long, across the form at y = 35
    ''' and y = 555. They are drawn again on every repaint, and the pen is disposed afterwards.
    ''' </summary>
    Private Sub Einstellungen_copy_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        'Paint event of the form

        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.DarkGray, 1)
        Dim g = e.Graphics

        g.DrawLine(myPen, 0, 555, 900, 555)
        g.DrawLine(myPen, 0, 35, 900, 35)
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' Lists the databases of the server configured in the form and shows them in the picker form
    ''' f_einstellungen_copy_db, marked as the source picker.
    ''' </summary>
    Private Sub Database_Determine_Click(sender As Object, e As EventArgs) Handles Database_Determine.Click


        Dim c_einstellungen As New Class_einstellungen
        Dim myerror As String

        Try

            c_einstellungen.status_show(Me, "", True)

            Dim cls As New Class_sql_copy
            cls.status_show(Me, "Datenbanken ermitteln ...", False)

            Dim cserver = ""
            Dim cinstance = ""
            Dim cdatabase = ""
            Dim csql_user = ""
            Dim csql_pwd = ""

            ' The wait cursor is set before any work, so every exit path below resets it to
            ' Default.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()


            ' Übergabe der Einstellungen des Formulars aus an die Klasse
            If cls.set_from_einstellungen_copy() = False Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Aufruf Routine check
            cls.cForm = Me
            cls.cMessage_show = True
            ' Only source-only mode is switched on, and every other listed flag is off.
            ' cCheck_File_copy is not set here, so it keeps whatever value Class_sql_copy starts
            ' with.
            cls.cCheck_Source_only = True
            cls.cCheck_Source_Database = False
            cls.cCheck_Source_Backup_Folder = False
            cls.cCheck_Destination_Database = False
            cls.cCheck_destination_Restore_Filename = False

            If cls.check() = False Then
                Me.Cursor = Cursors.Default
                'Das Ergebnis von cls.check() gibt an, ob die Werte korrekt (ex vorhanden, Formate ...) sind - Meldung wird in der Routine check geschrieben.
                Exit Sub
            End If

            ' Server, instance and login are taken from cls after check has run, not read from the
            ' text boxes. The database is left empty for the listing.
            cserver = cls.cGet_Server
            cinstance = cls.cGet_Instance
            cdatabase = ""
            csql_user = cls.cGet_SQL_User
            csql_pwd = cls.cGet_SQL_pwd

            Try

                Dim dt As New DataTable
                error_description = ""
                dt = class_h_db_sql_server.list_db(cserver, cinstance, cdatabase, csql_user, csql_pwd)
                If error_description <> "" Then
                    Me.Cursor = Cursors.Default
                    c_einstellungen.status_show(Me, error_description, True)
                    Exit Sub
                End If

                Try
                    Try
                        ' Any picker still open from an earlier lookup is closed before a new one
                        ' is made. The empty Catch absorbs the exception raised when the field is
                        ' Nothing or the form is already disposed.
                        f_einstellungen_copy_db.Close()
                    Catch ex As Exception

                    End Try

                    f_einstellungen_copy_db = New Einstellungen_copy_db

                    Dim toolTip1 As New ToolTip()
                    With f_einstellungen_copy_db
                        toolTip1.SetToolTip(.Database_cbo, "Datenbank wählen")
                        toolTip1.SetToolTip(.Button1, "Übernehmen")
                        ' Tag "Source" and the title mark this instance as the source picker. The
                        ' destination lookup creates the same form with Tag "Destination".
                        .Tag = "Source"
                        .Text = "Datenbank wählen (Quelle)"
                    End With

                    With f_einstellungen_copy_db.Database_cbo
                        ' The binding needs a Database_name column in the table returned by
                        ' list_db. Any exception from binding or showing the form falls into the
                        ' empty Catch below.
                        .DataSource = dt
                        .ValueMember = "Database_name"
                        .DisplayMember = "Database_name"
                    End With

                    ' The picker opens 200 pixels right of and below this form's top-left corner.
                    f_einstellungen_copy_db.Top = Me.Top + 200
                    f_einstellungen_copy_db.Left = Me.Left + 200

                    Me.Cursor = Cursors.Default
                    c_einstellungen.status_show(Me, "", False)
                    f_einstellungen_copy_db.Show()
                    f_einstellungen_copy_db.Database_cbo.Focus()
                    ' The list is dropped down at once so the user can choose straight away. The
                    ' destination lookup shows its picker without opening the list.
                    f_einstellungen_copy_db.Database_cbo.DroppedDown = True
                Catch ex As Exception

                End Try

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                myerror = Err.Description
                c_einstellungen.status_show(Me, myerror, True)
            End Try

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            myerror = Err.Description
            c_einstellungen.status_show(Me, myerror, True)
        End Try

    End Sub

    ''' <summary>
    ''' Same focus rule as the other option buttons, so only a user click on "same server" refreshes
    ''' the layout.
    ''' </summary>
    Private Sub destination_server_gleich_rb_CheckedChanged(sender As Object, e As EventArgs) Handles destination_server_gleich_rb.CheckedChanged
        Try
            Dim c_einstellungen As New Class_einstellungen
            If destination_server_gleich_rb.Focused Then
                c_einstellungen.einstellungen_copy_view()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When the user switches to another server, the text "\\Computername\" in file_destination,
    ''' which file_copy_CheckedChanged writes when no server is known, is replaced by the server
    ''' name. For example, with server srv1, "\\Computername\c$\tools\sql_copy\#DB#_copy.bak"
    ''' becomes "\\srv1\c$\tools\sql_copy\#DB#_copy.bak". Replace compares case-sensitively here, so
    ''' only exactly that spelling is replaced.
    ''' </summary>
    Private Sub destination_server_anderer_rb_CheckedChanged(sender As Object, e As EventArgs) Handles destination_server_anderer_rb.CheckedChanged
        Try
            Dim c_einstellungen As New Class_einstellungen
            If destination_server_anderer_rb.Focused Then
                Try
                    If destination_server_anderer_rb.Checked Then
                        If Len(destination_server.Text) > 0 Then
                            If Len(file_destination.Text) > 0 Then
                                file_destination.Text = Replace(file_destination.Text, "\\Computername\", "\\" & destination_server.Text & "\")
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try

                c_einstellungen.einstellungen_copy_view()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same focus rule as the source Windows option, applied to the destination side.
    ''' </summary>
    Private Sub Destination_Anmeldung_windows_rb_CheckedChanged(sender As Object, e As EventArgs) Handles Destination_Anmeldung_windows_rb.CheckedChanged
        Try
            Dim c_einstellungen As New Class_einstellungen
            If Destination_Anmeldung_windows_rb.Focused Then
                c_einstellungen.einstellungen_copy_view()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same focus rule, applied to the destination SQL-user option.
    ''' </summary>
    Private Sub destination_Anmeldung_user_rb_CheckedChanged(sender As Object, e As EventArgs) Handles destination_Anmeldung_user_rb.CheckedChanged
        Try
            Dim c_einstellungen As New Class_einstellungen
            If destination_Anmeldung_user_rb.Focused Then
                c_einstellungen.einstellungen_copy_view()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens f_einstellungen_copy_db_new prefilled for creating a database: the server from cls, a
    ''' name built from the source database, and a folder taken from the file list of the server.
    ''' </summary>
    Private Sub Destination_Database_new_Click(sender As Object, e As EventArgs) Handles Destination_Database_new.Click


        Try
            Dim cls As New Class_sql_copy
            cls.status_show(Me, "SQL-Server ermitteln ...", False)

            Dim cserver = ""
            Dim cinstance = ""
            Dim cdatabase = ""
            Dim csql_user = ""
            Dim csql_pwd = ""

            Dim csource_database = ""

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Übergabe der Einstellungen des Formulars aus an die Klasse
            If cls.set_from_einstellungen_copy() = False Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Aufruf Routine check
            cls.cForm = Me
            cls.cMessage_show = True
            ' Every listed check flag is off, including file copy, so the settings are only loaded
            ' into cls and passed through check before the server values are read.
            cls.cCheck_Source_only = False
            cls.cCheck_Source_Database = False
            cls.cCheck_Source_Backup_Folder = False
            cls.cCheck_Destination_Database = False
            cls.cCheck_destination_Restore_Filename = False
            cls.cCheck_File_copy = False
            If cls.check() = False Then
                Me.Cursor = Cursors.Default
                'Das Ergebnis von cls.check() gibt an, ob die Werte korrekt (ex vorhanden, Formate ...) sind - Meldung wird in der Routine check geschrieben.
                Exit Sub
            End If

            cserver = cls.cGet_Server
            cinstance = cls.cGet_Instance
            cdatabase = cls.cGet_Database
            csql_user = cls.cGet_SQL_User
            csql_pwd = cls.cGet_SQL_pwd

            ' The source database name is kept separately, because it is used below to suggest the
            ' new database name.
            csource_database = cls.cSource_Database

            ' This replaces the database read from cls just above; the file listing is queried
            ' with Master.
            cdatabase = "Master"

            Try
                Dim dt As New DataTable
                error_description = ""
                ' The file list is queried in the Master database. The first row's filename column
                ' supplies the suggested folder.
                dt = class_h_db_sql_server.list_db_info_files(cserver, cinstance, cdatabase, csql_user, csql_pwd)
                If error_description <> "" Then
                    Me.Cursor = Cursors.Default
                    ' This handler reports errors through cls.status_show, while the other lookups
                    ' use Class_einstellungen.status_show.
                    cls.status_show(Me, error_description, True)
                    Exit Sub
                End If

                Try
                    Try
                        f_einstellungen_copy_db_new.Close()
                    Catch ex As Exception

                    End Try

                    f_einstellungen_copy_db_new = New Einstellungen_copy_db_new

                    Dim toolTip1 As New ToolTip()

                    With f_einstellungen_copy_db_new
                        If csource_database <> "" Then
                            ' The suggested name is the source name with "_Sicherung" appended, so
                            ' Sales becomes Sales_Sicherung. An empty source name leaves the field
                            ' blank.
                            .destination_database.Text = csource_database & "_Sicherung"
                        End If
                        .Top = Me.Top + 200
                        .Left = Me.Left + 200
                        .destination_server.Text = cserver
                        ' The inner Catch means a missing column or a null filename only leaves
                        ' the folder box empty, while the rest of the form is still filled and
                        ' shown.
                        Try
                            If dt.Rows.Count > 0 Then
                                .destination_db_verzeichnis.Text = class_h_file.directory_get(dt.Rows(0)("filename"))
                            End If
                        Catch ex As Exception
                        End Try
                        toolTip1.SetToolTip(.destination_database, "Datenbank")
                        toolTip1.SetToolTip(.destination_server, "Server")
                        toolTip1.SetToolTip(.new_btn, "Datenbank erstellen")

                    End With

                    Me.Cursor = Cursors.Default
                    cls.status_show(Me, "", False)
                    f_einstellungen_copy_db_new.Show()
                Catch ex As Exception

                End Try

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Dim myerror = Err.Description
                cls.status_show(Me, myerror, True)
                Exit Sub
            End Try

        Catch ex As Exception
            ' This outer Catch only restores the cursor and shows no message.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Lists databases in the same way as Database_Determine_Click, but marks the picker as the
    ''' destination one and does not drop the list down. Unlike the source lookup, it sets
    ''' cCheck_Source_only and cCheck_File_copy to False.
    ''' </summary>
    Private Sub Destination_Database_determine_Click(sender As Object, e As EventArgs) Handles Destination_Database_determine.Click
        Dim c_einstellungen As New Class_einstellungen
        Dim myerror As String
        Try
            c_einstellungen.status_show(Me, "", True)

            Dim cls As New Class_sql_copy
            cls.status_show(Me, "Datenbanken ermitteln ...", False)

            Dim cserver = ""
            Dim cinstance = ""
            Dim cdatabase = ""
            Dim csql_user = ""
            Dim csql_pwd = ""

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Übergabe der Einstellungen des Formulars aus an die Klasse
            If cls.set_from_einstellungen_copy() = False Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Aufruf Routine check
            cls.cForm = Me
            cls.cMessage_show = True
            cls.cCheck_Source_only = False
            cls.cCheck_Source_Database = False
            cls.cCheck_Source_Backup_Folder = False
            cls.cCheck_Destination_Database = False
            cls.cCheck_destination_Restore_Filename = False
            cls.cCheck_File_copy = False

            If cls.check() = False Then
                Me.Cursor = Cursors.Default
                'Das Ergebnis von cls.check() gibt an, ob die Werte korrekt (ex vorhanden, Formate ...) sind - Meldung wird in der Routine check geschrieben.
                Exit Sub
            End If

            cserver = cls.cGet_Server
            cinstance = cls.cGet_Instance
            cdatabase = ""
            csql_user = cls.cGet_SQL_User
            csql_pwd = cls.cGet_SQL_pwd

            Try
                Dim dt As New DataTable
                error_description = ""
                dt = class_h_db_sql_server.list_db(cserver, cinstance, cdatabase, csql_user, csql_pwd)
                If error_description <> "" Then
                    Me.Cursor = Cursors.Default
                    c_einstellungen.status_show(Me, error_description, True)
                    Exit Sub
                End If

                Try
                    Try
                        f_einstellungen_copy_db.Close()
                    Catch ex As Exception

                    End Try

                    f_einstellungen_copy_db = New Einstellungen_copy_db

                    Dim toolTip1 As New ToolTip()
                    With f_einstellungen_copy_db
                        toolTip1.SetToolTip(.Database_cbo, "Datenbank wählen")
                        toolTip1.SetToolTip(.Button1, "Übernehmen")
                        ' Tag "Destination" and the title mark this instance of the shared picker
                        ' form as the destination picker.
                        .Tag = "Destination"
                        .Text = "Datenbank wählen (Ziel)"
                    End With

                    With f_einstellungen_copy_db.Database_cbo
                        .DataSource = dt
                        .ValueMember = "Database_name"
                        .DisplayMember = "Database_name"
                    End With

                    f_einstellungen_copy_db.Top = Me.Top + 200
                    f_einstellungen_copy_db.Left = Me.Left + 200

                    Me.Cursor = Cursors.Default
                    cls.status_show(Me, "", False)
                    f_einstellungen_copy_db.Show()
                Catch ex As Exception

                End Try

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                myerror = Err.Description
                c_einstellungen.status_show(Me, myerror, True)
            End Try

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            myerror = Err.Description
            c_einstellungen.status_show(Me, myerror, True)

        End Try
    End Sub

    ''' <summary>
    ''' When the user turns file copy on and file_source is empty, default paths are filled in.
    ''' file_destination is filled only if it is also empty, and the restore filename only if
    ''' file_destination was empty. The layout refresh runs both when the box is checked and when it
    ''' is unchecked.
    ''' </summary>
    Private Sub file_copy_CheckedChanged(sender As Object, e As EventArgs) Handles file_copy.CheckedChanged
        Try
            Dim c_einstellungen As New Class_einstellungen
            If file_copy.Focused Then
                If file_copy.Checked Then
                    If Len(file_source.Text) = 0 Then
                        file_source.Text = "c:\tools\sql_copy\#DB#_copy.bak"
                        If Len(file_destination.Text) = 0 Then
                            Dim computername = "Computername"
                            If Len(destination_server.Text) > 0 Then
                                computername = destination_server.Text
                            End If
                            ' The destination path uses the c$ share of destination_server. With
                            ' server srv1 it becomes "\\srv1\c$\tools\sql_copy\#DB#_copy.bak", and
                            ' with no server the literal Computername is used until a server is
                            ' entered.
                            file_destination.Text = "\\" + computername + "\c$\tools\sql_copy\#DB#_copy.bak"
                            If Len(destination_Restore_Filename.Text) = 0 Then
                                destination_Restore_Filename.Text = "c:\tools\sql_copy\#DB#_copy.bak"
                            End If
                        End If
                    End If
                End If
                c_einstellungen.einstellungen_copy_view()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills in the server name on leaving the box, whichever server option is selected. After the
    ''' first replacement the literal "\\Computername\" is gone, so changing the server afterwards
    ''' from srv1 to srv2 leaves the path on srv1.
    ''' </summary>
    Private Sub destination_server_Leave(sender As Object, e As EventArgs) Handles destination_server.Leave
        Try
            If Len(destination_server.Text) > 0 Then
                If Len(file_destination.Text) > 0 Then
                    file_destination.Text = Replace(file_destination.Text, "\\Computername\", "\\" & destination_server.Text & "\")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
