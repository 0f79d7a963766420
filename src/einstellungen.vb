' Code-behind of a settings window that checks and saves mail and general settings, sends a test
' mail, opens editors for copy and user entries from two grids, and fades out the status label.
' Saving runs in a fixed order: it checks the SMTP fields if mail sending is on and the sender is
' not in the internal domain, copies the form values into allgemein.dt_einstellungen with
' Class_h_Form.dt_save, writes that table to the einstellungen table keyed on version, and then
' applies the batch-mode flag to the main window title. Each handler makes a fresh
' Class_einstellungen to show status messages or open editors. The form's status label and
' Timer_status_ausblenden are the state the handlers share.
Imports System.Windows.Forms

Public Class einstellungen
    Private Sub send_mail_CheckedChanged(sender As Object, e As EventArgs) Handles send_mail.CheckedChanged
        ' The handler runs on every change of Checked but only acts when the checkbox has focus,
        ' so a change made in code while focus is elsewhere does not open the mail parameters.
        If send_mail.Focused Then
            'anzeige der mail-parameter
            Dim c_einstellungen = New Class_einstellungen
            c_einstellungen.einstellungen_mail_view()
        End If
    End Sub
    Private Sub save_btn_Click(sender As Object, e As EventArgs) Handles save_btn.Click
        status.Text = ""
        Dim c_einstellungen = New Class_einstellungen
        Dim controlname, test As String
        Dim tmp As Integer, test_c As Control, meldung As String
        Dim internes_mail As Boolean = False , tmp_absender_mail as string = ""
        ' If the sender box is empty, tmp_absender_mail stays "" and the suffix test below cannot
        ' match.
        If len(SMTP_from.Text) > 0 then tmp_absender_mail = SMTP_from.Text

        ' Strings.Right returns the whole string when it is shorter than 13 characters. A sender
        ' ending in the internal domain suffix sets internes_mail, and the SMTP field checks below
        ' are then skipped.
        If Strings.Right(tmp_absender_mail, 13) = "@firm.example" Then internes_mail = True

        Try
            ' The SMTP fields are checked only when mail sending is on and the sender is external.
            ' Each failed check shows its message, focuses the control and leaves without saving
            ' anything.
            If send_mail.Checked And internes_mail = false Then
                controlname = "SMTP_Server"
                test_c = Class_h_form_controls.control_get_by_name(Me, controlname)
                ' Only this first lookup is checked for Nothing. The later lookups call Focus on
                ' the control they find and do not test it first.
                If IsNothing(test_c) Then
                    meldung = "Das Feld '" & controlname & "' wurde nicht gefunden."
                    c_einstellungen.status_show(Me, meldung, True)
                    Exit Sub
                End If
                test = Class_h_form_controls.textbox_nz(test_c, "")
                If test = "" Then
                    meldung = "Es wurde kein SMTP-Server eingegeben."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                End If
                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_Server_Port")
                ' The port is the only field read with "25" as the fallback argument, where the
                ' others pass "".
                test = Class_h_form_controls.textbox_nz(test_c, "25")
                Try
                    ' CInt throws on text that is not a number or is out of Integer range. The
                    ' inner Catch turns that into the invalid-port message. No port range is
                    ' enforced here.
                    tmp = CInt(test)
                Catch ex As Exception
                    meldung = "Das Port ist ungültig."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                End Try

                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_from")
                test = Class_h_form_controls.textbox_nz(test_c, "")
                If test = "" Then
                    meldung = "Es wurde kein Absender (SMTP from) eingegeben."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                End If
                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_to")
                test = Class_h_form_controls.textbox_nz(test_c, "")
                If test = "" Then
                    meldung = "Es wurde kein Empfänger (SMTP to) eingegeben."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                End If
            End If

            Dim tmp_error As String = ""

            ' The form values are first copied into the in-memory table. If this fails, the
            ' database is not touched and dt_save's own error text is shown.
            If Class_h_Form.dt_save(allgemein.f_einstellungen, allgemein.dt_einstellungen, -1, "version", False, "Einstellungen", tmp_error) = False Then
                c_einstellungen.status_show(Me, tmp_error, True)
                Exit Sub
            End If

            ' The table is written only after dt_save succeeds, keyed on the "version" column. On
            ' failure the message is taken from Class_h.error_description.
            If class_h_db.dt_to_db(allgemein.dt_einstellungen, "einstellungen", "version") = False Then
                c_einstellungen.status_show(Me, Class_h.error_description, True)
                Exit Sub
            End If

            ' The batch flag and the main window title change only after both saves have
            ' succeeded.
            allgemein.vbatchmodus = Batchmodus.checked
            if allgemein.vbatchmodus then
                allgemein.f.text = "SQL Copy (Batchmodus)"
            else
                allgemein.f.text = "SQL Copy"
            end if
            c_einstellungen.status_show(Me, "Einstellungen wurden gespeichert.", False)
            ' The success message is handed to status_ausblenden with 4. The mail test passes 2
            ' for the same step.
            c_einstellungen.status_ausblenden(Me, 4)
        Catch ex As Exception
            ' Any other exception during saving is shown through Err.Description in the error
            ' style.
            meldung = Err.Description
            c_einstellungen.status_show(Me, meldung, True)
        End Try
    End Sub
    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            ' The interval is reset to 15 on every tick, so whatever interval started the timer
            ' governs only its first tick.
            Timer_status_ausblenden.Interval = 15
            Dim r As Integer = status.ForeColor.R
            Dim g As Integer = status.ForeColor.G
            Dim b As Integer = status.ForeColor.B

            ' Each tick lightens all three channels by 5. Text starting at (255,0,0) clamps red at
            ' 255 and reaches green = blue = 255 on tick 51, about 765 ms at 15 ms per tick.
            b += 5 : r += 5 : g += 5
            ' Once all three channels reach 255, the timer stops and the text is cleared, without
            ' applying that last colour.
            If b >= 255 And g >= 255 And r >= 255 Then
                Timer_status_ausblenden.Enabled = False
                status.Text = ""
                Application.DoEvents()
                Exit Sub
            End If
            ' The clamping keeps Color.FromArgb from throwing when one channel reaches 255 before
            ' the others.
            If b > 255 Then b = 255
            If r > 255 Then r = 255
            If g > 255 Then g = 255
            status.ForeColor = Color.FromArgb(0, r, g, b)

            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub copy_datagridview_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles copy_datagridview.CellContentClick
        Try
            ' bearbeiten-Schaltfläche wurde angeklickt!
            Dim c_einstellungen = New Class_einstellungen
            ' A click on the header row gives RowIndex -1, so the Item lookup throws and the empty
            ' Catch ignores it.
            Dim i As Integer = e.RowIndex
            ' The entry's ID comes from the column named "ID", and its row is passed 1-based as i
            ' + 1.
            Dim ID As Long = CLng(copy_datagridview.Item("ID", i).Value)
            c_einstellungen.copy_bearbeiten(ID, i + 1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub backup_new_btn_Click(sender As Object, e As EventArgs) Handles backup_new_btn.Click
        Dim c_einstellungen = New Class_einstellungen
        ' Passes 0 for both the ID and the row, which user_new_btn_Click also does for the user
        ' editor.
        c_einstellungen.copy_bearbeiten(0, 0)
    End Sub
    Private Sub copy_datagridview_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles copy_datagridview.CellMouseEnter
        ' The row header has column index -1, which gives "" here.
        Dim columnName As String = New Class_Allgemein().gridview_get_columname(copy_datagridview, e.ColumnIndex)
        ' The hand cursor is chosen by column name, unlike the user grid, which goes by column
        ' position.
        If columnName = "bearbeiten" Then
            copy_datagridview.Cursor = Cursors.Hand
            Application.DoEvents()
        Else
            copy_datagridview.Cursor = Cursors.Default
            Application.DoEvents()
        End If
    End Sub
    Private Sub Mail_test_btn_Click(sender As Object, e As EventArgs) Handles Mail_test_btn.Click
        Dim tmp_smtp_Server As String = ""
        Dim tmp_smtp_Server_port As Integer = 0
        ' In the internal-sender branch, the fixed server settings below override this checkbox
        ' value.
        Dim tmp_smtp_server_SSL As Boolean = SMTP_SSL.Checked
        Dim tmp_smtp_user As String = ""
        Dim tmp_smtp_pwd As String = ""
        Dim tmp_smtp_from As String = ""
        Dim tmp_smtp_to As String = ""
        Dim tmp_smtp_cc As String = ""

        Dim test As String
        Dim test_c As Control, meldung As String

        Dim c_einstellungen As New Class_einstellungen
        c_einstellungen.status_show(Me, "", True)

        ' The sender and recipients are read first without checks, because the internal-sender
        ' test needs them before anything is checked. Errors here are ignored.
        Try
            test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_from")
            test = Class_h_form_controls.textbox_nz(test_c, "")
            tmp_smtp_from = test
            test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_to")
            test = Class_h_form_controls.textbox_nz(test_c, "")
            tmp_smtp_to = test
            test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_cc")
            test = Class_h_form_controls.textbox_nz(test_c, "")
            tmp_smtp_cc = test
        Catch ex As Exception
        End Try

        Try
            ' ----------------
            ' Sende mail

            If Strings.Right(tmp_smtp_from, 13) = "@firm.example" Then
                ' intern
                If (InStr(tmp_smtp_to, "notify@mail.example") = 0 And InStr(tmp_smtp_cc, "notify@mail.example") = 0) Or Replace(Replace(Replace(tmp_smtp_to & tmp_smtp_cc, "notify@mail.example", ""), ";", ""), " ", "") <> "" Then
                    ' Internal senders may only mail the fixed notification address, in To or in
                    ' CC. InStr returns 0 when the address is missing from both; any text left
                    ' once that address and the separators are taken out is another recipient.
                    c_einstellungen.status_show(Me, "Ungültiger Empfänger", True)
                    Exit Sub
                End If
                ' Internal senders always use these fixed server, port 587, SSL and login values
                ' in place of the form's fields.
                tmp_smtp_server = "smtp.world4you.com"
                tmp_smtp_server_port = 587
                tmp_smtp_server_SSL = True
                tmp_smtp_user = "status@firm.example"
                tmp_smtp_pwd = "<SMTP_PASSWORD>"
            Else
                ' extern
                ' SMTP Server abfragen und prüfen ob eingegeben
                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_Server")
                ' The external branch repeats the save handler's checks and also reads the
                ' optional user and password.
                test = Class_h_form_controls.textbox_nz(test_c, "")
                If test = "" Then
                    meldung = "Es wurde kein SMTP-Server eingegeben."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                Else
                    tmp_smtp_server = test
                End If

                ' SMTP Server Port abfragen und prüfen ob eingegeben
                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_Server_Port")
                test = Class_h_form_controls.textbox_nz(test_c, "25")
                Try
                    tmp_smtp_server_port = CInt(test)
                Catch ex As Exception
                    meldung = "Das Port ist ungültig."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                End Try

                ' An empty user or password is passed on as "" and is not rejected here.
                test_c = Class_h_form_controls.control_get_by_name(Me, "mail_User")
                tmp_smtp_user = Class_h_form_controls.textbox_nz(test_c, "")
                test_c = Class_h_form_controls.control_get_by_name(Me, "mail_pwd")
                tmp_smtp_pwd = Class_h_form_controls.textbox_nz(test_c, "")

                ' SMTP from abfragen und prüfen ob eingegeben
                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_from")
                test = Class_h_form_controls.textbox_nz(test_c, "")
                If test = "" Then
                    meldung = "Es wurde kein Absender (SMTP from) eingegeben."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                Else
                    tmp_smtp_from = test
                End If

                ' SMTP to abfragen und prüfen ob eingegeben
                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_to")
                test = Class_h_form_controls.textbox_nz(test_c, "")
                If test = "" Then
                    meldung = "Es wurde kein Empfänger (SMTP to) eingegeben."
                    c_einstellungen.status_show(Me, meldung, True)
                    test_c.Focus()
                    Exit Sub
                Else
                    tmp_smtp_to = test
                End If

                ' SMTP cc abfragen und prüfen ob eingegeben
                test_c = Class_h_form_controls.control_get_by_name(Me, "SMTP_cc")
                test = Class_h_form_controls.textbox_nz(test_c, "")
                If test <> "" Then
                    tmp_smtp_cc = test
                End If
            End If

            Dim tmp_error As String = ""
            ' The shared error text is cleared before sending, so a failure shows this call's
            ' message and not one left from an earlier call.
            Class_h.error_description = ""
            ' The port is passed as text via CStr. The subject and body mark this as a test mail.
            If Class_h_internet.eMail_send(tmp_smtp_from, "", tmp_smtp_to, tmp_smtp_cc, "", "SQL Copy: Test", False, "Test von sql_copy.exe", "", False, tmp_smtp_server, CStr(tmp_smtp_server_port), tmp_smtp_server_SSL, tmp_smtp_user, tmp_smtp_pwd, "", "") = False Then
                tmp_error = Class_h.error_description
                c_einstellungen.status_show(Me, tmp_error, True)
                Exit Sub
            End If
            c_einstellungen.status_show(Me, "Testmail wurde versendet.", False)
            ' As in the save handler, the success message is followed by status_ausblenden, here
            ' with 2.
            c_einstellungen.status_ausblenden(Me, 2)
        Catch ex As Exception
            c_einstellungen.status_show(Me, Err.Description, True)
        End Try
    End Sub
    Private Sub SMTP_Server_Port_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SMTP_Server_Port.KeyPress
        'Nur Zahlen eingeben
        Select Case e.KeyChar
            ' Only the digits 0 to 9 and Backspace are let through. Any other typed key is
            ' discarded by setting Handled.
            Case "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "0"c, Convert.ToChar(Keys.Back)
            Case Else
                e.Handled = True
        End Select
    End Sub
    Private Sub user_datagridview_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles user_datagridview.CellContentClick
        Try
            ' bearbeiten-Schaltfläche wurde angeklickt!
            Dim c_einstellungen = New Class_einstellungen
            Dim i As Integer = e.RowIndex
            ' Unlike the copy grid, the user ID is read by position from column 1, and the row is
            ' passed 1-based.
            Dim ID As Long = CLng(user_datagridview.Item(1, i).Value)
            c_einstellungen.user_bearbeiten(ID, i + 1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub user_datagridview_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles user_datagridview.CellMouseEnter
        Dim ColIndex As Integer = e.ColumnIndex
        ' Column 0 is the only column treated as the edit column and given the hand cursor.
        Select Case ColIndex
            Case 0
                user_datagridview.Cursor = Cursors.Hand
                Application.DoEvents()
            Case Else
                user_datagridview.Cursor = Cursors.Default
                Application.DoEvents()
        End Select
    End Sub
    Private Sub user_new_btn_Click(sender As Object, e As EventArgs) Handles user_new_btn.Click
        Dim c_einstellungen = New Class_einstellungen
        ' Passes 0 for both the ID and the row, as backup_new_btn_Click does for copy entries.
        c_einstellungen.user_bearbeiten(0, 0)
    End Sub
    Private Sub copy_btn_Click(sender As Object, e As EventArgs) Handles copy_btn.Click
        Dim c_einstellungen = New Class_einstellungen
        Try
            Dim ID As Long
            ' Nothing happens when no row is selected. With several rows selected, only the first
            ' in SelectedRows is used.
            If copy_datagridview.SelectedRows.Count > 0 Then
                Dim i As Integer = copy_datagridview.SelectedRows(0).Index
                ID = CLng(copy_datagridview.Item("ID", i).Value)
                c_einstellungen.copy_bearbeiten(ID, i + 1)
                ' These lines run after copy_bearbeiten returns. They clear the ID field of
                ' allgemein.f_einstellungen_copy, retitle it as a copy and hide its delete button.
                allgemein.f_einstellungen_copy.ID.Text = ""
                allgemein.f_einstellungen_copy.Text = "Neuer Eintrag (Kopie)"
                allgemein.f_einstellungen_copy.delete_btn.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
