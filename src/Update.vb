''' <summary>
''' Upgrades the database schema: from version 1 it adds a column to table copy, then records
''' version 2 in einstellungen.
''' </summary>
Module Update
    Public Function update_prüfen(ByVal xversion As Integer)

    End Function
    Public Sub update_tables(ByVal xversion As Integer)
        Select Case xversion
            Case 1
                h_db_execute_sql("ALTER TABLE copy ADD COLUMN file_copy_delete_after_backup bit")
                h_db_execute_sql("UPDATE einstellungen SET einstellungen.Version = 2")
        End Select
    End Sub


End Module
