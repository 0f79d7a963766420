' Keeps one shared OleDb connection in allgemein.v_db and wraps it with helpers that build
' connection strings, run SQL, and turn values into SQL literal text. The query helpers open the
' connection with db_open, run one command, and close it again with db_close. The one exception is
' db_execute when the caller passes xopen True. Errors are caught inside the helpers and recorded
' in Class_h.error_description, in the log written by Class_h_log.write_log, or in both, and the
' caller gets a fixed fallback value instead of an exception. The sql_* functions only produce
' text to splice into statements, while dt_to_db sends its values as positional OleDb parameters.
Imports System.Data.OleDb

Public Class class_h_db

    ''' <summary>
    ''' Builds an OleDb connection string from the type code: 1 uses only xdb as the Jet data
    ''' source, 2 builds a SQLOLEDB string, and any other code returns "". For type 2, server "srv",
    ''' instance "inst", database "d" and an empty user give "Provider=SQLOLEDB;Data
    ''' Source=srv\inst;Initial Catalog=d;Integrated Security=SSPI". A user without a password adds
    ''' only User Id.
    ''' </summary>
    Public Shared Function ConnectionString(ByVal xtyp As Int32, ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As String
        Dim xret As String = ""
        Select Case xtyp
            Case 1 ' Access
                xret = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & xdb

            Case 2 ' MS SQL
                xret = "Provider=SQLOLEDB;Data Source=" & xserver
                If xinstance <> "" Then xret = xret & "\" & xinstance
                If xdb <> "" Then xret = xret & ";Initial Catalog=" & xdb
                If xuser = "" Then
                    xret = xret & ";Integrated Security=SSPI"
                ElseIf xpwd = "" Then
                    xret = xret & ";User Id=" & xuser
                Else
                    xret = xret & ";User Id=" & xuser & ";Password=" & xpwd
                End If
        End Select
        Return xret
    End Function

    ''' <summary>
    ''' Rebuilds the connection string from the allgemein settings on every call, with no instance.
    ''' Assigning ConnectionString to an already open OleDbConnection raises an error, so a call
    ''' while open lands in Catch and returns False with the connection still open.
    ''' </summary>
    Public Shared Function db_open() As Boolean
        'xtyp 1=access 2=Mssql
        Dim xconnectionstring As String = ""
        xconnectionstring = ConnectionString(allgemein.v_db_typ, allgemein.v_db_server, "", allgemein.v_db_name, allgemein.v_db_user, allgemein.v_db_pwd)
        Try
            allgemein.v_db.ConnectionString = xconnectionstring
            If allgemein.v_db.State <> ConnectionState.Open Then allgemein.v_db.Open()
            Return True
        Catch ex As Exception
            Class_h.error_description = Err.Description
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False only if Close itself throws, and unlike the other helpers it records no error
    ''' text.
    ''' </summary>
    Public Shared Function db_close() As Boolean
        Try
            Dim xConnectionState As Int32 = allgemein.v_db.State
            If xConnectionState <> ConnectionState.Closed Then allgemein.v_db.Close()
            db_close = True
        Catch ex As Exception
            db_close = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 for a NULL result and -1 when opening or the query fails, so callers can tell "no
    ''' value" from "error". The caller ignores db_open's result, so a failed open surfaces as an
    ''' exception from ExecuteScalar and takes the -1 path.
    ''' </summary>
    Public Shared Function get_double(ByVal xsql As String) As Double
        Dim xret As Double = -1
        Try
            db_open()
            Dim cmd As New OleDb.OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = allgemein.v_db
            If IsDBNull(cmd.ExecuteScalar) Then
                xret = 0
            Else
                xret = cmd.ExecuteScalar
            End If
            db_close()
        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "get_double()", xsql, Err.Description)
            db_close()
        End Try
        Return xret
    End Function

    ''' <summary>
    ''' Converts the scalar implicitly to Boolean, so a numeric nonzero result becomes True. NULL
    ''' and any failure both give False.
    ''' </summary>
    Public Shared Function get_boolean(ByVal xsql As String) As Boolean
        Dim xret As Boolean = False
        Try
            db_open()
            Dim cmd As New OleDb.OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = allgemein.v_db
            If IsDBNull(cmd.ExecuteScalar) Then
                xret = False
            Else
                xret = cmd.ExecuteScalar
            End If
            db_close()
        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "get_boolean()", xsql, Err.Description)
            db_close()
        End Try
        Return xret
    End Function

    ''' <summary>
    ''' Falls back to midnight on 1900-01-01 for NULL results and for failures, so callers must
    ''' treat that value as "no date".
    ''' </summary>
    Public Shared Function get_date(ByVal xsql As String) As DateTime
        Dim xret As DateTime = New DateTime(1900, 1, 1, 0, 0, 0)
        Try
            db_open()
            Dim cmd As New OleDb.OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = allgemein.v_db
            If Not IsDBNull(cmd.ExecuteScalar) Then
                xret = cmd.ExecuteScalar
            End If
            db_close()
        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "get_date()", xsql, Err.Description)
            db_close()
        End Try
        Return xret
    End Function

    ''' <summary>
    ''' Trims leading and trailing spaces from the result. NULL and failures both return "".
    ''' </summary>
    Public Shared Function get_string(ByVal xsql As String) As String
        Dim xret As String = ""
        Try
            db_open()
            Dim cmd As New OleDb.OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = allgemein.v_db
            If IsDBNull(cmd.ExecuteScalar) Then
                xret = ""
            Else
                xret = Trim(cmd.ExecuteScalar)
            End If
            db_close()
        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "get_string()", xsql, Err.Description)
            db_close()
        End Try
        Return xret
    End Function

    ''' <summary>
    ''' Returns Nothing on failure, so callers must check for it before reading rows. xcaption is
    ''' used only as the message box title.
    ''' </summary>
    Public Shared Function db_to_dt(ByVal xsql As String, ByVal xsilent As Boolean, ByVal xcaption As String) As DataTable
        Dim odt As DataTable = Nothing
        Try
            db_open()
            Dim oda As New OleDb.OleDbDataAdapter
            Dim cmd As New OleDb.OleDbCommand
            cmd.Connection = allgemein.v_db
            cmd.CommandText = xsql
            oda.SelectCommand = cmd
            Dim dt As New DataTable
            ' Loading the schema before the data gives the table the source's column types and key
            ' information before the rows arrive.
            oda.FillSchema(dt, SchemaType.Source)
            oda.Fill(dt)
            odt = dt
            db_close()
        Catch ex As Exception
            Class_h.error_description = Err.Description
            ' xsilent suppresses only the message box; the error is still recorded and logged.
            If Not xsilent Then MsgBox("Function db_to_dt():" & vbCrLf & "SQL: " & xsql & vbCrLf & " Err: " & Err.Description, MsgBoxStyle.Critical, xcaption)

            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "db_to_dt()", xsql, Err.Description)
            db_close()
        End Try
        Return odt
    End Function

    ''' <summary>
    ''' Returns xnullvalue both for a DBNull cell and when the row index or column name does not
    ''' exist, because those errors are caught here.
    ''' </summary>
    Public Shared Function nz(ByVal dt As DataTable, ByVal xrow As Int32, ByVal xcolumn As String, ByVal xnullvalue As Object) As Object
        Dim xret As Object = xnullvalue
        Try
            If IsDBNull(dt.Rows(xrow).Item(xcolumn)) Then
                xret = xnullvalue
            Else
                xret = dt.Rows(xrow).Item(xcolumn)
            End If
        Catch ex As Exception
            Class_h.error_description = Err.Description
        End Try
        Return xret
    End Function

    ''' <summary>
    ''' Same rule as nz but reads through the DataView, so the row index follows the view's sort and
    ''' filter, not the table order.
    ''' </summary>
    Public Shared Function nz_dv(ByVal dv As DataView, ByVal xrow As Int32, ByVal xcolumn As String, ByVal xnullvalue As Object) As Object
        Dim xret As Object = xnullvalue
        Try
            If IsDBNull(dv.Item(xrow).Item(xcolumn)) Then
                xret = xnullvalue
            Else
                xret = dv.Item(xrow).Item(xcolumn)
            End If
        Catch ex As Exception
            Class_h.error_description = Err.Description
        End Try
        Return xret
    End Function

    ''' <summary>
    ''' Reads the current maximum id through get_double: a maximum of 41 gives 42, and an empty
    ''' table (NULL, read as 0) gives 1. A failed query returns -1 from get_double, which is passed
    ''' back unchanged.
    ''' </summary>
    Public Shared Function get_next_id(ByVal xtabelle As String) As Long
        Dim xret As Long = get_double("select max(id) as max1 from [" & xtabelle & "]")
        If xret >= 0 Then xret = xret + 1
        Return xret
    End Function

    ''' <summary>
    ''' xopen True means the caller already opened the shared connection and keeps ownership of it,
    ''' so it is neither opened nor closed here on success. Returns the affected row count, or -1 on
    ''' any error.
    ''' </summary>
    Public Shared Function db_execute(ByVal xsql As String, ByVal xopen As Boolean) As Int32
        Dim xret As Int32 = -1
        Try
            If Not xopen Then db_open()
            Dim cmd As New OleDb.OleDbCommand()
            cmd.Connection = allgemein.v_db
            cmd.CommandText = xsql
            ' Timeout is 6 seconds; a longer statement fails and returns -1.
            cmd.CommandTimeout = 6
            xret = cmd.ExecuteNonQuery()

        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "db_execute()", "SQL: " & xsql, Err.Description)
            Class_h.error_description = Err.Description
            xret = -1
            ' Closes on error even when xopen is True, so a caller batching statements on an open
            ' connection finds it closed after a failure.
            db_close()
        Finally
            If Not xopen Then db_close()
        End Try
        Return xret
    End Function

    ''' <summary>
    ''' Writes every row of dt back as a single UPDATE per row, keyed on xid_feld, and returns True
    ''' only if all rows succeed.
    ''' </summary>
    Public Shared Function dt_to_db(ByVal dt As DataTable, ByVal xtabelle As String, ByVal xid_feld As String) As Boolean
        Dim xret As Boolean = False
        Try
            Dim xzaehler As Int32
            Dim xspalte As Int32
            Dim xorg_feld As String
            Dim xorg_wert As String
            Dim xupdate_fields As String = ""

            For xzaehler = 0 To dt.Rows.Count - 1
                xorg_feld = "" : xorg_wert = "" : xupdate_fields = ""
                Dim cmd As New OleDbCommand()
                cmd.CommandTimeout = 6

                For xspalte = 0 To dt.Columns.Count - 1
                    xorg_feld = dt.Columns.Item(xspalte).ColumnName
                    ' The key column is matched case-insensitively and left out of SET, because it
                    ' is bound separately for the WHERE clause.
                    If LCase(xorg_feld) <> LCase(xid_feld) Then
                        Dim xwert As Object = dt.Rows(xzaehler)(xspalte)
                        Select Case dt.Columns.Item(xspalte).DataType.Name
                            Case "DateTime"
                                If IsDBNull(xwert) Then
                                    xorg_wert = " Null,"
                                Else
                                    Dim xdt As DateTime = CType(xwert, DateTime)
                                    ' Drops the fraction of a second, so 12:00:00.750 is stored as
                                    ' 12:00:00.
                                    cmd.Parameters.Add("?", OleDbType.Date).Value = xdt.AddTicks(-(xdt.Ticks Mod TimeSpan.TicksPerSecond))
                                    xorg_wert = " ?,"
                                End If

                            Case "String"
                                ' An empty string is written as Null, the same as DBNull.
                                If IsDBNull(xwert) OrElse Len(xwert.ToString) = 0 Then
                                    xorg_wert = " Null,"
                                Else
                                    cmd.Parameters.Add("?", OleDbType.VarWChar).Value = xwert.ToString
                                    xorg_wert = " ?,"
                                End If
                            Case "Boolean"
                                If IsDBNull(xwert) Then
                                    xorg_wert = " Null,"
                                Else
                                    cmd.Parameters.Add("?", OleDbType.Boolean).Value = CBool(xwert)
                                    xorg_wert = " ?,"
                                End If
                            Case Else
                                If IsDBNull(xwert) Then
                                    xorg_wert = " Null,"
                                Else
                                    ' Every type not handled above is sent as Double rounded to 2
                                    ' places, away from zero: 3.125 becomes 3.13, and integer
                                    ' values pass through unchanged.
                                    cmd.Parameters.Add("?", OleDbType.Double).Value = Math.Round(CDbl(xwert), 2, MidpointRounding.AwayFromZero)
                                    xorg_wert = " ?,"
                                End If
                        End Select
                        ' Doubling "]" keeps the bracketed name intact, so a column named a]b
                        ' becomes [a]]b].
                        xupdate_fields = xupdate_fields & "[" & Replace(xorg_feld, "]", "]]") & "]" & " = " & xorg_wert
                    End If
                Next
                ' Removes the trailing comma left by the last " ?," or " Null," fragment.
                xupdate_fields = Left(xupdate_fields, Len(xupdate_fields) - 1)
                ' OleDb binds "?" by position, so the key parameter must be added after all SET
                ' parameters to match the final placeholder in WHERE.
                cmd.Parameters.AddWithValue("?", dt.Rows(xzaehler)(xid_feld))
                cmd.CommandText = "UPDATE " & xtabelle & " SET " & xupdate_fields & " WHERE " & xid_feld & " = ?"
                ' The connection is opened and closed for each row. A failing row skips the
                ' remaining rows and is logged by the outer Catch. Rows already written stay
                ' changed.
                Try
                    db_open()
                    cmd.Connection = allgemein.v_db
                    cmd.ExecuteNonQuery()
                Finally
                    db_close()
                End Try
            Next xzaehler
            xret = True
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "dt_to_db()", xtabelle, Err.Description)
        End Try
        Return xret
    End Function


    ''' <summary>
    ''' Empty or Nothing input gives unquoted Null. Otherwise apostrophes become an acute accent and
    ''' percent signs become spaces before quoting, so "it's 5%" becomes 'it´s 5 '.
    ''' </summary>
    Public Shared Function sql_string(ByVal xstring As String) As String
        Dim xret As String
        If Len(xstring) = 0 Then
            xret = "Null"
        Else
            '"' ersetzen
            xstring = Replace(xstring, "'", "´")
            xstring = Replace(xstring, "%", " ")
            xret = "'" & xstring & "'"
        End If
        Return xret
    End Function

    ''' <summary>
    ''' Emits 1 or 0 padded with spaces so it can be concatenated directly into a statement.
    ''' </summary>
    Public Shared Function sql_boolean(ByVal xboolean As Boolean) As String
        Dim xret As String
        If xboolean Then
            xret = " 1 "
        Else
            xret = " 0 "
        End If
        Return xret
    End Function

    ''' <summary>
    ''' Emits -1 for true, matching the value Jet stores for a True Yes/No field.
    ''' </summary>
    Public Shared Function sql_boolean_int(ByVal xboolean As Boolean) As String
        Dim xret As String
        If xboolean Then
            xret = " -1 "
        Else
            xret = " 0 "
        End If
        Return xret
    End Function

    ''' <summary>
    ''' Only 0 to 5 decimal places have a format; any larger value leaves the format string empty.
    ''' </summary>
    Public Shared Function sql_zahl(ByVal xzahl As Double, ByVal xkommastellen As Byte) As String
        Dim xret As String = ""
        Dim xformat As String = ""
        Select Case xkommastellen
            Case 0
                xformat = "0"
            Case 1
                xformat = "0.0"
            Case 2
                xformat = "0.00"
            Case 3
                xformat = "0.000"
            Case 4
                xformat = "0.0000"
            Case 5
                xformat = "0.00000"
        End Select
        ' Format follows the current culture. With a comma as the decimal sign, 1234.5 at 2 places
        ' gives "1234,50" and then "1234.50"; with a dot it stays "1234.50".
        xret = Replace(Format(xzahl, xformat), ",", ".")
        Return xret
    End Function

    ''' <summary>
    ''' Produces a quoted dd-MM-yyyy HH:mm:ss literal with a 24-hour clock. When xnull_uhr is True,
    ''' the time part is forced to 00:00:00.
    ''' </summary>
    Public Shared Function sql_datum(ByVal xdate As DateTime, ByVal xnull_uhr As Boolean) As String
        Dim xret As String = ""
        If Not xnull_uhr Then
            xret = "'" & Format(xdate, "dd") & "-" & Format(xdate, "MM") & "-" & Format(xdate, "yyyy") & " " & Format(xdate, "HH") & ":" & Format(xdate, "mm") & ":" & Format(xdate, "ss") & "'"
        Else
            xret = "'" & Format(xdate, "dd") & "-" & Format(xdate, "MM") & "-" & Format(xdate, "yyyy") & " " & "00:00:00" & "'"
        End If
        Return xret
    End Function

    ''' <summary>
    ''' Covers whole days: from 00:00:00 on xvon's day to 23:59:59 on xbis's day, ignoring the time
    ''' parts of both arguments.
    ''' </summary>
    Public Shared Function sql_datum_von_bis(ByVal xvon As DateTime, ByVal xbis As DateTime) As String
        Dim xret As String = " BETWEEN '" & Format(xvon, "dd") & "-" & Format(xvon, "MM") & "-" & Format(xvon, "yyyy") & " " & "00:00:00" & "'"
        xret = xret & " AND '" & Format(xbis, "dd") & "-" & Format(xbis, "MM") & "-" & Format(xbis, "yyyy") & " " & "23:59:59" & "' "
        Return xret
    End Function

    ''' <summary>
    ''' Same BETWEEN range as sql_datum_von_bis, but with start and end on the single day of xam.
    ''' </summary>
    Public Shared Function sql_datum_am(ByVal xam As DateTime) As String
        Dim xret As String = " BETWEEN '" & Format(xam, "dd") & "-" & Format(xam, "MM") & "-" & Format(xam, "yyyy") & " " & "00:00:00" & "'"
        xret = xret & " AND '" & Format(xam, "dd") & "-" & Format(xam, "MM") & "-" & Format(xam, "yyyy") & " " & "23:59:59" & "' "
        Return xret
    End Function


    ''' <summary>
    ''' Adds no members, so it only exposes Class_h_db_sql_server under the name
    ''' class_h_db.SQL_Server.
    ''' </summary>
    Public Class SQL_Server
        Inherits Class_h_db_sql_server

    End Class


End Class
