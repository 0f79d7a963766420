' Helpers that tie WinForms forms to data. isloaded looks up open forms by name, and rounded clips
' a form to a rounded outline and paints a fading shadow from a Paint handler. dt_load copies one
' DataTable row into the form's controls, and dt_save copies the controls back into that row. The
' two pair each column with the control that Class_h_form_controls.control_get_by_name finds under
' the lowercased column name, so a form used with them needs one control per loaded column. Both
' read the same exclusion list, report the first failure through xerr_description and, unless
' silent, a message box, and stop there.
Imports System.Drawing.Drawing2D


Public Class Class_h_Form

   ''' <summary>
   ''' Scans Application.OpenForms and returns True at the first form whose Name equals xform. Name
   ''' is the form's designer name, not its window caption. No match gives False.
   ''' </summary>
   Public Shared Function isloaded(xform As String) As Boolean

      Dim f As Form

      isloaded = False

      For Each f In Application.OpenForms
         If f.Name = xform Then
            isloaded = True
            Exit Function
         End If
      Next f

   End Function


   ' Rundung und Schatten werfen
   Public Sub rounded(f As System.Windows.Forms.Form, ByVal r As Integer, ByVal e As PaintEventArgs)
      ' Meant to be called from a Paint handler with that form's PaintEventArgs. Unlike the other
      ' members it is an instance method, so it needs a Class_h_Form instance. The outline is
      ' rebuilt from the current size on each call, so the region follows resizes as long as the
      ' form repaints. Any exception is swallowed, and the form keeps whatever region it already
      ' had.
      Dim ShapeRect As Rectangle
      Dim b As Brush
      Dim gp As GraphicsPath

      Try
         ' ----------------------------------------------
         ' Rundung
         ' ----------------------------------------------
         ShapeRect = New Rectangle(0, 0, f.Width, f.Height - 70)
         gp = New GraphicsPath
         e.Graphics.SmoothingMode = SmoothingMode.HighQuality

         Dim l As Integer
         Dim h As Integer
         Dim rb As Integer

         h = f.Height
         l = f.Width
         ' rb is the corner diameter. Example: r = 10 on a 300 x 200 form gives a top edge from x
         ' 10 to 290 and a top-right arc inside the 20 x 20 box at (280, 0), sweeping from 270 to
         ' 360 degrees.
         rb = r * 2

         ' Segments are added clockwise from the top. Within one figure, GraphicsPath joins each
         ' segment to the end of the previous one, so the corners and edges form a single closed
         ' outline.
         gp.AddLine(r, 0, l - r, 0)                        ' Top
         gp.AddArc(l - rb, 0, rb, rb, 270, 90)             ' TopRight
         gp.AddLine(l, r, l, h - r)                        ' Right
         gp.AddArc(l - rb, h - rb, rb, rb, 0, 90)          ' BottomRight
         gp.AddLine(l - r, h, r, h)                        ' Bottom
         gp.AddArc(0, h - rb, rb, rb, 90, 90)              ' BottomLeft
         gp.AddLine(0, h - r, 0, r)                        ' Left
         gp.AddArc(0, 0, rb, rb, 180, 90)                  ' TopLeft
         ' The Region clips both painting and mouse input to the outline, so pixels outside it are
         ' no longer part of the window.
         f.Region = New Region(gp)
         ' Any pixel painted in exactly WhiteSmoke becomes see-through, and the shadow drawing
         ' below relies on this.
         f.TransparencyKey = Color.WhiteSmoke

         ' ----------------------------------------------
         ' Schatten
         ' ----------------------------------------------
         ShapeRect = New Rectangle(0, f.Height - voffset_schatten, voffset_schatten, f.Height)
         ' The bottom-left and top-right strips, voffset_schatten wide, are filled with the
         ' transparency colour. This makes the shadow look offset: it starts voffset_schatten in
         ' from the left along the bottom edge, and voffset_schatten down from the top along the
         ' right edge.
         e.Graphics.FillRectangle(Brushes.WhiteSmoke, ShapeRect)

         ShapeRect = New Rectangle(f.Width - voffset_schatten, 0, f.Width, voffset_schatten)
         e.Graphics.FillRectangle(Brushes.WhiteSmoke, ShapeRect)

         ShapeRect = New Rectangle(voffset_schatten, f.Height - voffset_schatten, f.Width, f.Height)
         ' A vertical gradient from DarkGray to WhiteSmoke runs along the bottom strip. Its light
         ' end is the transparency colour, so the shadow fades towards see-through pixels.
         b = New LinearGradientBrush(ShapeRect,
                                         Color.DarkGray,
                                         Color.WhiteSmoke,
                                         LinearGradientMode.Vertical)
         e.Graphics.FillRectangle(b, ShapeRect)
         ' Each strip gets its own brush, and each brush is disposed right after its fill.
         b.Dispose()

         ShapeRect = New Rectangle(f.Width - voffset_schatten, voffset_schatten, f.Width, f.Height)
         ' The same fade, turned horizontal, for the right edge.
         b = New LinearGradientBrush(ShapeRect,
                                         Color.DarkGray,
                                         Color.WhiteSmoke,
                                         LinearGradientMode.Horizontal)
         e.Graphics.FillRectangle(b, ShapeRect)
         b.Dispose()
         gp.Dispose()

      Catch ex As Exception
      End Try

   End Sub


   ' Lädt das DataTable-Element <dt> mit den Werten aus <f>
   Public Shared Function dt_load(f As System.Windows.Forms.Form, dt As DataTable, xid As Long, xcolumn_exclude As String, xsilent As Boolean, xcaption As String, ByRef xerr_description As String) As Boolean

      ' Fills the controls of f from one row: the row whose ID equals xid, or the first row of dt
      ' when xid is -1. Returns True only when every column that is not excluded was loaded. On
      ' the first failure it returns False, sets xerr_description, shows the message unless
      ' xsilent, and stops, leaving controls for earlier columns already filled. On success
      ' xerr_description is left unchanged.
      Dim c As Control
      Dim column_name As String
      Dim chk As CheckBox
      Dim cbo As ComboBox
      Dim num As NumericUpDown
      Dim dtp As DateTimePicker
      Dim int As Integer

      ' Ausnahmen undterscheiden

      If xcolumn_exclude <> "" Then
         ' Wraps the exclusion list in semicolons so each name can be matched as ';name;'.
         ' Example: 'memo;price' becomes ';memo;price;'. InStr then finds ';price;', while a
         ' column named 'price2' does not match.
         If Right(Trim(xcolumn_exclude), 1) <> ";" Then
            xcolumn_exclude = xcolumn_exclude & ";"
         End If
         If Left(Trim(xcolumn_exclude), 1) <> ";" Then
            xcolumn_exclude = ";" & xcolumn_exclude
         End If

      End If

      dt_load = False

      Try
         Dim dv As New DataView
         With dv
            .Table = dt
            If xid <> -1 Then
               ' The filter needs a column named ID. If that column is missing, setting the filter
               ' raises and control ends in the outer Catch.
               .RowFilter = "ID=" & xid
            End If
         End With

         ' When no row matches, the error is reported as a missing record and the return value
         ' stays False.
         If dv.Count = 0 Then
            xerr_description = "Beim Laden ist ein Fehler aufgetreten (Datensatz nicht gefunden)."
            If Not xsilent Then
               MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
            End If
            Exit Function
         End If

         ' Set before the loop so that a loop finishing without an Exit returns True. Every
         ' failure branch sets it back to False.
         dt_load = True

            For i As Integer = 0 To dt.Columns.Count - 1
               ' loop on columns to enter row by row
               column_name = LCase(dt.Columns(i).ColumnName)
               ' Timestamp columns are never loaded. Both the column names and the exclusion list
               ' are lowercased, so exclusion matching ignores case.
               If column_name <> "timestamp" Then
                  If InStr(LCase(xcolumn_exclude), ";" & LCase(column_name) & ";") = 0 Then
                     ' bei definierter Ausnahme nicht laden
                     c = Class_h_form_controls.control_get_by_name(f, column_name)
                     Try
                        ' Dispatch is on the exact runtime type name, so a control derived from,
                        ' for example, TextBox lands in Case Else and fails. If c is Nothing,
                        ' c.GetType raises, and the outer Catch below reports it.
                        Select Case c.GetType.Name
                           Case "CheckBox"
                              Try
                                 chk = c
                                 ' The box is checked only when nz_dv yields True for this column
                                 ' of row 0. Any other result unchecks it.
                                 If class_h_db.nz_dv(dv, 0, column_name, False) = True Then
                                    chk.Checked = True
                                 Else
                                    chk.Checked = False
                                 End If
                              Catch ex As Exception
                                 dt_load = False
                                 xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "ComboBox"
                              Try
                                 cbo = c
                                 ' Selection is made through SelectedValue, so it only lands on an
                                 ' item when the ComboBox's value member holds values equal to the
                                 ' column's.
                                 cbo.SelectedValue = class_h_db.nz_dv(dv, 0, column_name, -1)
                              Catch ex As Exception
                                 dt_load = False
                                 xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "NumericUpDown"
                              num = c
                              Try
                                 ' A result of -1 leaves the control's current value untouched.
                                 int = class_h_db.nz_dv(dv, 0, column_name, -1)
                                 If int <> -1 Then
                                    ' The range is checked before Value is assigned, because
                                    ' assigning outside Minimum..Maximum raises; checking first
                                    ' gives a specific message. Example: with Maximum 100, a
                                    ' stored 150 stops with 'zu hoch, max. 100'.
                                    If CDec(int) > num.Maximum Then
                                       xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (Wert '" & int & "' zu hoch, max. '" & num.Maximum & "')."
                                       dt_load = False
                                       If Not xsilent Then
                                          MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                       End If
                                       Exit Function
                                    ElseIf CDec(int) < num.Minimum Then
                                       xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (Wert '" & int & "' zu niedrig, min. '" & num.Minimum & "')."
                                       dt_load = False
                                       If Not xsilent Then
                                          MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                       End If
                                       Exit Function
                                    End If
                                    num.Value = int
                                 End If
                              Catch ex As Exception
                                 dt_load = False
                                 xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "DateTimePicker"
                              dtp = c
                              Try
                                 ' A null date unchecks the picker, so dt_save writes it back as
                                 ' null. Dates outside MinDate..MaxDate end in the Catch.
                                 dtp.Checked = Not IsDBNull(dv(0).Item(column_name))
                                 If Not IsDBNull(dv(0).Item(column_name)) Then
                                    dtp.Value = dv(0).Item(column_name)
                                 End If
                              Catch ex As Exception
                                 dt_load = False
                                 xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "TextBox", "Label"
                              Try
                                 If Not IsDBNull(dv(0).Item(column_name)) Then
                                    ' Visual Basic converts the value to text implicitly. A DBNull
                                    ' clears the control, which pairs with dt_save writing empty
                                    ' text back as DBNull.
                                    c.Text = dv(0).Item(column_name)
                                 Else
                                    c.Text = ""
                                 End If
                              Catch ex As Exception
                                 dt_load = False
                                 xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case Else
                              ' Any other control type whose name matches a column is treated as
                              ' an error, not skipped.
                              dt_load = False
                              xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (Ungültiger Typ '" & c.GetType.Name & "')."
                              If Not xsilent Then
                                 MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                              End If
                              Exit Function
                        End Select
                     Catch ex As Exception
                        dt_load = False
                        ' A missing control is recognised by the text of the null-reference
                        ' message, which here is the German runtime wording. Under another UI
                        ' language, the generic message with the raw description is used instead.
                        If Err.Description = "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt." Then
                           xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (Feld in Formular nicht gefunden)."
                        Else
                           xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                        End If
                        If Not xsilent Then
                           MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                        End If
                        Exit Function
                     End Try
                  End If
               End If
            Next

      Catch ex As Exception
         ' Catches failures outside the per-field handlers, such as a row filter that cannot be
         ' applied.
         dt_load = False
         xerr_description = "Beim Laden ist ein Fehler aufgetreten (" & Err.Description & ")."
         If Not xsilent Then
            MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
         End If
         Exit Function
      End Try

   End Function


   ' Speichert das DataTable-Element <dt> mit den Werten aus <f>
   Public Shared Function dt_save(f As System.Windows.Forms.Form, dt As DataTable, xid As Long, xcolumn_exclude As String, xsilent As Boolean, xcaption As String, ByRef xerr_description As String) As Boolean

      ' Writes the control values of f back into the selected row of dt, using the same row choice
      ' and exclusion list as dt_load. The ID and timestamp columns are never written. Changes go
      ' only into the DataTable row through the DataView; nothing here writes them to a database.
      ' On failure, columns handled before the failing one have already been changed in the row.
      Dim c As Control
      Dim column_name As String
      Dim chk As CheckBox
      Dim cbo As ComboBox
      Dim num As NumericUpDown
      Dim dtp As DateTimePicker

      ' Ausnahmen undterscheiden

      If xcolumn_exclude <> "" Then
         If Right(Trim(xcolumn_exclude), 1) <> ";" Then
            xcolumn_exclude = xcolumn_exclude & ";"
         End If
         If Left(Trim(xcolumn_exclude), 1) <> ";" Then
            xcolumn_exclude = ";" & xcolumn_exclude
         End If

      End If

      dt_save = False

      Try
         Dim dv As New DataView
         With dv
            .Table = dt
            If xid <> -1 Then
               .RowFilter = "ID=" & xid
            End If
         End With

         If dv.Count = 0 Then
            xerr_description = "Beim Speichern ist ein Fehler aufgetreten (Datensatz nicht gefunden)."
            If Not xsilent Then
               MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
            End If
            Exit Function
         End If

         dt_save = True

            For i As Integer = 0 To dt.Columns.Count - 1
               ' loop on columns to enter row by row
               column_name = LCase(dt.Columns(i).ColumnName)
               If column_name <> "timestamp" AndAlso column_name <> "id" Then
                  ' ID und Timestamp nicht speichern
                  If InStr(LCase(xcolumn_exclude), ";" & LCase(column_name) & ";") = 0 Then
                     ' bei definierter Ausnahme nicht laden
                     c = Class_h_form_controls.control_get_by_name(f, column_name)
                     Try
                        Select Case c.GetType.Name
                           Case "CheckBox"
                              chk = c
                              Try
                                 ' Stores a Boolean, so the column must accept one or the
                                 ' assignment raises.
                                 dv(0)(column_name) = chk.Checked
                              Catch ex As Exception
                                 dt_save = False
                                 xerr_description = "Beim Speichern des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "ComboBox"
                              cbo = c
                              Try
                                 ' With no selection the column gets DBNull; otherwise
                                 ' SelectedValue is stored as it is.
                                 If cbo.SelectedIndex <> -1 Then
                                    dv(0)(column_name) = cbo.SelectedValue
                                 Else
                                    dv(0)(column_name) = DBNull.Value
                                 End If
                              Catch ex As Exception
                                 dt_save = False
                                 xerr_description = "Beim Speichern des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "NumericUpDown"
                              num = c
                              Try
                                 ' Value is a Decimal. The row converts it to the column's type,
                                 ' and a value the column cannot take raises.
                                 dv(0)(column_name) = num.Value
                              Catch ex As Exception
                                 dt_save = False
                                 xerr_description = "Beim Speichern des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "DateTimePicker"
                              dtp = c
                              Try
                                 ' An unchecked picker (a null date when loaded) stores DBNull.
                                 If dtp.Checked Then
                                    dv(0)(column_name) = dtp.Value
                                 Else
                                    dv(0)(column_name) = DBNull.Value
                                 End If
                              Catch ex As Exception
                                 dt_save = False
                                 xerr_description = "Beim Speichern des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case "TextBox", "Label"
                              Try
                                 ' Empty text is saved as DBNull, so a null field survives a load
                                 ' and save round trip unchanged.
                                 If Len(c.Text) = 0 Then
                                    dv(0)(column_name) = DBNull.Value
                                 Else
                                    dv(0)(column_name) = c.Text
                                 End If
                              Catch ex As Exception
                                 dt_save = False
                                 xerr_description = "Beim Speichern des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                                 If Not xsilent Then
                                    MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                                 End If
                                 Exit Function
                              End Try
                           Case Else
                              dt_save = False
                              xerr_description = "Beim Speichern des Feldes '" & column_name & "' ist ein Fehler aufgetreten (Ungültiger Typ '" & c.GetType.Name & "')."
                              If Not xsilent Then
                                 MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                              End If
                              Exit Function
                        End Select
                     Catch ex As Exception
                        dt_save = False
                        If Err.Description = "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt." Then
                           xerr_description = "Beim Laden des Feldes '" & column_name & "' ist ein Fehler aufgetreten (Feld in Formular nicht gefunden)."
                        Else
                           xerr_description = "Beim Speichern des Feldes '" & column_name & "' ist ein Fehler aufgetreten (" & Err.Description & ")."
                        End If
                        If Not xsilent Then
                           MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
                        End If
                        Exit Function
                     End Try
                  End If
               End If
            Next

      Catch ex As Exception
         dt_save = False
         xerr_description = "Beim Speichern ist ein Fehler aufgetreten (" & Err.Description & ")."
         If Not xsilent Then
            MsgBox(xerr_description, MsgBoxStyle.Critical, xcaption)
         End If
         Exit Function
      End Try

   End Function


   ''' <summary>
   ''' Nested type inheriting Class_h_form_controls, so that class's shared members can also be
   ''' reached as Class_h_Form.controls.
   ''' </summary>
   Public Class controls
      Inherits Class_h_form_controls
   End Class

End Class
