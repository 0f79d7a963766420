Public Class Class_h

    ''' <summary>
    ''' Der letzte Fehlertext; Aufrufer leeren ihn vor einem Aufruf und prüfen ihn danach.
    ''' </summary>
    Public Shared error_description As String = ""

    ''' <summary>
    ''' Verzeichnis des Programms, mit abschließendem Trennzeichen.
    ''' </summary>
    Public Shared Function programm_verzeichnis() As String
        Return System.IO.Path.GetDirectoryName(Application.ExecutablePath) & System.IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' Name der Programmdatei ohne Endung.
    ''' </summary>
    Public Shared Function programm_datei() As String
        Return System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)
    End Function

End Class
