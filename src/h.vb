' General helpers for SMTP mail, event-log entries, SQL date and number literals for Access or SQL
' Server, ini lookups, file and folder existence checks, and conversion to and from WMI datetime
' strings. send_mail takes its default addresses and server settings from row 0 of the
' einstellungen table, read through class_h_db. It reports any failure through status_fehler_show
' on allgemein.f and through write_eventlog. The other helpers stand alone and keep no state
' between calls.
Imports System.Data.OleDb

Module h

    Public Function h_current_dir() As String
        On Error Resume Next
        Dim p As String

        p = Application.ExecutablePath

        ' Keeps the trailing backslash: for C:\App\prog.exe, InStrRev finds position 7 and Left
        ' returns C:\App\.
        Return Left(p, InStrRev(p, "\"))
    End Function
    Public Function h_wochentag(ByVal xdatum As String, ByVal xdarstellung As Byte) As String
        'xdarstellung: 1=kurz
        Dim wt As Byte, h As String

        ' Weekday counts from Sunday by default, so 1 maps to So and 7 to Sa; CDate parses xdatum
        ' with the current culture and throws on text it cannot read.
        wt = Weekday(CDate(xdatum))
        Select Case wt
            Case 1
                Select Case xdarstellung
                    Case 1
                        h = "So"
                End Select
            Case 2
                Select Case xdarstellung
                    Case 1
                        h = "Mo"
                End Select
            Case 3
                Select Case xdarstellung
                    Case 1
                        h = "Di"
                End Select
            Case 4
                Select Case xdarstellung
                    Case 1
                        h = "Mi"
                End Select
            Case 5
                Select Case xdarstellung
                    Case 1
                        h = "Do"
                End Select
            Case 6
                Select Case xdarstellung
                    Case 1
                        h = "Fr"
                End Select
            Case 7
                Select Case xdarstellung
                    Case 1
                        h = "Sa"
                End Select
        End Select

        ' Only xdarstellung 1 fills h, so any other value returns Nothing.
        Return h
    End Function
    ''' <summary>
    ''' Returns True only after Send succeeds; on any exception, and on the rejected-recipient path,
    ''' control reaches end_function and the function returns the Boolean default False. Empty
    ''' xfrom, xto and xcc fall back to the SMTP_from, SMTP_to and SMTP_cc columns.
    ''' </summary>
    Public Function send_mail(ByVal xfrom As String, ByVal xto As String, ByVal xcc As String,
                                ByVal xbcc As String, ByVal xsubject As String, ByVal xhtml As Boolean,
                                ByVal xbody As String, ByVal ximportance As Boolean) As Boolean

        Dim dt As New DataTable, SmtpClient_ As System.Net.Mail.SmtpClient,
            MailMessage_ As System.Net.Mail.MailMessage,
            fromMailAddress As System.Net.Mail.MailAddress, SMTP_server As String, SMTP_server_port As Integer,
            mail_user As String, mail_pwd As String, SMTP_SSL As Boolean, xto_, xcc_ As String, zz As Integer,
            sql_copy As New Class_sql_copy,
            net_cert As System.Net.NetworkCredential, my_mail_pos As Integer

        Try
            'SMTP von Einstellungen lesen
            dt = class_h_db.db_to_dt("select * from einstellungen", False, "")

            SmtpClient_ = New System.Net.Mail.SmtpClient
            MailMessage_ = New System.Net.Mail.MailMessage

            SMTP_server = ""
            ' Defaults apply when the table has no value; the fixed-domain branch below overwrites
            ' them all.
            SMTP_server_port = 25
            mail_user = ""
            mail_pwd = ""
            SMTP_SSL = False

            'Empfängeradresse
            'mit ; gtennt können mehrere Empänger angegeben werden
            my_mail_pos = 0
            If xto = "" Then xto = class_h_db.nz(dt, 0, "SMTP_to", "")
            xto_ = xto

            If xto <> "" Then
                'Wenn nur ein Empänger:
                my_mail_pos = InStr(xto, ";")
                ' For "a@x; b@x; c@x" the first address is added here, and each loop pass takes
                ' the next one up to a semicolon. A last piece without a semicolon is added only
                ' if it is not blank, so a trailing ";" adds nothing.
                If my_mail_pos = 0 Then
                    MailMessage_.To.Add(Trim(xto))
                Else
                    'sonst alle rausholen
                    xto = Left(xto, my_mail_pos - 1)
                    MailMessage_.To.Add(Trim(xto))
                    xto_ = Mid(xto_, my_mail_pos + 1)
                    ' The first address plus five passes allow at most six To addresses; any text
                    ' after the sixth is ignored.
                    For zz = 1 To 5 'es können max. 5 Empfänger sein
                        my_mail_pos = InStr(xto_, ";")
                        If my_mail_pos = 0 Then
                            ' my_mail_pos is 0 here, so Mid from position 1 takes the whole
                            ' remaining text.
                            xto = Mid(xto_, my_mail_pos + 1)
                            If Trim(xto) <> "" Then MailMessage_.To.Add(Trim(xto))
                            Exit For
                        End If
                        xto = Left(xto_, my_mail_pos - 1)
                        MailMessage_.To.Add(Trim(xto))
                        xto_ = Mid(xto_, my_mail_pos + 1)
                    Next
                End If
            End If

            ' Unlike nz, dt.Rows(0) throws when einstellungen has no row; the outer Catch then
            ' reports the error. CC addresses are split by the same rules as To.
            If xcc = "" AndAlso Not IsDBNull(dt.Rows(0).Item("SMTP_cc")) Then xcc = dt.Rows(0).Item("SMTP_cc")
            xcc_ = xcc
            If xcc <> "" Then
                'Wenn nur ein CC:
                my_mail_pos = InStr(xcc, ";")
                If my_mail_pos = 0 Then
                    MailMessage_.CC.Add(Trim(xcc))
                Else
                    'sonst alle rausholen
                    xcc = Left(xcc, my_mail_pos - 1)
                    MailMessage_.CC.Add(Trim(xcc))
                    xcc_ = Mid(xcc_, my_mail_pos + 1)
                    For zz = 1 To 5 'es können max. 5 Empfänger sein
                        my_mail_pos = InStr(xcc_, ";")
                        If my_mail_pos = 0 Then
                            xcc = Mid(xcc_, my_mail_pos + 1)
                            If Trim(xcc) <> "" Then MailMessage_.CC.Add(Trim(xcc))
                            Exit For
                        End If
                        xcc = Left(xcc_, my_mail_pos - 1)
                        MailMessage_.CC.Add(Trim(xcc))
                        xcc_ = Mid(xcc_, my_mail_pos + 1)
                    Next
                End If
            End If

            If xfrom = "" Then xfrom = class_h_db.nz(dt, 0, "SMTP_from", "")

            '.world4you.com -> Sonderbehanldung
            If Right(xfrom, 13) = "@corp.example" Then
                ' xto and xcc hold only the last address split off above, so the recipients added
                ' to the mail are searched. Senders in this domain use the fixed settings below
                ' instead of the table and need that recipient; otherwise the error is reported
                ' and GoTo skips Return True.
                If InStr(MailMessage_.To.ToString(), "empfaenger@mail.example") = 0 And InStr(MailMessage_.CC.ToString(), "empfaenger@mail.example") = 0 Then
                    sql_copy.status_fehler_show(allgemein.f, "Fehler beim Versenden des Mails: Ungültiger Empfänger", True)
                    write_eventlog("Fehler beim Versenden des Mails: Ungültiger Empfänger", True)
                    ' Leaving the Try by GoTo still runs Finally, so the message and client are
                    ' disposed.
                    GoTo end_function
                End If
                SMTP_server = "smtp.world4you.com"
                SMTP_server_port = 587
                SMTP_SSL = True
                mail_user = "status@corp.example"
                mail_pwd = "<SMTP_PASSWORD>"
            Else

                SMTP_server = class_h_db.nz(dt, 0, "SMTP_Server", "")
                Try
                    ' nz returns an Object; a value that cannot convert to Integer throws, and the
                    ' inner Catch falls back to port 25.
                    SMTP_server_port = class_h_db.nz(dt, 0, "SMTP_Server_Port", 25)
                Catch ex As Exception
                    SMTP_server_port = 25
                End Try
                If class_h_db.nz(dt, 0, "SMTP_SSL", False) = True Then SMTP_SSL = True

                If Not IsDBNull(dt.Rows(0).Item("mail_user")) Then mail_user = dt.Rows(0).Item("mail_user")
                If Not IsDBNull(dt.Rows(0).Item("mail_pwd")) Then mail_pwd = dt.Rows(0).Item("mail_pwd")
            End If

            SmtpClient_.Host = SMTP_server
            SmtpClient_.Port = SMTP_server_port
            ' Credentials are set only when both user and password are non-empty; otherwise the
            ' client keeps its default credential setting.
            If mail_user <> "" And mail_pwd <> "" Then
                net_cert = New System.Net.NetworkCredential(mail_user, mail_pwd)
                SmtpClient_.UseDefaultCredentials = False
                SmtpClient_.Credentials = net_cert
            End If
            SmtpClient_.EnableSsl = SMTP_SSL

            'Absenderadresse
            fromMailAddress = New System.Net.Mail.MailAddress(xfrom)
            ' The MailAddress built just above throws for an empty or malformed xfrom, so a
            ' missing SMTP_from also ends in the Catch.
            MailMessage_.From = fromMailAddress

            'BCC statt CC
            If xbcc <> "" Then MailMessage_.Bcc.Add(xbcc)

            ' ximportance False gives Low priority, never Normal.
            If ximportance = True Then
                MailMessage_.Priority = System.Net.Mail.MailPriority.High
            Else
                MailMessage_.Priority = System.Net.Mail.MailPriority.Low
            End If

            MailMessage_.Subject = xsubject
            MailMessage_.IsBodyHtml = xhtml
            MailMessage_.Body = xbody

            ' Send blocks until the server accepts the message; any SMTP or network failure
            ' surfaces as an exception handled below.
            SmtpClient_.Send(MailMessage_)

            Return True
        Catch ex As Exception
            ' Inside the Catch, Err.Description holds the message of the exception just caught.
            sql_copy.status_fehler_show(allgemein.f, "Fehler beim Versenden des Mails: " & Err.Description, True)
            write_eventlog("Fehler beim Versenden des Mails: " & Err.Description, True)
        Finally
            If MailMessage_ IsNot Nothing Then MailMessage_.Dispose()
            If SmtpClient_ IsNot Nothing Then SmtpClient_.Dispose()
        End Try
end_function:

    End Function
    ''' <summary>
    ''' Writes to the System log under the source SQL Copy. Both steps swallow their exceptions, so
    ''' logging never raises an error to the caller, and a failure leaves no trace.
    ''' </summary>
    Public Sub write_eventlog(ByVal xmessage As String, ByVal xerror As Boolean)

        Dim evl As Diagnostics.EventLog, _
            ev As Diagnostics.EventLogEntryType

        ' Only Error and Information entry types are used.
        If xerror = True Then
            ev = Diagnostics.EventLogEntryType.Error
        Else
            ev = Diagnostics.EventLogEntryType.Information
        End If

        Try
            ' Wenn die Quelle noch nicht vorhanden ist, dann:
            If Not EventLog.SourceExists("SQL Copy") Then
                ' Quelle erstellen und einem Protokoll zuweisen
                EventLog.CreateEventSource("SQL Copy", "System")
            End If
        Catch ex As Exception

        End Try

        Try
            ' Protokoll und Quelle festlegen und neuen Eintrag schreiben
            evl = New System.Diagnostics.EventLog()
            evl.Log = "System"
            evl.Source = "SQL Copy"
            evl.WriteEntry(xmessage, ev)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Access gets #MM/dd/yyyy HH:mm:ss# and SQL Server gets 'dd-MM-yyyy HH:mm:ss'. In these
    ''' patterns MM is the month, mm the minute and HH the 24-hour clock. With xnull_uhr the time
    ''' becomes 00:00:00. Any other xtyp returns Nothing.
    ''' </summary>
    Public Function h_sql_datum(ByVal xdate As DateTime, ByVal xtyp As Byte, ByVal xnull_uhr As Boolean) As String
        'xtyp: 1 = Access
        '      2 = MS SQL Server

        Select Case xtyp
            Case 1
                If xnull_uhr = False Then
                    ' For day 5, month 3 at 14:07:09 the Access branch gives #03/05/yyyy 14:07:09#
                    ' and the SQL Server branch gives '05-03-yyyy 14:07:09'.
                    h_sql_datum = "#" & Format(xdate, "MM") & "/" & Format(xdate, "dd") & "/" &
                            Format(xdate, "yyyy") & " " & Format(xdate, "HH") & ":" &
                            Format(xdate, "mm") & ":" & Format(xdate, "ss") & "#"
                Else
                    h_sql_datum = "#" & Format(xdate, "MM") & "/" & Format(xdate, "dd") & "/" &
                            Format(xdate, "yyyy") & " 00:00:00#"
                End If
            Case 2
                If xnull_uhr = False Then
                    h_sql_datum = "'" & Format(xdate, "dd") & "-" & Format(xdate, "MM") & "-" &
                            Format(xdate, "yyyy") & " " & Format(xdate, "HH") & ":" & Format(xdate, "mm") &
                            ":" & Format(xdate, "ss") & "'"
                Else
                    h_sql_datum = "'" & Format(xdate, "dd") & "-" & Format(xdate, "MM") & "-" &
                            Format(xdate, "yyyy") & " 00:00:00'"
                End If
        End Select
    End Function
    Public Function h_sql_zahl(ByVal xzahl As Double, ByVal xkommastellen As Byte) As String
        Dim a As String
        ' Only 0 to 3 decimal places have a pattern; any other count leaves a as Nothing, so
        ' Format gets no pattern.
        Select Case xkommastellen
            Case 0
                a = "0"
            Case 1
                a = "0.0"
            Case 2
                a = "0.00"
            Case 3
                a = "0.000"
        End Select
        ' Format uses the current culture; with a comma decimal separator 1234.5 at 2 places gives
        ' "1234,50", which becomes "1234.50"; with a dot it stays "1234.50".
        h_sql_zahl = Replace(Format(xzahl, a), ",", ".")
    End Function
    ''' <summary>
    ''' Returns the value of the first line that starts with xeintrag, or "" if the file or the key
    ''' is missing.
    ''' </summary>
    Public Function h_ini_einlesen(ByVal xdatei As String, ByVal xeintrag As String) As String
        'Aufz: Item=Wert; alle whitespaces am Ende
        'xdatei: kompletter pfad der inidatei
        'xeintrag: ohne element = 
        Dim fso As Object, ts As Object, s As String

        On Error Resume Next

        fso = CreateObject("Scripting.FileSystemObject")

        If fso.FileExists(xdatei) = False Then
            h_ini_einlesen = ""
            Exit Function
        End If

        ' Mode 1 is ForReading, and False means a missing file is not created.
        ts = fso.OpenTextFile(xdatei, 1, False)

        Do While ts.AtEndOfStream = False
            s = ts.ReadLine
            ' Trace for key Server: "Server = db1 " becomes " = db1 ", then "= db1", then " db1",
            ' then "db1". Spaces before and after the equals sign are both allowed.
            If Left(s, Len(xeintrag)) = xeintrag Then
                s = Mid(s, Len(xeintrag) + 1)
                s = Trim(s)
                If Left(s, 1) = "=" Then s = Mid(s, 2)
                s = Trim(s)
                ' The stream is closed before the early exit as well as after the loop.
                ts.Close()
                h_ini_einlesen = s : Exit Function
            End If
        Loop
        ts.Close()
        h_ini_einlesen = ""
    End Function

    Public Function h_existiert_datei(ByVal xdatei As String) As Boolean
        'Überprüft die Existenz der jew. Datei
        Dim fso As Object

        On Error Resume Next

        ' Late-bound COM object, so it needs the scripting runtime registered on the machine.
        fso = CreateObject("Scripting.FileSystemObject")

        If fso.FileExists(xdatei) = True Then
            h_existiert_datei = True
        Else
            h_existiert_datei = False
        End If
    End Function
    Public Function h_existiert_ordner(ByVal xordner As String) As Boolean
        'Überprüft die Existenz des jew. Ordners
        Dim fso As Object

        On Error Resume Next

        ' Same late-bound FileSystemObject check as h_existiert_datei, for folders.
        fso = CreateObject("Scripting.FileSystemObject")

        If fso.FolderExists(xordner) = True Then
            h_existiert_ordner = True
        Else
            h_existiert_ordner = False
        End If
    End Function
    ''' <summary>
    ''' Builds a CIM DATETIME string yyyymmddHHMMSS.mmmmmm followed by a signed offset in minutes.
    ''' For example, 14:07:09 on day 5 of month 3 at offset +60 gives yyyy0305140709.000000+060.
    ''' </summary>
    Public Function date_to_wmidate(ByVal xdate As Date, ByVal xnull_uhr As Boolean) As String
        Dim ddate As String = ""
        'dtmDate  = CCYYMMDDHHMMSS.MMMMMM(+/-)OOO
        ddate = DatePart(DateInterval.Year, xdate)
        ddate = ddate & Format(DatePart(DateInterval.Month, xdate), "00")
        ddate = ddate & Format(DatePart(DateInterval.Day, xdate), "00")
        If xnull_uhr = True Then
            ddate = ddate & "000000"
        Else
            ddate = ddate & Format(DatePart(DateInterval.Hour, xdate), "00")
            ddate = ddate & Format(DatePart(DateInterval.Minute, xdate), "00")
            ddate = ddate & Format(DatePart(DateInterval.Second, xdate), "00")
        End If
        ' Sub-second parts are dropped; the microseconds are always written as zeros.
        ddate = ddate & ".000000"
        ' The offset is the local time zone's UTC offset in minutes on that date, e.g. +060 in
        ' winter and +120 in summer in Central Europe.
        ddate = ddate & Format(TimeZoneInfo.Local.GetUtcOffset(xdate).TotalMinutes, "+000;-000")
        ' The "+000;-000" pattern uses its first section for positive and zero offsets, so 0 gives
        ' +000, and its second for negative ones, so -300 minutes gives -300.
        date_to_wmidate = ddate
    End Function
    ''' <summary>
    ''' Reads only the first 14 characters, ignoring microseconds and the offset, so a round trip
    ''' through date_to_wmidate keeps the local wall-clock time truncated to whole seconds.
    ''' </summary>
    Public Function wmidate_to_date(ByVal xwmidate As String) As Date
        wmidate_to_date = CDate(Mid(xwmidate, 1, 4) & "/" & Mid(xwmidate, 5, 2) & "/" & Mid(xwmidate, 7, 2) &
                  " " & Mid(xwmidate, 9, 2) & ":" & Mid(xwmidate, 11, 2) & ":" & Mid(xwmidate, 13, 2))
    End Function

End Module
