Module h_datum

    ''' <summary>
    ''' Dauer als kurzer Text, z.B. 3725 ergibt "1 Std. 2 Min. 5 Sek.".
    ''' </summary>
    Public Function sekunden_text(ByVal xsekunden As Long) As String
        Dim dauer As TimeSpan = TimeSpan.FromSeconds(xsekunden)
        Dim xret As String = ""
        If Int(dauer.TotalHours) > 0 Then xret = Int(dauer.TotalHours) & " Std. "
        If dauer.Minutes > 0 Then xret = xret & dauer.Minutes & " Min. "
        Return xret & dauer.Seconds & " Sek."
    End Function

End Module
