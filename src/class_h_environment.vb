Imports System.Data.OleDb

Public Class Class_h_environment

    ''' <summary>
    ''' Declared without As, so this and the other getters return Object.
    ''' </summary>
    Public Shared Function computer()
        'Procedurbeschreibung:
        'Computer name

        Dim xerg As Object

        Try
            xerg = My.Computer.Name
        Catch ex As Exception
            xerg = ""
        End Try
        Return xerg
    End Function

    Public Shared Function User()
        'Procedurbeschreibung:
        'username

        Dim xerg As Object
        Try
            xerg = System.Environment.UserName
        Catch ex As Exception
            xerg = ""
        End Try
        Return xerg
    End Function

    Public Shared Function OSVersion()
        'Procedurbeschreibung:
        'Os Version

        Dim xerg As Object
        Try
            ' Returns the OperatingSystem object itself, not a string, unless the call fails.
            xerg = System.Environment.OSVersion

        Catch ex As Exception
            xerg = ""
        End Try
        Return xerg
    End Function

    Public Shared Function Domainname()

        Dim xerg As Object
        Dim xmachine_name As String

        Try
            xmachine_name = System.Environment.UserDomainName

            ' For a local account UserDomainName equals the machine name, so only a real domain
            ' name is returned.
            If xmachine_name = computer() Then
                xerg = ""
            Else
                xerg = xmachine_name
            End If

        Catch ex As Exception
            xerg = ""
        End Try
        Return xerg

    End Function

    Public Shared Function Process_is_running(ByVal xprocess_name As String) As Integer
        Dim xerg As Integer, xprozess_liste() As System.Diagnostics.Process
        Dim i As Integer
        xerg = 0

        'prozess-Liste abrufen
        xprozess_liste = System.Diagnostics.Process.GetProcesses

        For i = 0 To UBound(xprozess_liste)
            ' Names compare case-insensitively and ProcessName has no .exe extension, so pass e.g.
            ' notepad; the count is the number of running instances, 0 if none. GetProcesses sits
            ' outside any Try.
            If LCase(xprocess_name) = LCase(xprozess_liste(i).ProcessName) Then
                xerg = xerg + 1
            End If
        Next

        Return xerg

    End Function

End Class
