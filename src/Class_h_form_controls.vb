Public Class Class_h_form_controls

    ''' <summary>
    ''' Sucht das Control mit dem Namen xname (ohne Beachtung der Groß-/Kleinschreibung), auch in
    ''' Gruppen und Registerkarten; Nothing, wenn es keines gibt.
    ''' </summary>
    Public Shared Function control_get_by_name(ByVal f As Control, ByVal xname As String) As Control
        Dim gefunden() As Control = f.Controls.Find(xname, True)
        If gefunden.Length = 0 Then Return Nothing
        Return gefunden(0)
    End Function

    ''' <summary>
    ''' Text des Controls, xdefault wenn er leer ist.
    ''' </summary>
    Public Shared Function textbox_nz(ByVal c As Control, ByVal xdefault As String) As String
        If c.Text = "" Then Return xdefault
        Return c.Text
    End Function

End Class
