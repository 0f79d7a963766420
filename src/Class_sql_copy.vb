' Holds the settings of one SQL copy job (source connection and backup location, destination
' connection and restore file, optional file copy) in public fields, checks them, and drives the
' start and cancel of a run. The fields are filled either from one row of the shared table dt_copy
' by set_from_dt_copy or from the controls of f_einstellungen_copy by set_from_einstellungen_copy.
' check reads only these fields, so one of the two must run first. check then settles the
' connection values in the cGet_ fields. dt_copy_create loads the active jobs and adds result
' columns; start uses it before a run. The status helpers write coloured texts into labels named
' "status" and "status_fehler" and arm a timer that hides them.
Imports System.ComponentModel
Imports System.Data.Common
''' <summary>
''' One instance carries one job at a time: each set_from_ call overwrites the fields one by one,
''' and fields that a branch skips keep the value of the job read before.
''' </summary>
Public Class Class_sql_copy

    ''' <summary>
    ''' Form on which check shows its messages and moves the focus to the failing control.
    ''' </summary>
    Public cForm As System.Windows.Forms.Form
    Public cForm_name As String
    ''' <summary>
    ''' Text of the last failure from check, set even when it is not displayed.
    ''' </summary>
    Public cMessage As String
    ''' <summary>
    ''' When True, check also writes cMessage in red into the status label of cForm.
    ''' </summary>
    Public cMessage_show As Boolean

    '## Quelle
    Public cSource_Server As String = ""
    ''' <summary>
    ''' Optional; check passes it on to cGet_Instance unchanged, empty included.
    ''' </summary>
    Public cSource_Instance As String = ""
    ''' <summary>
    ''' When True, check clears the source SQL user and password, both here and in the cGet_ fields.
    ''' </summary>
    Public cSource_WindowsAuthentication As Boolean
    Public cSource_SQL_User As String = ""
    Public cSource_SQL_pwd As String = ""
    Public cSource_Database As String = ""
    ''' <summary>
    ''' Checked only for being non-empty, and only while cCheck_Source_Backup_Folder is True.
    ''' </summary>
    Public cSource_Backup_Folder As String = ""
    ''' <summary>
    ''' check requires it when the destination is on another server, and also when file copy is
    ''' checked and switched on.
    ''' </summary>
    Public csource_Backup_Filename As String = ""
    '## Ziel
    Public cDestination_Server_same As Boolean = False
    ''' <summary>
    ''' Ignored by check while cDestination_Server_same is True; set_from_dt_copy fills it from the
    ''' source server when the row leaves it empty.
    ''' </summary>
    Public cDestination_Server As String = ""
    Public cDestination_Instance As String = ""
    Public cDestination_WindowsAuthentication As Boolean
    Public cDestination_SQL_User As String = ""
    Public cDestination_SQL_pwd As String = ""
    Public cDestination_Database As String = ""
    ''' <summary>
    ''' Required by check only for a destination on another server and only while
    ''' cCheck_destination_Restore_Filename is True.
    ''' </summary>
    Public cDestination_Restore_Filename As String = ""
    ''' <summary>
    ''' check forces it to False when file copy is checked but cFile_copy is off.
    ''' </summary>
    Public cfile_copy_delete_after_backup As Boolean = False
    '## Ziel (Rechte für Benutzer)
    Public cDestination_User_restore As Boolean = False

    '## Holen
    Public cGet_Server As String = ""
    ''' <summary>
    ''' The cGet_ fields hold the connection that check settles on. It first takes the source
    ''' values, then overwrites them with the destination values when the destination is on another
    ''' server and cCheck_Source_only is False. Example: source on server A and destination on
    ''' server B gives cGet_Server = B.
    ''' </summary>
    Public cGet_Instance As String = ""
    Public cGet_WindowsAuthentication As Boolean
    Public cGet_SQL_User As String = ""
    Public cGet_SQL_pwd As String = ""
    ''' <summary>
    ''' Ends as the destination database when that passes its checks outside source-only mode;
    ''' otherwise it stays at the source database or at an earlier value.
    ''' </summary>
    Public cGet_Database As String = ""

    '## Datei-Kopieren
    Public cFile_copy As Boolean = False
    ''' <summary>
    ''' cFile_source and cFile_destination are required only when cCheck_File_copy and cFile_copy
    ''' are both True.
    ''' </summary>
    Public cFile_source As String = ""
    Public cFile_destination As String = ""

    '## Check
    Public cCheck_Source_only As Boolean = False
    ''' <summary>
    ''' When False, an empty source database is accepted, and cGet_Database is not taken from it.
    ''' </summary>
    Public cCheck_Source_Database As Boolean = True
    ''' <summary>
    ''' When False, the source backup folder may stay empty.
    ''' </summary>
    Public cCheck_Source_Backup_Folder As Boolean = True
    ''' <summary>
    ''' When False, an empty destination database jumps past every destination database test.
    ''' </summary>
    Public cCheck_Destination_Database As Boolean = True
    ''' <summary>
    ''' Has an effect only when cDestination_Server_same is False.
    ''' </summary>
    Public cCheck_destination_Restore_Filename As Boolean = True
    ''' <summary>
    ''' Off by default, so check ignores the file copy fields unless the caller switches this on.
    ''' </summary>
    Public cCheck_File_copy As Boolean = False

    '## Tooltip-Control: one for the start/cancel button, however often it is clicked
    Friend Shared toolTip1 As New ToolTip()

    ''' <summary>
    ''' Starts the form's hide timer, with the interval converted from seconds to milliseconds: 1
    ''' gives 1000 ms and 5 gives 5000 ms. The form is chosen by its lower-cased name.
    ''' "einstellungen" uses f_einstellungen's timer; a name equal to f.Name uses f's timer; any
    ''' other form sets no timer. Errors are swallowed.
    ''' </summary>
    Sub status_ausblenden(f1 As System.Windows.Forms.Form, xsekunden As Integer)
        '--- status nach x-Sekunden ausblenden
        Try
            Select Case LCase(f1.Name)
                Case "einstellungen"
                    f_einstellungen.Timer_status_ausblenden.Interval = xsekunden * 1000
                    f_einstellungen.Timer_status_ausblenden.Enabled = True
                Case f.Name
                    f.Timer_status_ausblenden.Interval = xsekunden * 1000
                    f.Timer_status_ausblenden.Enabled = True
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes xtext into the control named "status" on f1, in red when xerror is True and navy
    ''' otherwise. If the control is not found or the access fails, the exception is swallowed, so
    ''' showing a status never interrupts the caller.
    ''' </summary>
    Sub status_show(f1 As System.Windows.Forms.Form, xtext As String, xerror As Boolean)

        Try
            Dim feld As System.Windows.Forms.Control
            feld = control_get_by_name(f1, "status")
            If xerror Then
                feld.ForeColor = System.Drawing.Color.Red
            Else
                feld.ForeColor = System.Drawing.Color.Navy
            End If
            feld.Text = xtext
            ' Lets the label repaint right away, even when the caller goes on with long work on
            ' the UI thread.
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as status_show, but targets the "status_fehler" label, which dt_copy_create and
    ''' dt_user_create use for load errors.
    ''' </summary>
    Sub status_fehler_show(f1 As System.Windows.Forms.Form, xtext As String, xerror As Boolean)
        Try
            Dim feld As System.Windows.Forms.Control
            feld = control_get_by_name(f1, "status_fehler")
            If xerror Then
                feld.ForeColor = System.Drawing.Color.Red
            Else
                feld.ForeColor = System.Drawing.Color.Navy
            End If
            feld.Text = xtext
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Button1 toggles: while Timer_Run is enabled a click cancels, otherwise it starts a run.
    ''' Without settings (v_db_name empty) or after an access error there is nothing to run, so it
    ''' takes the cancel path, which ends the program through Timer_Abbruch.
    ''' </summary>
    Public Sub start()
        ' Holds the MsgBox answer, which is compared with vbNo.
        Dim x As Integer
        ' Disabled on every click, so a shutdown countdown armed by an earlier click stops before
        ' the branch below decides again.
        f.Timer_Abbruch.Enabled = False
        ' Or evaluates all three conditions; if any one is true, the click takes the cancel path.
        If f.Timer_Run.Enabled Or v_db_name = "" Or v_db_zugriff_fehler Then
            'Abbrechen
            status_show(f, "", False)
            f.Timer_Run.Enabled = False
            vstart_time_akt = 0
            f.Button1.Text = "SQL Copy"
            f.Button1.Image = My.Resources.data_copy
            toolTip1.SetToolTip(f.Button1, "Copy starten")
            ' Without settings or after an access error, Button1 is disabled so that only the
            ' settings button stays usable. Timer_Abbruch then fires after 5000 ms, that is 5
            ' seconds.
            If v_db_name = "" Or v_db_zugriff_fehler Then
                f.einstellungen_btn.Enabled = True
                f.Button1.Enabled = False
                f.Timer_Abbruch.Interval = 5000
                f.Timer_Abbruch.Enabled = True
            Else
                ' A cancel by the user shows its message for 1 second: status_ausblenden turns 1
                ' into a 1000 ms interval.
                status_show(f, "Copy wurde abgebrochen", False)
                status_ausblenden(f, 1)
                f.einstellungen_btn.Enabled = True
            End If
        Else
            '## Start
            If Not vbatchmodus Then
                ' When loading fails or no active row exists, dt_copy_create has already shown the
                ' reason in status_fehler. The buttons then stay as they were.
                If Not dt_copy_create() Then
                    Exit Sub
                End If
                Dim toptext As String
                ' The prompt lists jobs as "source_Database -> Destination_Database". With 3 rows,
                ' row 0 starts toptext and the loop adds rows 1 and 2 on new lines, so the
                ' question reads "Sollen 3 Copy-Jobs durchgeführt werden?".
                toptext = nz(dt_copy, 0, "source_Database", "") & " -> " & nz(dt_copy, 0, "Destination_Database", "")
                If dt_copy.Rows.Count = 1 Then
                    x = MsgBox("Soll ein Copy-Job (" & toptext & ") durchgeführt werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Copy")
                Else
                    For xr = 1 To dt_copy.Rows.Count - 1
                        toptext = toptext & vbCrLf & nz(dt_copy, xr, "source_Database", "") & " -> " & nz(dt_copy, xr, "Destination_Database", "")
                    Next
                    x = MsgBox("Sollen " & dt_copy.Rows.Count & " Copy-Jobs durchgeführt werden?" & vbCrLf & vbCrLf & toptext, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Copy")
                End If
                ' On No, nothing changes, and Button1 still offers the start.
                If x = vbNo Then
                    Exit Sub
                End If
            End If
            ' Enabling Timer_Run is the only start step here. The settings button is locked while
            ' the run is on, and Button1 switches to its cancel look so the next click takes the
            ' cancel path above.
            f.einstellungen_btn.Enabled = False
            f.Timer_Run.Enabled = True
            f.Button1.Text = "Abbrechen"
            f.Button1.Image = My.Resources.forbidden
            toolTip1.SetToolTip(f.Button1, "Abbrechen")
        End If
    End Sub
    ''' <summary>
    ''' Looks the control up by name on cForm and focuses it. A missing control is ignored, so check
    ''' can call it with any status_name.
    ''' </summary>
    Sub fokus(f1 As System.Windows.Forms.Form, xfeld As String)
        Try
            Dim feld As System.Windows.Forms.Control
            feld = control_get_by_name(cForm, xfeld)
            feld.Focus()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Tests the job fields in a fixed order and stops at the first failure. On a failure it sets
    ''' cMessage, shows it if cMessage_show is True, focuses the control named by status_name and
    ''' returns False. Each passing step copies its value into the matching cGet_ field, so later
    ''' steps can overwrite the ones written earlier. status_name serves both as the control name
    ''' for fokus and as the field name in the exception message.
    ''' </summary>
    Public Function check() As Boolean
        check = False

        Dim status_name As String = ""
        Dim ergebnis As String
        Try

            ' A source server is required in every case.
            status_name = "source_Server"
            ergebnis = cSource_Server
            If ergebnis = "" Then
                cMessage = "Es wurde kein Server (Quelle) definiert."
                If cMessage_show Then status_show(cForm, cMessage, True)
                fokus(cForm, status_name)
                Exit Function
            Else
                cGet_Server = ergebnis
            End If

            status_name = "source_Instance"
            ergebnis = cSource_Instance
            If ergebnis <> "" Then
                cGet_Instance = ergebnis
            Else
                cGet_Instance = ""
            End If

            ' The GoTo skips the assignment, so cGet_Database keeps whatever it held before.
            status_name = "source_Database"
            ergebnis = cSource_Database
            If ergebnis = "" Then
                If Not cCheck_Source_Database Then
                    GoTo check_Source_Database
                End If
                cMessage = "Es wurde keine Datenbank (Quelle) definiert."
                If cMessage_show Then status_show(cForm, cMessage, True)
                fokus(cForm, status_name)
                Exit Function
            Else
                cGet_Database = ergebnis
            End If
check_Source_Database:

            ' cGet_WindowsAuthentication follows the source here; the destination branch below may
            ' replace it.
            cGet_WindowsAuthentication = cSource_WindowsAuthentication
            ' With SQL login, the user and the password must both be non-empty; the user is tested
            ' first.
            If Not cSource_WindowsAuthentication Then

                status_name = "source_SQL_User"
                ergebnis = cSource_SQL_User
                If ergebnis = "" Then
                    cMessage = "Es wurde kein Benutzername (Quelle) definiert."
                    If cMessage_show Then status_show(cForm, cMessage, True)
                    fokus(cForm, status_name)
                    Exit Function
                Else
                    cGet_SQL_User = ergebnis
                End If

                status_name = "source_SQL_pwd"
                ergebnis = cSource_SQL_pwd
                If ergebnis = "" Then
                    cMessage = "Es wurde kein Kennwort (Quelle) definiert."
                    If cMessage_show Then status_show(cForm, cMessage, True)
                    fokus(cForm, status_name)
                    Exit Function
                Else
                    cGet_SQL_pwd = ergebnis
                End If
            Else
                cSource_SQL_User = ""
                cSource_SQL_pwd = ""
                cGet_SQL_User = ""
                cGet_SQL_pwd = ""
            End If

            ' Only emptiness is tested; whether the folder exists is not checked here.
            If cCheck_Source_Backup_Folder Then
                status_name = "Source_Backup_Folder"
                ergebnis = cSource_Backup_Folder
                If ergebnis = "" Then
                    cMessage = "Es wurde kein Backup-Verzeichnis (Quelle) definiert."
                    If cMessage_show Then status_show(cForm, cMessage, True)
                    fokus(cForm, status_name)
                    Exit Function
                End If
            End If


            '## nur prüfen = nein => dann Ziel prüfen
            If Not cCheck_Source_only Then
                ' For a destination on the same server, none of these checks run, and the cGet_
                ' server, instance and login values stay those of the source.
                If Not cDestination_Server_same Then
                    status_name = "Destination_Server"
                    ergebnis = cDestination_Server
                    If ergebnis = "" Then
                        cMessage = "Es wurde kein Server (Ziel) definiert."
                        If cMessage_show Then status_show(cForm, cMessage, True)
                        fokus(cForm, status_name)
                        Exit Function
                    Else
                        cGet_Server = ergebnis
                    End If

                    ' Unlike the destination server, the instance may be empty and is copied into
                    ' cGet_Instance as it is.
                    status_name = "Destination_Instance"
                    ergebnis = cDestination_Instance
                    If ergebnis <> "" Then
                        cGet_Instance = ergebnis
                    Else
                        cGet_Instance = ""
                    End If

                    ' From here on, the cGet_ login values describe the destination connection.
                    cGet_WindowsAuthentication = cDestination_WindowsAuthentication
                    If Not cDestination_WindowsAuthentication Then
                        status_name = "Destination_SQL_User"
                        ergebnis = cDestination_SQL_User
                        If ergebnis = "" Then
                            cMessage = "Es wurde kein Benutzername (Ziel) definiert."
                            If cMessage_show Then status_show(cForm, cMessage, True)
                            fokus(cForm, status_name)
                            Exit Function
                        Else
                            cGet_SQL_User = ergebnis
                        End If

                        status_name = "Destination_SQL_pwd"
                        ergebnis = cDestination_SQL_pwd
                        If ergebnis = "" Then
                            cMessage = "Es wurde kein Kennwort (Ziel) definiert."
                            If cMessage_show Then status_show(cForm, cMessage, True)
                            fokus(cForm, status_name)
                            Exit Function
                        Else
                            cGet_SQL_pwd = ergebnis
                        End If
                    Else
                        cDestination_SQL_User = ""
                        cDestination_SQL_pwd = ""
                        cGet_SQL_User = ""
                        cGet_SQL_pwd = ""
                        ' User restore is switched off whenever the destination uses Windows
                        ' authentication.
                        If cDestination_User_restore Then    'hier nicht möglich!!!
                            cDestination_User_restore = False
                        End If
                    End If

                End If
            End If


            '################################

            status_name = "Destination_Database"
            ' The destination database is required even in source-only mode, unless
            ' cCheck_Destination_Database is False.
            ergebnis = cDestination_Database
            If ergebnis = "" Then
                If Not cCheck_Destination_Database Then
                    GoTo check_Destination_Database
                End If
                cMessage = "Es wurde keine Datenbank (Ziel) definiert."
                If cMessage_show Then status_show(cForm, cMessage, True)
                fokus(cForm, status_name)
                Exit Function
            Else

                ' The comparisons below and the update of cGet_Database happen only outside
                ' source-only mode.
                If Not cCheck_Source_only Then
                    '###############
                    If ergebnis = cSource_Database And cDestination_Server_same AndAlso cCheck_Destination_Database Then
                        cMessage = "Es wurde die gleiche Datenbank (Ziel) definiert."
                        If cMessage_show Then status_show(cForm, cMessage, True)
                        fokus(cForm, status_name)
                        Exit Function
                    End If

                    ' The name is lower-cased first, so "MSDB" or "TempDB" is rejected as well.
                    Select Case LCase(cDestination_Database)
                        Case "master", "model", "msdb", "tempdb"
                            cMessage = "Die Datenbank (Ziel) ist ungültig (Sytemdatenbank)."
                            If cMessage_show Then status_show(cForm, cMessage, True)
                            fokus(cForm, status_name)
                            Exit Function
                        Case Else
                            'OK
                    End Select

                    ' Replaces the source database set earlier, so after a full check
                    ' cGet_Database names the destination.
                    cGet_Database = ergebnis
                End If

            End If

check_Destination_Database:

            ' Restore names matter only for a different server; on the same server no file name is
            ' required.
            If cCheck_destination_Restore_Filename Then
                '###############
                status_name = "Destination_Restore_Filename"
                ergebnis = cDestination_Restore_Filename
                If Not cDestination_Server_same Then
                    '## wenn anderer Server -> DateiName(Backup = Ziel)
                    ergebnis = csource_Backup_Filename
                    If ergebnis = "" Then
                        status_name = "source_Backup_Filename"
                        cMessage = "Beim Kopieren auf einen anderen Server muss der Dateiname (Backup) definiert werden."
                        If cMessage_show Then status_show(cForm, cMessage, True)
                        fokus(cForm, status_name)
                        Exit Function
                    End If

                    '## wenn anderer Server -> Dateiname (Restore)
                    ergebnis = cDestination_Restore_Filename
                    If ergebnis = "" Then
                        status_name = "Destination_Restore_Filename"
                        cMessage = "Beim Kopieren auf einen anderen Server muss der Dateiname (Restore) definiert werden."
                        If cMessage_show Then status_show(cForm, cMessage, True)
                        fokus(cForm, status_name)
                        Exit Function
                    End If
                End If
            End If

            ' File copy needs the backup file name plus the copy source and destination. The three
            ' are tested in that order, and status_name points fokus at the first empty one.
            If cCheck_File_copy Then
                '## Datei-Kopieren
                If cFile_copy Then

                    status_name = "source_Backup_Filename"
                    ergebnis = csource_Backup_Filename
                    If ergebnis = "" Then
                        cMessage = "Beim Kopieren (Datei) auf einen anderen Server muss der Dateiname (Backup) definiert werden."
                        If cMessage_show Then status_show(cForm, cMessage, True)
                        fokus(cForm, status_name)
                        Exit Function
                    End If
                    '## wenn File_Copy -> DateiName(Quelle)
                    status_name = "File_Source"
                    ergebnis = cFile_source
                    If ergebnis = "" Then
                        cMessage = "Es wurde kein Dateiname (Quelle, kopieren) definiert."
                        If cMessage_show Then status_show(cForm, cMessage, True)
                        fokus(cForm, status_name)
                        Exit Function
                    End If

                    '## wenn File_Copy -> DateiName(Ziel)
                    status_name = "File_Destination"
                    ergebnis = cFile_destination
                    If ergebnis = "" Then
                        cMessage = "Es wurde kein Dateiname (Ziel, kopieren) definiert."
                        If cMessage_show Then status_show(cForm, cMessage, True)
                        fokus(cForm, status_name)
                        Exit Function
                    End If

                Else
                    ' Without file copy, deleting after the backup is switched off as well.
                    cfile_copy_delete_after_backup = False
                End If
            End If

            ' Reached only when every enabled step has passed.
            check = True
        Catch ex As Exception
            ' An exception leaves the result False and fills cMessage with the field being tested,
            ' without showing it or moving the focus.
            cMessage = "Beim Prüfen des Feldes '" & status_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
        End Try
    End Function
    ''' <summary>
    ''' Copies row xrow of dt_copy into the fields through nz, reading each column named by
    ''' status_name. status_name also tells the error message which column failed. The status of
    ''' f_einstellungen_copy is cleared first. The result is True only when every column was read.
    ''' </summary>
    Public Function set_from_dt_copy(xrow As Integer) As Boolean
        Dim status_name As String = ""
        Dim ergebnis As Boolean = False
        Dim ergebnis_string As String = ""
        Try
            status_show(f_einstellungen_copy, "", True)

            status_name = "source_Server"
            cSource_Server = nz(dt_copy, xrow, status_name, "")

            status_name = "source_Instance"
            cSource_Instance = nz(dt_copy, xrow, status_name, "")

            status_name = "source_Database"
            cSource_Database = nz(dt_copy, xrow, status_name, "")

            status_name = "source_WindowsAuthentication"
            ' The SQL user and password are read only for SQL login. With Windows authentication
            ' they keep their previous values, and check clears them later.
            If nz(dt_copy, xrow, status_name, False) = False Then
                cSource_WindowsAuthentication = False
                status_name = "source_SQL_User"
                cSource_SQL_User = nz(dt_copy, xrow, status_name, "")

                status_name = "source_SQL_pwd"
                cSource_SQL_pwd = nz(dt_copy, xrow, status_name, "")
            Else
                cSource_WindowsAuthentication = True
            End If

            status_name = "source_Backup_Folder"
            cSource_Backup_Folder = nz(dt_copy, xrow, status_name, "")

            status_name = "source_Backup_Filename"
            csource_Backup_Filename = nz(dt_copy, xrow, status_name, "")

            status_name = "Destination_Server"
            cDestination_Server = nz(dt_copy, xrow, status_name, "")
            ' An empty destination server means the same server. cDestination_Server_same becomes
            ' True, and the destination connection values are copied from the source, so check
            ' skips the destination server and login tests. The row's destination instance and
            ' login columns are not read in this case.
            If cDestination_Server = "" Then
                cDestination_Server_same = True
                '## Work
                cDestination_Server = cSource_Server
                cDestination_Instance = cSource_Instance
                cDestination_WindowsAuthentication = cSource_WindowsAuthentication
                cDestination_SQL_User = cSource_SQL_User
                cDestination_SQL_pwd = cSource_SQL_pwd
            Else
                ' A separate destination server takes its instance and login from the row itself.
                cDestination_Server_same = False
                status_name = "Destination_Instance"
                cDestination_Instance = nz(dt_copy, xrow, status_name, "")

                status_name = "Destination_WindowsAuthentication"
                If nz(dt_copy, xrow, status_name, False) = False Then
                    cDestination_WindowsAuthentication = False

                    status_name = "Destination_SQL_User"
                    cDestination_SQL_User = nz(dt_copy, xrow, status_name, "")

                    status_name = "Destination_SQL_pwd"
                    cDestination_SQL_pwd = nz(dt_copy, xrow, status_name, "")
                Else
                    cDestination_WindowsAuthentication = True
                End If
            End If

            status_name = "Destination_Database"
            ' The destination database is read for both kinds of destination.
            cDestination_Database = nz(dt_copy, xrow, status_name, "")

            '##########################
            status_name = "Destination_Restore_Filename"
            cDestination_Restore_Filename = nz(dt_copy, xrow, status_name, "")

            '##########################
            status_name = "Destination_User_restore"
            cDestination_User_restore = nz(dt_copy, xrow, status_name, False)


            '##########################
            status_name = "file_copy_delete_after_backup"
            cfile_copy_delete_after_backup = nz(dt_copy, xrow, status_name, False)

            status_name = "File_copy"
            cFile_copy = nz(dt_copy, xrow, status_name, False)

            status_name = "File_Source"
            cFile_source = nz(dt_copy, xrow, status_name, "")

            status_name = "File_destination"
            cFile_destination = nz(dt_copy, xrow, status_name, "")

            ergebnis = True
        Catch ex As Exception
            ' Fields assigned before the failing column keep their new values. The message names
            ' that column and appears on f_einstellungen_copy, and the function returns False.
            ergebnis_string = "Beim Ermitteln der Werte (Feld '" & status_name & "')  ist ein Fehler aufgetreten (" & Err.Description & ")."
            status_show(f_einstellungen_copy, ergebnis_string, True)
        End Try
        Return ergebnis
    End Function
    ''' <summary>
    ''' Loads the active rows of the copy table into the shared dt_copy, sorted by source server,
    ''' instance and database. It then appends 18 empty result columns: Error as Boolean, Log_size
    ''' as Double and the other 16 as String. It returns False, with the reason in status_fehler on
    ''' f, when the query reports an error, returns no rows or throws.
    ''' </summary>
    Public Function dt_copy_create() As Boolean
        dt_copy_create = False
        Dim column As System.Data.DataColumn
        Try
            ' Cleared before the query, so that the test right after it sees only an error from
            ' this call.
            error_description = ""
            dt_copy = db_to_dt("select * from copy where active=true order by source_server, source_instance, source_database", True, "")
            If error_description <> "" Then
                status_fehler_show(f, "Beim Zugriff auf die Tabelle 'copy' ist ein Fehler aufgetreten (" & error_description & ").", True)
                Exit Function
            End If
            ' An empty job list counts as a failure, so start never enables a run without jobs.
            If dt_copy.Rows.Count = 0 Then
                status_fehler_show(f, "In den Einstellungen sind keine (aktiven) Copy-Einträge definiert.", True)
                Exit Function
            End If

            '## Zusatzfelder
            column = New DataColumn
            ' The result columns do not come from the table; they are added after loading. If the
            ' loaded table already had a column with one of these names, Columns.Add would throw a
            ' DuplicateNameException, and the Catch below would report it.
            column.ColumnName = "Error"
            column.DataType = Type.GetType("System.Boolean")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Source_Name"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Destination_Name"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Message"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Gestartet"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Dauer"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "backup_filename"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "backup_Dauer"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "size"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "file_copy_dauer"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "restore_filename"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "restore_Dauer"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Source_version"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Destination_version"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Source_Productname"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Destination_Productname"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Log_size"
            ' Log_size is the only numeric result column; the durations and size are kept as text.
            column.DataType = Type.GetType("System.Double")
            dt_copy.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "RecoveryModel"
            column.DataType = Type.GetType("System.String")
            dt_copy.Columns.Add(column)

            '################################
            dt_copy_create = True
        Catch ex As Exception
            ' Any exception, including one from Columns.Add, ends in the same message and a False
            ' result.
            status_fehler_show(f, "Beim Zugriff auf die Tabelle 'copy' ist ein Fehler aufgetreten (" & Err.Description & ").", True)
        End Try

    End Function
    ''' <summary>
    ''' Loads the active SQL_user rows into dt_user, sorted by server, instance and user, and adds
    ''' the result columns Error, OK and Message. Unlike dt_copy_create, an empty result is not
    ''' treated as an error.
    ''' </summary>
    Public Function dt_user_create() As Boolean
        dt_user_create = False
        Dim column As System.Data.DataColumn
        Try
            error_description = ""
            dt_user = db_to_dt("select * from SQL_user where active=true order by server, instance, SQL_user", True, "")
            If error_description <> "" Then
                status_fehler_show(f, "Beim Zugriff auf die Tabelle 'SQL_User' ist ein Fehler aufgetreten (" & error_description & ").", True)
                Exit Function
            End If

            'Zusatzfelder
            column = New DataColumn
            column.ColumnName = "Error"
            column.DataType = Type.GetType("System.Boolean")
            dt_user.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "OK"
            column.DataType = Type.GetType("System.Boolean")
            dt_user.Columns.Add(column)

            column = New DataColumn
            column.ColumnName = "Message"
            column.DataType = Type.GetType("System.String")
            dt_user.Columns.Add(column)

            dt_user_create = True
        Catch ex As Exception
            ' Exceptions are shown in status_fehler on f, and the function returns False.
            status_fehler_show(f, "Beim Zugriff auf die Tabelle 'SQL_User' ist ein Fehler aufgetreten (" & Err.Description & ").", True)
        End Try

    End Function
    ''' <summary>
    ''' Reads the job fields from the controls of f_einstellungen_copy that carry the same names. If
    ''' a control is missing, the message names it and the code jumps to ende_1 with a False result.
    ''' Fields read up to then keep their new values. Assigning a control to a TextBox or CheckBox
    ''' variable throws if its type differs; the Catch shows that as well.
    ''' </summary>
    Public Function set_from_einstellungen_copy() As Boolean
        Dim status_name As String = ""
        Dim ergebnis As Boolean = False
        Dim ergebnis_string As String = ""
        Dim cFeld As System.Windows.Forms.Control
        Dim cTextbox As System.Windows.Forms.TextBox
        Dim cCheckbox As System.Windows.Forms.CheckBox
        Try

            status_name = "source_Server"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cSource_Server = textbox_nz(cTextbox, "")

            status_name = "source_Instance"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cSource_Instance = textbox_nz(cTextbox, "")

            status_name = "source_Database"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cSource_Database = textbox_nz(cTextbox, "")

            ' The login kind comes from the radio button source_Anmeldung_user_rb; the user and
            ' password boxes are read only when it is checked.
            If f_einstellungen_copy.source_Anmeldung_user_rb.Checked Then
                cSource_WindowsAuthentication = False

                status_name = "source_SQL_User"
                cFeld = control_get_by_name(f_einstellungen_copy, status_name)
                If IsNothing(cFeld) Then
                    ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                    status_show(f_einstellungen_copy, ergebnis_string, True)
                    GoTo ende_1
                End If
                cTextbox = cFeld
                cSource_SQL_User = textbox_nz(cTextbox, "")

                status_name = "source_SQL_pwd"
                cFeld = control_get_by_name(f_einstellungen_copy, status_name)
                If IsNothing(cFeld) Then
                    ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                    status_show(f_einstellungen_copy, ergebnis_string, True)
                    GoTo ende_1
                End If
                cTextbox = cFeld
                cSource_SQL_pwd = textbox_nz(cTextbox, "")
            Else
                cSource_WindowsAuthentication = True
            End If

            status_name = "source_Backup_Folder"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cSource_Backup_Folder = textbox_nz(cTextbox, "")

            status_name = "source_Backup_Filename"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            csource_Backup_Filename = textbox_nz(cTextbox, "")

            ' Unlike set_from_dt_copy, this does not copy source values into the destination when
            ' the same server is chosen. The destination server, instance and login are still read
            ' from their own boxes.
            cDestination_Server_same = f_einstellungen_copy.destination_server_gleich_rb.Checked
            '#############################################################################################################
            status_name = "Destination_Server"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cDestination_Server = textbox_nz(cTextbox, "")

            status_name = "Destination_Instance"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cDestination_Instance = textbox_nz(cTextbox, "")

            status_name = "Destination_Database"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cDestination_Database = textbox_nz(cTextbox, "")

            ' The destination login is read here even when cDestination_Server_same is True; check
            ' then ignores it.
            If f_einstellungen_copy.destination_Anmeldung_user_rb.Checked Then
                cDestination_WindowsAuthentication = False

                status_name = "Destination_SQL_User"
                cFeld = control_get_by_name(f_einstellungen_copy, status_name)
                If IsNothing(cFeld) Then
                    ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                    status_show(f_einstellungen_copy, ergebnis_string, True)
                    GoTo ende_1
                End If
                cTextbox = cFeld
                cDestination_SQL_User = textbox_nz(cTextbox, "")

                status_name = "Destination_SQL_pwd"
                cFeld = control_get_by_name(f_einstellungen_copy, status_name)
                If IsNothing(cFeld) Then
                    ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                    status_show(f_einstellungen_copy, ergebnis_string, True)
                    GoTo ende_1
                End If
                cTextbox = cFeld
                cDestination_SQL_pwd = textbox_nz(cTextbox, "")
            Else
                cDestination_WindowsAuthentication = True
            End If

            status_name = "Destination_Restore_Filename"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cDestination_Restore_Filename = textbox_nz(cTextbox, "")

            '##########################
            status_name = "Destination_User_restore"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            ' The three options below come from CheckBoxes; the remaining fields come from
            ' TextBoxes.
            cCheckbox = cFeld
            cDestination_User_restore = cCheckbox.Checked

            '##########################
            status_name = "file_copy_delete_after_backup"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cCheckbox = cFeld
            cfile_copy_delete_after_backup = cCheckbox.Checked

            '##########################
            status_name = "File_copy"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cCheckbox = cFeld
            cFile_copy = cCheckbox.Checked

            status_name = "File_source"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cFile_source = textbox_nz(cTextbox, "")

            status_name = "File_destination"
            cFeld = control_get_by_name(f_einstellungen_copy, status_name)
            If IsNothing(cFeld) Then
                ergebnis_string = "Das Feld '" & status_name & "' wurde nicht gefunden."
                status_show(f_einstellungen_copy, ergebnis_string, True)
                GoTo ende_1
            End If
            cTextbox = cFeld
            cFile_destination = textbox_nz(cTextbox, "")

            ergebnis = True
        Catch ex As Exception
            ergebnis_string = "Beim Ermitteln der Werte (Feld '" & status_name & "')  ist ein Fehler aufgetreten (" & Err.Description & ")."
            status_show(f_einstellungen_copy, ergebnis_string, True)
        End Try
' Both the jumps for a missing control and the normal path end here; ergebnis is True only after
' every control has been read.
ende_1:
        Return ergebnis
    End Function

End Class
