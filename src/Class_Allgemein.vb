''' <summary>
''' Helpers for forms. form_rounded_corners clips a form to a rounded rectangle and draws a fading
''' shadow along its bottom and right edges. instr_count counts substring occurrences, and
''' gridview_get_columname reads a grid column's name without throwing. The methods share no state.
''' form_rounded_corners draws on the passed PaintEventArgs, so it needs a paint in progress, and it
''' reads voffset_schatten for the shadow size.
''' </summary>
Public Class Class_Allgemein
    Public Sub form_rounded_corners(f As Form, r As Integer, e As System.Windows.Forms.PaintEventArgs)
        Dim rect As Rectangle = New Rectangle(0, 0, f.Width, f.Height - 70)
        Dim graphPath As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
        Dim Height As Integer = f.Height
        Dim Width As Integer = f.Width

        ' d is the corner diameter, and each arc is drawn in a d-by-d box. For example, r = 10
        ' gives 20×20 boxes, and the top-right arc starts at 270° and sweeps 90° down to meet the
        ' right edge at y = 10.
        Dim d As Integer = r * 2

        ' Top line
        graphPath.AddLine(r, 0, Width - r, 0)

        ' Right arc and line
        graphPath.AddArc(Width - d, 0, d, d, 270, 90)
        graphPath.AddLine(Width, r, Width, Height - r)

        ' Bottom arc and line
        graphPath.AddArc(Width - d, Height - d, d, d, 0, 90)
        graphPath.AddLine(Width - r, Height, r, Height)

        ' Left arc and line
        graphPath.AddArc(0, Height - d, d, d, 90, 90)
        graphPath.AddLine(0, Height - r, 0, r)

        ' Upper arc
        graphPath.AddArc(0, 0, d, d, 180, 90)

        ' The region set by the paint before is disposed once it is replaced.
        Dim alte_region As Region = f.Region
        f.Region = New Region(graphPath) ' f = Your Form Object
        If alte_region IsNot Nothing Then alte_region.Dispose()
        ' Pixels painted exactly WhiteSmoke become see-through. The two squares filled below
        ' therefore show as holes, which leaves the shadow strips offset from the bottom-left and
        ' top-right corners.
        f.TransparencyKey = Color.WhiteSmoke

        rect = New Rectangle(0, f.Height - voffset_schatten, voffset_schatten, f.Height)
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, rect)

        rect = New Rectangle(f.Width - voffset_schatten, 0, f.Width, voffset_schatten)
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, rect)

        ' The strips along the bottom and right edge, fading from DarkGray, form the shadow,
        ' each voffset_schatten thick.
        rect = New Rectangle(voffset_schatten, f.Height - voffset_schatten, f.Width, f.Height)
        Dim myLinearGradientBrush2 As New System.Drawing.Drawing2D.LinearGradientBrush _
                                      (rect, Color.DarkGray, _
                                       Color.WhiteSmoke, _
                                       System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(myLinearGradientBrush2, rect)
        myLinearGradientBrush2.Dispose()

        rect = New Rectangle(f.Width - voffset_schatten, voffset_schatten, f.Width, f.Height)
        Dim myLinearGradientBrush5 As New System.Drawing.Drawing2D.LinearGradientBrush _
                                       (rect, Color.DarkGray, _
                                        Color.WhiteSmoke, _
                                        System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
        e.Graphics.FillRectangle(myLinearGradientBrush5, rect)
        myLinearGradientBrush5.Dispose()
        graphPath.Dispose()

    End Sub

    Public Function instr_count(ByVal xtext As String, ByVal xzeichen As String) As Integer
        instr_count = 0
        If xtext <> "" Then
            Dim x As Integer
            Dim y As Integer
            Dim xtmp As String
            x = 0
            xtmp = xtext
            y = 1
            While y > 0
                ' The search resumes one character after the start of each match, so overlapping
                ' matches count. For example, "aaa" with "aa" matches at 1, then at 1 again in
                ' "aa", giving 2, and "a;b;c" with ";" gives 2. When nothing more matches, y
                ' becomes -1 to end the loop.
                y = InStr(1, xtmp, xzeichen)
                If y > 0 Then
                    x = x + 1
                    xtmp = Mid(xtmp, y + 1)
                Else
                    y = -1
                End If
            End While
            instr_count = x
        End If
    End Function

    Public Function gridview_get_columname(ByVal xdatagridview As DataGridView, ByVal xcolumn As Integer) As String
        gridview_get_columname = ""
        Try
            ' An out-of-range index or a missing grid throws; the exception is swallowed, so the
            ' caller gets "" instead.
            gridview_get_columname = xdatagridview.Columns(xcolumn).Name
        Catch ex As Exception
        End Try

    End Function

End Class
