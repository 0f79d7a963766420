''' <summary>
''' Main window of the copy tool. The button, and in batch mode the Shown event, hand over to
''' Class_sql_copy.start. The Timer_Run tick performs the copy itself through allgemein.start_copy,
''' optionally mails the result, reports the outcome in the status label and returns the button to
''' its idle state. In batch mode the window closes after that tick, and the Timer_Abbruch tick also
''' closes it. A third timer fades the status text out.
''' </summary>
Public Class Form1

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Im Batchmodus startet der Copy ohne Rückfrage, sobald das Fenster angezeigt wird.
        If vbatchmodus Then
            Dim cls As New Class_sql_copy
            cls.start()
        End If
    End Sub

    Private Sub einstellungen_btn_Click(sender As Object, e As EventArgs) Handles einstellungen_btn.Click
        Dim c_einstellungen As New Class_einstellungen
        c_einstellungen.einstellungen_öffnen()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim cls As New Class_sql_copy
        cls.start()
    End Sub

    ''' <summary>
    ''' Führt den vorbereiteten Copy einmal aus; danach ist das Fenster wieder bereit, im
    ''' Batchmodus wird das Programm beendet.
    ''' </summary>
    Private Sub Timer_Run_Tick(sender As Object, e As EventArgs) Handles Timer_Run.Tick
        ' The timer and Button1 are switched off first, so the tick runs the copy only once and no
        ' second start can begin while it is running.
        Timer_Run.Enabled = False
        Button1.Enabled = False
        Dim cls As New Class_sql_copy
        Try
            allgemein.start_copy()
            ' The mail is created only when the send_mail setting read through nz is True.
            If nz(dt_einstellungen, 0, "send_mail", False) = True Then
                allgemein.create_mail()
            End If
            cls.status_show(Me, "Copy wurde beendet.", False)
        Catch ex As Exception
            ' An exception from the copy or the mail is shown as an error status instead of ending
            ' the tick, so the reset below still runs.
            cls.status_fehler_show(Me, Err.Description, True)
        End Try

        vstart_time_akt = 0
        Button1.Text = "SQL Copy"
        Button1.Image = My.Resources.data_copy
        Class_sql_copy.toolTip1.SetToolTip(Button1, "Copy starten")
        Button1.Enabled = True
        einstellungen_btn.Enabled = True

        If vbatchmodus Then Close()
    End Sub

    Private Sub Timer_Abbruch_Tick(sender As Object, e As EventArgs) Handles Timer_Abbruch.Tick
        Timer_Abbruch.Enabled = False
        Close()
    End Sub

    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            ' Each 15 ms tick lightens the text by 5 per channel. Starting from black, 50 steps
            ' reach 250, and on the next tick all channels would reach 255, so the text is cleared
            ' and the timer stops.
            Timer_status_ausblenden.Interval = 15
            Dim r As Integer = status.ForeColor.R + 5
            Dim g As Integer = status.ForeColor.G + 5
            Dim b As Integer = status.ForeColor.B + 5
            If b >= 255 And g >= 255 And r >= 255 Then
                Timer_status_ausblenden.Enabled = False
                status.Text = ""
                Application.DoEvents()
                Exit Sub
            End If
            status.ForeColor = Color.FromArgb(0, Math.Min(r, 255), Math.Min(g, 255), Math.Min(b, 255))
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

End Class
