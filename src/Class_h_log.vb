''' <summary>
''' Formats one log entry as "source: text (description)" and sends it to up to three places chosen
''' by the flags. These are the event log through h.write_eventlog, a timestamped line appended to
''' the file allgemein.vlog_file_name, and the shared DataTable allgemein.dt_log, which is created
''' on first use.
''' </summary>
Public Class Class_h_log

    ''' <summary>
    ''' Schreibt einen Eintrag in das Ereignisprotokoll, in die Datei vlog_file_name und in die
    ''' Tabelle dt_log, je nachdem welche Option gesetzt ist.
    ''' </summary>
    Public Shared Sub write_log(ByVal xeventlog As Boolean, ByVal xfile As Boolean, ByVal xtable As Boolean, ByVal xerror As Boolean, ByVal xquelle As String, ByVal xtext As String, ByVal xbeschreibung As String)
        Dim xmeldung As String = xquelle & ": " & xtext & " (" & xbeschreibung & ")"
        If xeventlog Then h.write_eventlog(xmeldung, xerror)
        ' A failing file or table write is swallowed and does not reach the caller, but the
        ' event-log call above sits outside the Try, so its exceptions do propagate.
        Try
            If xfile Then System.IO.File.AppendAllText(allgemein.vlog_file_name, Format(DateTime.Now, "dd.MM.yyyy HH:mm:ss") & " " & xmeldung & vbCrLf)
            If xtable Then
                If allgemein.dt_log Is Nothing Then
                    allgemein.dt_log = New DataTable("log")
                    allgemein.dt_log.Columns.Add("Datum", GetType(DateTime))
                    allgemein.dt_log.Columns.Add("Fehler", GetType(Boolean))
                    allgemein.dt_log.Columns.Add("Quelle", GetType(String))
                    allgemein.dt_log.Columns.Add("Text", GetType(String))
                    allgemein.dt_log.Columns.Add("Beschreibung", GetType(String))
                End If
                ' The values follow the column order set up above: date, error flag, source, text,
                ' description.
                allgemein.dt_log.Rows.Add(DateTime.Now, xerror, xquelle, xtext, xbeschreibung)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
