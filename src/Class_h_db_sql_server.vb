''' <summary>
''' Queries a SQL Server instance over OleDb for administrative facts: databases and their files,
''' tables and their space use, orphaned users, log size, recovery model and version text. Each
''' query method builds its own connection through class_h_db.ConnectionString, runs one system
''' procedure or statement, loads the rows into a DataTable or scalar, and closes the connection, so
''' the methods share no state and can be called in any order. Query methods catch every exception,
''' log it through Class_h_log.write_log under "SQL_Server", copy the message to
''' Class_h.error_description and return a sentinel (Nothing, "", -1 or False), so callers test the
''' sentinel before reading that field. list_tables_with_size combines list_tables with one
''' table_size call per table, and server_version_text only formats strings.
''' </summary>
Public Class Class_h_db_sql_server

    Public Shared Function list_db(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As System.Data.DataTable
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xtable_result As System.Data.DataTable
        xtable_result = Nothing
        xconnect = New System.Data.OleDb.OleDbConnection
        Dim xtable As System.Data.DataTable
        Try
            xtable = New System.Data.DataTable
            ' Every method here passes 2 as the first argument to class_h_db.ConnectionString, so
            ' changing how that value is handled there affects all of them.
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, xdb, xuser, xpwd)
            xconnect.Open()
            xcommand = New Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            xcommand.CommandType = CommandType.StoredProcedure
            ' sp_databases returns one row per database visible to the login, with its name, size
            ' in KB and remarks, and the table keeps the column names the server gives.
            xcommand.CommandText = "sp_databases"
            dbreader = xcommand.ExecuteReader
            xtable.Load(dbreader)
            xtable_result = xtable
            xconnect.Close()
        Catch ex As Exception
            ' On failure the message is logged and kept in Class_h.error_description, and Nothing
            ' is returned; a failed Open also lands here, and Close on an unopened connection does
            ' not throw.
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "list_db()", Err.Description)
            Class_h.error_description = Err.Description
            xtable_result = Nothing
            xconnect.Close()
        End Try
        Return xtable_result
    End Function

    Public Shared Function list_db_info(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As System.Data.DataTable
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xtable_result As System.Data.DataTable
        xtable_result = Nothing
        xconnect = New System.Data.OleDb.OleDbConnection
        Dim xtable As System.Data.DataTable
        Try
            xtable = New System.Data.DataTable
            ' An empty database name lets the connection use the login's default database;
            ' sp_helpdb reads server-wide catalog data, so the target need not be current.
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, "", xuser, xpwd)
            xconnect.Open()
            xcommand = New Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            xcommand.CommandType = CommandType.StoredProcedure
            ' OleDb binds stored-procedure parameters by position, not by name, so the label is
            ' ignored and xdb becomes the first parameter of sp_helpdb.
            xcommand.Parameters.AddWithValue("@objname", xdb)
            xcommand.CommandText = "sp_helpdb"
            dbreader = xcommand.ExecuteReader
            ' With a name, sp_helpdb returns two result sets; Load reads only the first, a single
            ' row of database properties such as size, owner, status and compatibility level.
            xtable.Load(dbreader)
            xtable_result = xtable
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "list_db_info()", Err.Description)
            Class_h.error_description = Err.Description
            xtable_result = Nothing
            xconnect.Close()
        End Try
        Return xtable_result
    End Function

    Public Shared Function list_db_info_files(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As System.Data.DataTable
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xtable_result As System.Data.DataTable
        xtable_result = Nothing
        xconnect = New System.Data.OleDb.OleDbConnection
        Dim xtable As System.Data.DataTable
        Try
            xtable = New System.Data.DataTable
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, "", xuser, xpwd)
            xconnect.Open()
            xcommand = New Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            xcommand.CommandType = CommandType.StoredProcedure
            xcommand.Parameters.AddWithValue("@objname", xdb)
            xcommand.CommandText = "sp_helpdb"
            dbreader = xcommand.ExecuteReader
            ' Skipping the property row leaves the reader on the second result set, one row per
            ' data or log file with name, path, size and growth settings.
            dbreader.NextResult()
            xtable.Load(dbreader)
            xtable_result = xtable
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "list_db_info_files()", Err.Description)
            Class_h.error_description = Err.Description
            xtable_result = Nothing
            xconnect.Close()
        End Try
        Return xtable_result
    End Function

    Public Shared Function list_tables(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As System.Data.DataTable
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xtable_result As System.Data.DataTable
        xtable_result = Nothing
        xconnect = New System.Data.OleDb.OleDbConnection
        Dim xtable As System.Data.DataTable
        Try
            xtable = New System.Data.DataTable
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, xdb, xuser, xpwd)
            xconnect.Open()
            xcommand = New Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            xcommand.CommandType = CommandType.StoredProcedure
            ' Without parameters sp_tables lists every table and view of the connected database,
            ' system objects included; list_tables_with_size relies on its TABLE_OWNER, TABLE_NAME
            ' and TABLE_TYPE columns.
            xcommand.CommandText = "sp_tables"
            dbreader = xcommand.ExecuteReader
            xtable.Load(dbreader)
            xtable_result = xtable
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "list_tables()", Err.Description)
            Class_h.error_description = Err.Description
            xtable_result = Nothing
            xconnect.Close()
        End Try
        Return xtable_result
    End Function

    ''' <summary>
    ''' Here xtable is the object name, schema-qualified and bracketed when list_tables_with_size
    ''' builds it, not a DataTable.
    ''' </summary>
    Public Shared Function table_size(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xtable As String, ByVal xuser As String, ByVal xpwd As String) As System.Data.DataTable
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xtable_result As System.Data.DataTable
        xtable_result = Nothing
        xconnect = New System.Data.OleDb.OleDbConnection
        Dim xtable_temp As System.Data.DataTable
        Try
            xtable_temp = New System.Data.DataTable
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, xdb, xuser, xpwd)
            xconnect.Open()
            xcommand = New Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            xcommand.CommandType = CommandType.StoredProcedure
            ' sp_spaceused returns one row with name, rows, reserved, data, index_size and unused,
            ' the size columns as text such as "1024 KB" that callers must parse.
            xcommand.Parameters.AddWithValue("@objname", xtable)
            xcommand.CommandText = "sp_spaceused"
            dbreader = xcommand.ExecuteReader
            xtable_temp.Load(dbreader)
            xtable_result = xtable_temp
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "table_size()", Err.Description)
            Class_h.error_description = Err.Description
            xtable_result = Nothing
            xconnect.Close()
        End Try
        Return xtable_result
    End Function

    Public Shared Function users_Orphaned(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As System.Data.DataTable
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xtable_result As System.Data.DataTable
        xtable_result = Nothing
        xconnect = New System.Data.OleDb.OleDbConnection
        Dim xtable_temp As System.Data.DataTable
        Try
            xtable_temp = New System.Data.DataTable
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, xdb, xuser, xpwd)
            xconnect.Open()
            xcommand = New Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            xcommand.CommandType = CommandType.StoredProcedure
            ' Because OleDb binds by position, "Report" fills @Action, and sp_change_users_login
            ' lists the users of xdb whose security identifier matches no server login.
            xcommand.Parameters.AddWithValue("@objname", "Report")
            xcommand.CommandText = "sp_change_users_login"
            dbreader = xcommand.ExecuteReader
            xtable_temp.Load(dbreader)
            xtable_result = xtable_temp
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "users_Orphaned()", Err.Description)
            Class_h.error_description = Err.Description
            xtable_result = Nothing
            xconnect.Close()
        End Try
        Return xtable_result
    End Function

    ''' <summary>
    ''' Returns True when the procedure ran without error; how many users were relinked is not
    ''' checked.
    ''' </summary>
    Public Shared Function users_Orphaned_correct(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String,
                                                  ByVal xuser_Orphaned As String, ByVal xuser_Orphaned_pwd As String) As Boolean
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xresult As Boolean
        xresult = False
        xconnect = New System.Data.OleDb.OleDbConnection
        Try
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, xdb, xuser, xpwd)
            xconnect.Open()
            xcommand = New Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            xcommand.CommandType = CommandType.StoredProcedure
            ' Auto_Fix links each user matching xuser_Orphaned to a login of the same name,
            ' creating that login with xuser_Orphaned_pwd if none exists; the order of the four
            ' values must match @Action, @UserNamePattern, @LoginName, @Password, since binding is
            ' positional.
            xcommand.Parameters.AddWithValue("@Action", "Auto_Fix")
            xcommand.Parameters.AddWithValue("@UserNamePattern", xuser_Orphaned)
            ' Auto_Fix requires a NULL login name; DBNull.Value sends SQL NULL rather than an
            ' empty string.
            xcommand.Parameters.AddWithValue("@LoginName", DBNull.Value)
            xcommand.Parameters.AddWithValue("@Password", xuser_Orphaned_pwd)
            xcommand.CommandText = "sp_change_users_login"
            xcommand.ExecuteScalar()
            xresult = True
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "users_Orphaned_correct()", Err.Description)
            Class_h.error_description = Err.Description
            xresult = False
            xconnect.Close()
        End Try
        Return xresult
    End Function

    Public Shared Function server_productname(ByVal xserver As String, ByVal xinstance As String, ByVal xuser As String, ByVal xpwd As String) As String
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xerg As String
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        xerg = ""
        xconnect = New System.Data.OleDb.OleDbConnection
        Try
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, "", xuser, xpwd)
            xconnect.Open()
            xcommand = New System.Data.OleDb.OleDbCommand
            ' @@VERSION returns one text line with product name, version, edition and operating
            ' system, the kind of text server_version_text searches for Express, (X64) and (Intel
            ' X86).
            xcommand.CommandText = "Select @@Version"
            xcommand.Connection = xconnect
            ' The statement runs twice, once for the DBNull test and once for the value, which
            ' Trim turns into a String.
            If IsDBNull(xcommand.ExecuteScalar) Then
                xerg = ""
            Else
                xerg = Trim(xcommand.ExecuteScalar)
            End If
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "server_productname()", Err.Description)
            Class_h.error_description = Err.Description
            xerg = ""
            xconnect.Close()
        End Try
        Return xerg
    End Function

    Public Shared Function list_tables_with_size(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As System.Data.DataTable
        Dim xtable_result As System.Data.DataTable
        Dim xcommand As System.Data.OleDb.OleDbCommand
        xcommand = New System.Data.OleDb.OleDbCommand
        xtable_result = Nothing
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xconnect = New System.Data.OleDb.OleDbConnection
        Try
            Dim xtable As System.Data.DataTable
            Dim xtable_temp As System.Data.DataTable
            ' If list_tables fails it returns Nothing, the next Columns.Add throws, and the catch
            ' below makes the whole result Nothing.
            xtable = list_tables(xserver, xinstance, xdb, xuser, xpwd)

            ' Four columns are appended to the sp_tables result; rows skipped by the filter below
            ' keep DBNull in them.
            Dim xcol As New System.Data.DataColumn
            xcol.ColumnName = "Server"
            xcol.DataType = System.Type.GetType("System.String")
            xtable.Columns.Add(xcol)

            xcol = New System.Data.DataColumn
            xcol.ColumnName = "Datenbank"
            xcol.DataType = System.Type.GetType("System.String")
            xtable.Columns.Add(xcol)

            xcol = New System.Data.DataColumn
            xcol.ColumnName = "Data"
            xcol.DataType = System.Type.GetType("System.Double")
            xtable.Columns.Add(xcol)

            xcol = New System.Data.DataColumn
            xcol.ColumnName = "Index_size"
            xcol.DataType = System.Type.GetType("System.Double")
            xtable.Columns.Add(xcol)

            For i As Integer = 0 To xtable.Rows.Count - 1

                ' Only user tables pass: views and system tables differ in TABLE_TYPE, and
                ' anything owned by sys is excluded.
                If xtable.Rows(i)("TABLE_TYPE") = "TABLE" AndAlso xtable.Rows(i)("TABLE_OWNER") <> "sys" Then
                    ' Each qualifying table costs a separate call, and with it a separate
                    ' connection. The name goes with its schema, e.g. [lager].[artikel], so tables
                    ' outside the login's default schema are found. If table_size returns Nothing,
                    ' the next lines throw and the whole result becomes Nothing.
                    xtable_temp = table_size(xserver, xinstance, xdb, "[" & Replace(xtable.Rows(i)("TABLE_OWNER"), "]", "]]") & "].[" & Replace(xtable.Rows(i)("TABLE_NAME"), "]", "]]") & "]", xuser, xpwd)
                    ' Column lookup by name falls back to a case-insensitive match, so "server"
                    ' reaches the "Server" column added above.
                    xtable.Rows(i)("server") = xserver
                    xtable.Rows(i)("Datenbank") = xdb

                    ' Sizes arrive as text like "1024 KB": removing KB, trimming and CDbl give
                    ' 1024, so Data and Index_size hold kilobytes. "Data" finds the procedure's
                    ' lower-case data column by the same case-insensitive rule.
                    xtable.Rows(i)("Data") = CDbl(Trim(Replace(xtable_temp.Rows(0)("Data"), "KB", "")))
                    xtable.Rows(i)("Index_size") = CDbl(Trim(Replace(xtable_temp.Rows(0)("Index_size"), "KB", "")))
                End If
            Next
            xtable_result = xtable
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "list_tables_with_size()", Err.Description)
            Class_h.error_description = Err.Description
            xtable_result = Nothing
            xconnect.Close()
        End Try
        Return xtable_result
    End Function

    Public Shared Function log_size(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As Double
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xresult As Double
        xresult = -1
        xconnect = New System.Data.OleDb.OleDbConnection
        Try
            Dim xtable As System.Data.DataTable
            xtable = New System.Data.DataTable
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, xdb, xuser, xpwd)
            xconnect.Open()
            xcommand = New System.Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            ' DBCC SQLPERF(LOGSPACE) returns one row per database on the server, not just xdb:
            ' Database Name, Log Size (MB), Log Space Used (%) and Status.
            xcommand.CommandText = "dbcc sqlperf(logspace)"
            dbreader = xcommand.ExecuteReader
            xtable.Load(dbreader)
            xtable.TableName = "Table_Log_Size"

            Dim dv As DataView
            dv = New DataView
            dv.Table = xtable
            ' Brackets are needed because the column name has a space; single quotes are doubled,
            ' so a name a'b gives [Database Name] ='a''b'.
            dv.RowFilter = "[Database Name] ='" & Replace(xdb, "'", "''") & "'"

            ' Exactly one match is required; otherwise the result stays -1, the same value an
            ' error returns.
            If dv.Count = 1 Then
                ' Column 1 is Log Size (MB), so the result is in megabytes.
                xresult = dv(0)(1)
            End If

            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "log_size()", Err.Description)
            Class_h.error_description = Err.Description
            xresult = -1
            xconnect.Close()
        End Try
        Return xresult
    End Function

    Public Shared Function RecoveryModel(ByVal xserver As String, ByVal xinstance As String, ByVal xdb As String, ByVal xuser As String, ByVal xpwd As String) As String
        Dim dbreader As System.Data.OleDb.OleDbDataReader
        Dim xcommand As System.Data.OleDb.OleDbCommand
        Dim xconnect As System.Data.OleDb.OleDbConnection
        xcommand = New System.Data.OleDb.OleDbCommand
        Dim xresult As String
        xresult = ""
        xconnect = New System.Data.OleDb.OleDbConnection
        Try
            Dim xtable As System.Data.DataTable

            xtable = New System.Data.DataTable
            ' The connection targets master; xdb serves only as the filter value.
            xconnect.ConnectionString = class_h_db.ConnectionString(2, xserver, xinstance, "master", xuser, xpwd)
            xconnect.Open()
            xcommand = New System.Data.OleDb.OleDbCommand
            xcommand.Connection = xconnect
            ' OleDb uses ? as a positional placeholder, so @name is only a label. sys.databases
            ' exists from SQL Server 2005 on; on older servers the query fails and "" is returned.
            xcommand.CommandText = "SELECT recovery_model_desc FROM sys.databases where name = ?"
            xcommand.Parameters.AddWithValue("@name", xdb)
            dbreader = xcommand.ExecuteReader
            ' HasRows guards Rows(0), so an unknown name returns ""; otherwise the text is FULL,
            ' SIMPLE or BULK_LOGGED.
            If dbreader.HasRows Then
                xtable.Load(dbreader)
                xresult = xtable.Rows(0)(0)
            End If
            xconnect.Close()
        Catch ex As Exception
            Class_h_log.write_log(allgemein.vlog_eventlog, allgemein.vlog_file, allgemein.vlog_table, True, "SQL_Server", "RecoveryModel()", Err.Description)
            Class_h.error_description = Err.Description
            xresult = ""
            xconnect.Close()
        End Try
        Return xresult
    End Function

    Public Shared Function server_version_text(ByVal xversion_sql_server As String, ByVal xproductname As String) As String
        Dim xerg As String
        Dim xmsg_text_1 As String
        Dim xmsg_text_2 As String
        Dim xproductname_temp As String

        xmsg_text_1 = ""
        ' Defaults to one space so the parts stay separated when no architecture marker is found;
        ' x64 is tested after x86 and wins if both appear.
        xmsg_text_2 = " "
        xproductname_temp = ""
        If xproductname <> "" Then
            If InStr(xproductname, "Express") > 0 Then
                xmsg_text_1 = "Express "
            End If
            If InStr(xproductname, "(Intel X86)") > 0 Then
                xmsg_text_2 = "x86 "
            End If
            If InStr(xproductname, "(X64)") > 0 Then
                xmsg_text_2 = "x64 "
            End If
            ' Keeps the text up to and including the first hyphen, then drops Microsoft:
            ' "Microsoft SQL Server 2017 (RTM) - 14.0..." becomes "SQL Server 2017 (RTM) -".
            ' Without a hyphen InStr gives 0 and the prefix is empty.
            xproductname_temp = Trim(Left(xproductname, InStr(xproductname, "-")))
            xproductname_temp = Trim(Replace(xproductname_temp, "Microsoft", ""))
        End If

        Try

            Dim xValues() As String = Split(xversion_sql_server, ".")
            ' The major part is matched as text, so it must be two digits as in 08 or 09; any
            ' unlisted value, such as 14, falls to Case Else.
            Select Case xValues(0)
                Case "08"
                    xerg = " (SQL Server 2000 / Ver. " & xversion_sql_server & ")"
                Case "09"
                    xerg = " (SQL Server 2005 " & xmsg_text_1 & xmsg_text_2
                    Try
                        ' Only build 5000 gets a label; a version without a third part throws
                        ' inside the inner Try and the label is left out.
                        Select Case xValues(2)
                            Case "5000"
                                xerg = xerg & "SP4 "
                        End Select
                    Catch ex As Exception
                    End Try
                    xerg = xerg & "/ Ver. " & xversion_sql_server & ")"
                Case "10"
                    Select Case xValues(1)
                        Case "50"
                            'Version = 10.50
                            xerg = " (SQL Server 2008 R2 " & xmsg_text_1 & xmsg_text_2
                            Try
                                ' The build text is converted to a number for comparison. For
                                ' 10.50.4000.0, 4000 is not below 4000 but is below 6000, so SP2
                                ' is added; builds below 2500 get no label.
                                If xValues(2) >= 2500 Then
                                    If xValues(2) < 4000 Then
                                        xerg = xerg & "SP1 "
                                    ElseIf xValues(2) < 6000 Then
                                        xerg = xerg & "SP2 "
                                    Else
                                        xerg = xerg & "SP3 "
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            xerg = xerg & "/ Ver. " & xversion_sql_server & ")"

                        Case Else
                            xerg = " (SQL Server 2008 " & xmsg_text_1 & "/ Ver. " & xversion_sql_server & ")"
                    End Select
                Case "11"
                    xerg = " (SQL Server 2012 " & xmsg_text_1 & xmsg_text_2
                    Try
                        ' Same banding for 11.x: builds 3000 to 5057 give SP1, 5058 to 6019 SP2,
                        ' 6020 and above SP3.
                        If xValues(2) >= 3000 Then
                            If xValues(2) < 5058 Then
                                xerg = xerg & "SP1 "
                            ElseIf xValues(2) < 6020 Then
                                xerg = xerg & "SP2 "
                            Else
                                xerg = xerg & "SP3 "
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    xerg = xerg & "/ Ver. " & xversion_sql_server & ")"
                Case "12"
                    xerg = " (SQL Server 2014 " & xmsg_text_1 & xmsg_text_2
                    ' This branch and the 13 branch have no inner Try, so a version with fewer
                    ' than three parts goes to the outer catch.
                    If xValues(2) >= 4100 Then
                        If xValues(2) < 5000 Then
                            xerg = xerg & "SP1 "
                        Else
                            xerg = xerg & "SP2 "
                        End If
                    End If
                    xerg = xerg & "/ Ver. " & xversion_sql_server & ")"
                Case "13"
                    xerg = " (SQL Server 2016 " & xmsg_text_1 & xmsg_text_2
                    If xValues(2) >= 4001 Then
                        xerg = xerg & "SP1 "
                    End If
                    xerg = xerg & "/ Ver. " & xversion_sql_server & ")"
                Case Else
                    ' Unknown versions take their name from the product prefix, e.g. "SQL Server
                    ' 2017 (RTM) -x64  (Ver. 14.0.1000.169)".
                    xerg = xproductname_temp & xmsg_text_1 & xmsg_text_2 & " (Ver. " & xversion_sql_server & ")"
            End Select

        Catch ex As Exception
            ' Only the raw version survives, e.g. " (Ver. 12.0)" when the build part is missing.
            xerg = " (Ver. " & xversion_sql_server & ")"
        End Try

        Return xerg

    End Function

End Class
