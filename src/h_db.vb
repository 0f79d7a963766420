' Wraps the shared OleDb connection v_db: opening and closing it, building and testing a Jet or
' SQL Server connection string, and running scalar queries and statements. Each scalar helper
' opens v_db, runs its command and closes it again, so callers need no open connection first.
' h_db_open reports a failed open through Class_h.error_description and the status label on f. nz
' reads one DataTable cell and falls back to a given value.
Imports System.Data.OleDb

Module h_db

    Public Sub h_db_open()
        On Error Resume Next
        ' An already open connection is closed and reopened, so each call starts from a fresh
        ' Open.
        If v_db.State = ConnectionState.Open Then
            v_db.Close()
            v_db.Open()
        Else
            v_db.Open()
        End If
        ' Resume Next carries on past a failed Open, and this check then reports it.
        If Err().Number > 0 Then
            Class_h.error_description = Err().Description
            f.Status_fehler.Text = "Auf die Datenbank '" & v_db_name & "' kann nicht zugegriffen werden"
            ' DoEvents lets the status label repaint before the caller continues.
            Application.DoEvents()
        End If
    End Sub
    Public Sub h_db_close()
        On Error Resume Next
        If v_db.State = ConnectionState.Closed Then Exit Sub
        v_db.Close()
    End Sub
    Public Function db_connect(ByVal xtyp As Byte, ByVal xuser As String, ByVal xpwd As String) As Boolean
        Dim v As String
        Select Case xtyp
            Case 1
                ' Jet takes v_db_name as the database file; SQLOLEDB takes it as the server and
                ' logs in with Windows authentication. Any other xtyp leaves v as Nothing.
                v = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & v_db_name
            Case 2
                v = "Provider=SQLOLEDB;Data Source=" & v_db_name & ";Integrated Security=SSPI"
        End Select

        v_db.ConnectionString = v
        Try
            ' h_db_open reports a failed open only through error_description and the state.
            h_db_open()
            db_connect = (v_db.State = ConnectionState.Open)
        Catch ex As Exception
            Class_h.error_description = Err().Description
            db_connect = False
            Exit Function
            'verbindung aufheben, wenn geöffnet
        Finally
            ' Finally also runs on success, so db_connect only tests the connection and leaves
            ' v_db closed.
            h_db_close()
        End Try
    End Function

    Public Function h_get_db_wert_double(ByVal xsql As String) As Double
        'nimmt Zahl aus DB und gibt sie als Number zurück
        h_db_open()
        Dim cmd As New OleDbCommand
        cmd.CommandText = xsql
        cmd.Connection = v_db
        ' The query runs twice, once for the DBNull test and once for the value. A query with no
        ' rows yields Nothing, which converts to 0.
        If IsDBNull(cmd.ExecuteScalar) Then
            h_get_db_wert_double = 0
        Else
            h_get_db_wert_double = cmd.ExecuteScalar
        End If

        h_db_close()
    End Function
    Public Function h_get_db_wert_string(ByVal xsql As String) As String
        'nimmt Wert aus DB und gibt ihn als String zurück
        h_db_open()
        Dim cmd As New OleDbCommand
        cmd.CommandText = xsql
        cmd.Connection = v_db
        If IsDBNull(cmd.ExecuteScalar) Then
            ' DBNull gives a single space, not an empty string.
            h_get_db_wert_string = " "
        Else
            h_get_db_wert_string = Trim(cmd.ExecuteScalar)
        End If

        h_db_close()
    End Function
    Public Function h_get_db_wert_boolean(ByVal xsql As String) As Boolean
        ' Any exception, including a failed conversion to Boolean, returns False.
        Dim x As Boolean = False
        Try
            h_db_open()
            Dim cmd As New OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = v_db
            If IsDBNull(cmd.ExecuteScalar) Then
                x = False
            Else
                x = cmd.ExecuteScalar
            End If

            h_db_close()
        Catch ex As Exception

        End Try
        h_get_db_wert_boolean = x
    End Function
    Public Function h_db_execute_sql(ByVal xsql As String) As Integer
        Dim c As OleDbCommand, r As Integer
        h_db_open()
        Try
            c = New OleDbCommand
            c.Connection = v_db
            c.CommandText = xsql
            'SQL übergeben
            r = c.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed statement closes v_db and returns 0; after success v_db stays open until
            ' the next h_db_open or h_db_close.
            h_db_close()
        End Try
        Return r
    End Function
    Public Function nz(ByVal dt As DataTable, ByVal xrow As Integer, ByVal xcolumn As String, ByVal xnullvalue As Object) As Object
        'Nullwertbehandlung nicht über function, weil feldname als string übergeben wird
        'xnullvalue = Wert, der eingetragen werden soll, wenn in der DB ein DBNull vorliegt
        nz = xnullvalue
        Try
            ' A missing row or unknown column throws and lands in the Catch, so the fallback also
            ' covers bad indexes.
            If IsDBNull(dt.Rows(xrow).Item(xcolumn)) Then nz = xnullvalue Else nz = dt.Rows(xrow).Item(xcolumn)
        Catch ex As Exception
            nz = xnullvalue
        End Try

    End Function
    Public Function h_get_db_wert_date(ByVal xsql As String) As Date
        'nimmt Datum aus DB und gibt es als Date zurück
        h_db_open()
        Dim cmd As New OleDbCommand
        cmd.CommandText = xsql
        cmd.Connection = v_db
        ' DBNull or no row leaves the result at the default Date value.
        If Not IsDBNull(cmd.ExecuteScalar) Then
            h_get_db_wert_date = cmd.ExecuteScalar
        End If

        h_db_close()
    End Function
End Module
