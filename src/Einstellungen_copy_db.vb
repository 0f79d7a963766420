''' <summary>
''' Writes the database picked in Database_cbo into f_einstellungen_copy as source or destination,
''' chosen by the form's Tag, then closes.
''' </summary>
Public Class Einstellungen_copy_db
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        ' With nothing selected the dialog stays open.
        If Database_cbo.SelectedIndex = -1 Then
            MsgBox("Es wurde keine Datenbank gewählt.", MsgBoxStyle.Critical, "Datenbank wählen")
            Exit Sub
        End If

        ' Any Tag other than "Source" or "Destination" writes nothing but still closes.
        Select Case Tag
            Case "Source"
                f_einstellungen_copy.source_Database.Text = Database_cbo.SelectedValue
                ' A default backup name is set only when the field is empty, so a typed name is
                ' kept.
                If Len(f_einstellungen_copy.source_Backup_Filename.Text) = 0 Then
                    f_einstellungen_copy.source_Backup_Filename.Text = "#DB#_copy.bak"
                End If

            Case "Destination"
                f_einstellungen_copy.destination_database.Text = Database_cbo.SelectedValue
        End Select

        Close()
    End Sub


End Class
