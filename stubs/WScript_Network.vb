' Stand-in for the COM object WScript.Network (there is no COM here): CreateObject("WScript.Network")
' makes this class through its ProgId. Only the member the program reads.
<System.Runtime.InteropServices.ProgId("WScript.Network")>
Public Class WScript_Network

    Public ReadOnly Property ComputerName As String
        Get
            Return Environment.MachineName
        End Get
    End Property

End Class
