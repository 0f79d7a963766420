''' <summary>
''' Wraps System.IO.Directory calls so that errors come back as False or an empty string instead of
''' exceptions, and derives a parent directory from a path string. The functions are static and
''' independent of each other.
''' </summary>
Public Class class_h_directory

    Public Shared Function exists(ByVal xverz As String) As Boolean
        'Procedurbeschreibung:
        '   Directory, ob es angelegt ist

        Dim xresult As Boolean

        xresult = False
        Try
            If System.IO.Directory.Exists(xverz) = True Then
                xresult = True
            End If
        Catch ex As Exception
            xresult = False
        End Try
        Return xresult
    End Function

    Public Shared Function create(ByVal xverz As String) As Boolean
        'Procedurbeschreibung:
        '   ein Verzeichnis anlegen

        Dim xresult As Boolean

        xresult = False
        Try
            ' CreateDirectory also creates missing parent folders and succeeds when the folder
            ' already exists, so True does not mean a new folder was made.
            System.IO.Directory.CreateDirectory(xverz)
            xresult = True
        Catch ex As Exception
            xresult = False
        End Try
        Return xresult
    End Function

    Public Shared Function delete(ByVal xverz As String, ByVal xrecursive As Boolean) As Boolean
        'Procedurbeschreibung:
        '   ein Verzeichnis loeschen

        Dim xresult As Boolean

        xresult = False
        Try
            ' With xrecursive False a folder that still has content throws, which is reported as
            ' False.
            System.IO.Directory.Delete(xverz, xrecursive)
            xresult = True
        Catch ex As Exception
            xresult = False
        End Try
        Return xresult
    End Function

    Public Shared Function get_upper_dir(ByVal xverz As String) As String
        Dim xerg As String, xpos As Integer

        xerg = ""
        Try
            Dim c_allgemein As New Class_Allgemein

            If Right(xverz, 1) = "\" Then
                xverz = Left(xverz, Len(xverz) - 1)
            End If

            xpos = 1
            ' A UNC path starting with \\ must pass a threshold of 3 instead of 1 in the check
            ' below before a parent is returned.
            If Left(xverz, 2) = "\\" Then
                xpos = 3
            End If

            If c_allgemein.instr_count(xverz, "\") > xpos Then
                ' The result keeps its trailing backslash: C:\a\b\ loses its own last backslash
                ' first, then becomes C:\a\.
                xerg = Left(xverz, InStrRev(xverz, "\"))
            Else
                xerg = ""
            End If
        Catch ex As Exception
            xerg = ""
        End Try

        Return xerg
    End Function

End Class
