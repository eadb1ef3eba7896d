''' <summary>
''' Clips a form to a rounded rectangle and paints shadow strips that fade along its lower and right
''' edges. It also looks up a grid column name, returning an empty string instead of failing.
''' </summary>
Public Class Class_Allgemein
    Public Sub form_rounded_corners(ByVal f As Form, r As Integer, e As System.Windows.Forms.PaintEventArgs)
        'runde ecken (mit Schatten/Rand)
        Dim rec As New Rectangle(0, 0, f.Width, f.Height - 70)
        Dim path As New Drawing2D.GraphicsPath()

        Dim h = f.Height
        Dim w = f.Width
        Dim d = r * 2

        ' The path runs clockwise: the top edge, then a quarter arc at each corner with straight
        ' sides between them. With w=400 and r=10, d=20, so the top-right arc sits in the box from
        ' x=380 to x=400.
        path.AddLine(r, 0, w - r, 0)
        path.AddArc(w - d, 0, d, d, 270, 90)
        path.AddLine(w, r, w, h - r)
        path.AddArc(w - d, h - d, d, d, 0, 90)
        path.AddLine(w - r, h, r, h)
        path.AddArc(0, h - d, d, d, 90, 90)
        path.AddLine(0, h - r, 0, r)
        path.AddArc(0, 0, d, d, 180, 90)

        Dim old_region As Region = f.Region
        f.Region = New Region(path)
        path.Dispose()
        ' The previous region is disposed only after the new one is assigned, because the form
        ' still references it until then.
        If Not IsNothing(old_region) Then old_region.Dispose()
        ' Pixels painted WhiteSmoke become transparent, so the gradients below fade from dark gray
        ' into see-through at their outer end.
        f.TransparencyKey = Color.WhiteSmoke

        'schatten
        rec = New Rectangle(0, f.Height - voffset_schatten, voffset_schatten, f.Height)
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, rec)
        rec = New Rectangle(f.Width - voffset_schatten, 0, f.Width, voffset_schatten)
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, rec)
        rec = New Rectangle(voffset_schatten, f.Height - voffset_schatten, f.Width, f.Height)
        Dim gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rec, Color.DarkGray, Color.WhiteSmoke, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(gradientBrush, rec)
        gradientBrush.Dispose()
        rec = New Rectangle(f.Width - voffset_schatten, voffset_schatten, f.Width, f.Height)
        gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rec, Color.DarkGray, Color.WhiteSmoke, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
        e.Graphics.FillRectangle(gradientBrush, rec)
        gradientBrush.Dispose()
    End Sub

    Public Function gridview_get_columname(xdatagridview As DataGridView, xcolumn As Integer) As String
        Dim rückgabe As String = ""
        Try
            ' An out-of-range index or a missing grid leaves the result as the empty string.
            rückgabe = xdatagridview.Columns(xcolumn).Name
        Catch ex As Exception

        End Try
        Return rückgabe
    End Function

End Class
