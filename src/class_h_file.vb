' Shared helpers around System.IO.File and System.IO.Path that turn exceptions into plain return
' values: False, 0 or an empty string. On failure, copy and delete also store the error text in
' Class_h.error_description and show a message box unless xsilent. When xlog is set they also
' write a log entry through Class_h_log.write_log. size_get and size_get_to_text are instance
' methods, and size_get_to_text builds on size_get.
Imports System.IO

Public Class class_h_file

    Public Shared Function exists(xdatei As String) As Boolean
        ' prüft, ob Datei vorhanden ist

        exists = False

        Try
            If File.Exists(xdatei) Then
                exists = True
            End If
        Catch ex As Exception
            exists = False
        End Try

    End Function


    Public Shared Function copy(xdatei_source As String, xdatei_destination As String, xoverwrite As Boolean, xsilent As Boolean, xcaption As String, xlog As Boolean) As Boolean
        ' kopiert eine Datei

        copy = False

        Try
            ' With xoverwrite False, an existing destination makes File.Copy raise, so the call
            ' returns False and reports the error.
            File.Copy(xdatei_source, xdatei_destination, xoverwrite)
            copy = True
        Catch ex As Exception
            copy = False
            Class_h.error_description = Err.Description
            If Not xsilent Then
                MsgBox("Beim Kopieren der Datei '" & xdatei_source & "' nach '" & xdatei_destination & "' ist ein Fehler aufgetreten (" & Err.Description & ").", MsgBoxStyle.Critical, xcaption)
            End If
            If xlog Then
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "file.copy()", xdatei_source & " -> " & xdatei_destination, Err.Description)
            End If
            Exit Function
        End Try

    End Function


    Public Shared Function delete(xdatei As String, xsilent As Boolean, xcaption As String, xlog As Boolean) As Boolean
        ' löscht die Datei xdatei

        delete = False

        Try
            ' File.Delete raises nothing for a file that does not exist, so a missing file still
            ' returns True. A missing folder or a locked file does raise.
            File.Delete(xdatei)
            delete = True
        Catch ex As Exception
            delete = False
            Class_h.error_description = Err.Description
            If Not xsilent Then
                MsgBox("Beim Löschen der Datei '" & xdatei & "' ist ein Fehler aufgetreten (" & Err.Description & ").", MsgBoxStyle.Critical, xcaption)
            End If
            If xlog Then
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "file.delete()", xdatei, Err.Description)
            End If
            Exit Function
        End Try

    End Function


    Public Shared Function directory_get(xdatei As String) As String
        ' ermittelt das Verzeichnis einer Datei bzw. liefert sich wieder zurück

        Dim verzeichnis As String
        verzeichnis = ""
        directory_get = ""

        Try
            ' A path that class_h_directory.exists accepts as a directory is returned as it is,
            ' with a trailing backslash added; for example, 'C:\data' gives 'C:\data\'.
            If class_h_directory.exists(xdatei) Then
                verzeichnis = xdatei
                If Right(verzeichnis, 1) <> "\" Then
                    verzeichnis = verzeichnis & "\"
                End If
                directory_get = verzeichnis
                Exit Function
            End If
        Catch ex As Exception
        End Try

        Try
            ' For a file path the parent is returned, for example "C:\data\a.txt" gives
            ' "C:\data\". A bare file name has no parent and gives "".
            verzeichnis = Path.GetDirectoryName(xdatei)
            ' The backslash is appended only to a non-empty parent.
            If verzeichnis <> "" And Right(verzeichnis, 1) <> "\" Then
                verzeichnis = verzeichnis & "\"
            End If
            directory_get = verzeichnis
        Catch ex As Exception
            verzeichnis = ""
        End Try

    End Function


    Public Function size_get_to_text(xdatei As String) As String
        ' Funktion berechnet die Dateigröße und stellt sie als text dar

        Dim size As Long

        size = size_get(xdatei)

        ' Bytes are turned into whole kilobytes, with CLng rounding to the nearest integer and
        ' halves to even. Example: 3,000,000 bytes give 2930 kB, which is at least 1024 and so
        ' shows as '2.9 MB' in the current culture's number format. 500 bytes give 0 and an empty
        ' string, as does a missing file.
        size = CLng(size / 1024)

        If size < 1024 Then
            If size = 0 Then
                size_get_to_text = ""
            Else
                size_get_to_text = size & " kB"
            End If
        Else
            size_get_to_text = Format(size / 1024, "0.0") & " MB"
        End If

    End Function


    Public Function size_get(xdatei As String) As Long
        ' Funktion gibt die Größe der Datei zurück

        Try
            Dim f As New FileInfo(xdatei)
            ' Reading Length raises for a missing file, so absent or unreadable files give 0.
            size_get = f.Length
        Catch ex As Exception
            size_get = 0
        End Try

    End Function


    Public Shared Function extension_get(xdatei As String) As String
        ' ermittelt die Dateiendung einer Datei

        Dim endung As String
        endung = ""

        Try
            ' The returned extension includes the dot, as in '.txt', and is empty when the name
            ' has no extension.
            endung = Path.GetExtension(xdatei)
        Catch ex As Exception
            endung = ""
        End Try

        extension_get = endung

    End Function


    Public Shared Function filename_get(xdatei As String) As String
        ' ermittelt den Dateinamen

        Dim dateiname As String
        dateiname = ""

        Try
            dateiname = Path.GetFileName(xdatei)
        Catch ex As Exception
            dateiname = ""
        End Try

        filename_get = dateiname

    End Function


    Public Shared Function filename_without_extension_get(xdatei As String) As String
        ' ermittelt den Dateinamen ohne Endung

        Dim dateiname As String
        dateiname = ""

        Try
            dateiname = Path.GetFileNameWithoutExtension(xdatei)
        Catch ex As Exception
            dateiname = ""
        End Try

        filename_without_extension_get = dateiname

    End Function

End Class
