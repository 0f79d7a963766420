''' <summary>
''' Edits one row of the SQL_User table and can delete it. Saving checks three required fields,
''' rejects the user name "sa", and refuses a server and user pair that another row already has.
''' When the ID box is empty it first inserts a row holding only a new ID, then copies the form
''' controls into that row and writes it back by ID. The ID textbox is the shared state: empty means
''' a new entry, a number means an existing row. Both save and delete end with a status message,
''' call status_ausblenden, call user_datagridview_view and close the form; the timer tick fades the
''' status text to white.
''' </summary>
Public Class Einstellungen_User

    Private Sub save_btn_Click(sender As Object, e As EventArgs) Handles save_btn.Click
        Dim value As String, feldname As String, err_msg As String
        Dim c As Control

        Dim c_einstellungen As New Class_einstellungen

        ' Clears any earlier message before validation starts; False is the flag used for
        ' non-error messages, as in the success message below.
        c_einstellungen.status_show(Me, "", False)
        Try
            ' Daten prüfen
            feldname = "Server"
            ' Each field is looked up by name, and a missing control stops the save with a message
            ' instead of reading from Nothing.
            c = Class_h_form_controls.control_get_by_name(Me, feldname)

            If IsNothing(c) Then
                err_msg = "Das Feld '" & feldname & "' wurde nicht gefunden."
                c_einstellungen.status_show(Me, err_msg, True)
                Exit Sub
            Else
                value = Class_h_form_controls.textbox_nz(c, "")
                ' Required field: an empty value stops the save and moves the focus to the control
                ' so the user can fill it in.
                If value = "" Then
                    err_msg = "Es wurde kein Server eingegeben."
                    c_einstellungen.status_show(Me, err_msg, True)
                    c.Focus()
                    Exit Sub
                End If
            End If

            feldname = "SQL_User"
            c = Class_h_form_controls.control_get_by_name(Me, feldname)

            If IsNothing(c) Then
                err_msg = "Das Feld '" & feldname & "' wurde nicht gefunden."
                c_einstellungen.status_show(Me, err_msg, True)
                Exit Sub
            Else
                value = Class_h_form_controls.textbox_nz(c, "")
                If value = "" Then
                    err_msg = "Es wurde kein SQL Benutzername eingegeben."
                    c_einstellungen.status_show(Me, err_msg, True)
                    c.Focus()
                    Exit Sub
                End If

                ' Only the exact text "sa" is rejected here.
                If value = "sa" Then
                    err_msg = "Der SQL Benutzername ist ungültig."
                    c_einstellungen.status_show(Me, err_msg, True)
                    c.Focus()
                    Exit Sub
                End If
            End If

            feldname = "SQL_pwd"
            c = Class_h_form_controls.control_get_by_name(Me, feldname)

            If IsNothing(c) Then
                err_msg = "Das Feld '" & feldname & "' wurde nicht gefunden."
                c_einstellungen.status_show(Me, err_msg, True)
                Exit Sub
            Else
                value = Class_h_form_controls.textbox_nz(c, "")
                If value = "" Then
                    err_msg = "Es wurde kein Kennwort eingegeben."
                    c_einstellungen.status_show(Me, err_msg, True)
                    c.Focus()
                    Exit Sub
                End If
            End If


            ' Zero marks a new entry and becomes a real id in the insert step below.
            Dim eintrag_id As Long = 0
            If Len(Me.ID.Text) > 0 Then
                eintrag_id = CInt(Me.ID.Text)
            End If

            Dim tb As String = "SQL_User"

            Dim dt_check_samedata As New DataTable
            Class_h.error_description = ""
            ' Finds rows with the same server and user under another id; single quotes are doubled
            ' so a name like O'Neil becomes O''Neil inside the literal. For a new entry the id is
            ' still 0 at this point.
            dt_check_samedata = class_h_db.db_to_dt("select * from [" & tb & "] where server = '" & Replace(Server.Text, "'", "''") & "' AND SQL_User = '" & Replace(SQL_User.Text, "'", "''") & "' AND id <>" & eintrag_id, False, "")

            ' error_description was cleared just before the query, so a non-empty value here means
            ' the query failed.
            If Not Class_h.error_description = "" Then
                err_msg = "Beim Zugriff auf die Tabelle '" & tb & "' ist ein Fehler aufgetreten (" & Class_h.error_description & ")."
                c_einstellungen.status_show(Me, err_msg, True)
                Exit Sub
            End If

            ' Any matching row blocks the save and moves the focus to the Server box.
            If dt_check_samedata.Rows.Count > 0 Then
                err_msg = "Es gibt bereits einen Eintrag mit dem Benutzernamen '" & Server.Text & "'."
                c_einstellungen.status_show(Me, err_msg, True)
                Server.Focus()
                Exit Sub
            End If


            ' Neuen Datensatz einfügen?
            If eintrag_id = 0 Then
                ' The new row holds only its ID, so the load and write-back below always work on
                ' an existing row.
                eintrag_id = class_h_db.get_next_id(tb)
                Dim sql_text As String = "INSERT INTO [" & tb & "] (ID) VALUES (" & eintrag_id & ")"
                Class_h.error_description = ""
                class_h_db.db_execute(sql_text, False)
                If Not Class_h.error_description = "" Then
                    c_einstellungen.status_show(Me, Class_h.error_description, True)
                    Exit Sub
                End If
                ' A retry after a failed step below saves into this row instead of adding another.
                Me.ID.Text = eintrag_id
            End If


            Dim dt As New DataTable
            ' Loads the one row (new or existing) that dt_save fills from the controls.
            dt = class_h_db.db_to_dt("select * from [" & tb & "] where id =" & eintrag_id, False, "")
            If Not Class_h.error_description = "" Then
                err_msg = "Beim Laden des Eintrags ist ein Fehler aufgetreten (" & Class_h.error_description & ")."
                c_einstellungen.status_show(Me, err_msg, True)
                Exit Sub
            End If

            ' Felder, die nicht aus den Controls des Formulars gefüllt werden
            Dim excludeFields As String = "Typ;WindowsAuthentication;Port"

            ' Formular Daten in DataTable übernehmen
            Dim tmp_error As String = ""
            ' On failure tmp_error carries the text that is shown to the user.
            If Not Class_h_Form.dt_save(Me, dt, -1, excludeFields, False, "Speichern", tmp_error) Then
                c_einstellungen.status_show(Me, tmp_error, True)
                Exit Sub
            End If

            ' DataTable im Formular Session in DB speichern
            If Not class_h_db.dt_to_db(dt, tb, "ID") Then
                c_einstellungen.status_show(Me, Class_h.error_description, True)
                Exit Sub
            End If

            c_einstellungen.status_show(Me, "Eintrag wurde gespeichert.", False)
            ' The entry's id is passed to user_datagridview_view before this form closes.
            c_einstellungen.status_ausblenden(Me, 1)
            c_einstellungen.user_datagridview_view(eintrag_id)
            Me.Close()


        Catch ex As Exception
            ' Any exception, for example CInt on a non-numeric ID text, ends up here as a status
            ' message.
            err_msg = Err.Description
            c_einstellungen.status_show(Me, err_msg, True)
        End Try
    End Sub

    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            ' Every tick sets the interval to 15 ms, so a different starting interval only affects
            ' the first tick.
            Timer_status_ausblenden.Interval = 15

            Dim r, g, b As Integer

            ' RGB-Farben aus status text lesen
            r = Me.status.ForeColor.R
            g = Me.status.ForeColor.G
            b = Me.status.ForeColor.B

            ' heller machen
            b = b + 5
            r = r + 5
            g = g + 5

            ' Stoppen wenn ganz weiß
            If b >= 255 And g >= 255 And r >= 255 Then
                Timer_status_ausblenden.Enabled = False
                Me.status.Text = ""
                Application.DoEvents()
                Exit Sub
            End If

            ' Clamping only matters when the channels started at different values, so that one
            ' passes 255 before the others.
            If b > 255 Then b = 255
            If r > 255 Then r = 255
            If g > 255 Then g = 255
            Me.status.ForeColor = Color.FromArgb(0, r, g, b)

            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub delete_btn_Click(sender As Object, e As EventArgs) Handles delete_btn.Click

        Dim c_einstellungen As Class_einstellungen = New Class_einstellungen()

        ' DefaultButton2 makes "No" the default, so pressing Enter does not delete the entry.
        If MsgBox("Soll der Eintrag gelöscht werden?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Eintrag löschen") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim tb As String = "SQL_user"

        Try
            Dim eintrag_id As Long = 0

            ' An empty ID text gives id 0.
            If Len(Me.ID.Text) > 0 Then
                eintrag_id = CInt(Me.ID.Text)
            End If

            ' Same check as in save: the description is cleared first, and non-empty text after
            ' the call means the delete failed.
            Class_h.error_description = ""
            class_h_db.db_execute("delete * from " & tb & " where id = " & eintrag_id, False)
            If Not Class_h.error_description = "" Then
                c_einstellungen.status_show(Me, Class_h.error_description, True)
                Exit Sub
            End If


            c_einstellungen.status_show(Me, "Eintrag wurde gelöscht.", False)
            c_einstellungen.status_ausblenden(Me, 1)
            ' After a delete, 0 is passed instead of an entry id.
            c_einstellungen.user_datagridview_view(0)
            Me.Close()

        Catch ex As Exception
            c_einstellungen.status_show(Me, Err.Description, True)
        End Try
    End Sub


    Private Sub Einstellungen_User_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim myPen As Pen
        ' Draws a 1-pixel dark gray line at y = 100 from x = 0 to 900 on every repaint; the pen is
        ' disposed each time.
        myPen = New Pen(Color.DarkGray, 1)
        e.Graphics.DrawLine(myPen, 0, 100, 900, 100)
        myPen.Dispose()
    End Sub
End Class
