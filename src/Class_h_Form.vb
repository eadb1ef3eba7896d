''' <summary>
''' Moves one row of a DataTable into the form's controls of the same names and back. Columns in
''' the ";"-separated skip list and those without a control are left out.
''' </summary>
Public Class Class_h_Form

    Public Shared Function dt_load(xform As Form, xdt As DataTable, xrow As Integer, xskip As String, xsilent As Boolean, xcaption As String, ByRef xerror As String) As Boolean
        Return dt_transfer(xform, xdt, xrow, xskip, xsilent, xcaption, xerror, False)
    End Function

    Public Shared Function dt_save(xform As Form, xdt As DataTable, xrow As Integer, xskip As String, xsilent As Boolean, xcaption As String, ByRef xerror As String) As Boolean
        Return dt_transfer(xform, xdt, xrow, xskip, xsilent, xcaption, xerror, True)
    End Function

    ''' <summary>
    ''' xrow -1 is the table's first row. Saving turns empty text into DBNull and other text into
    ''' the column's type.
    ''' </summary>
    Private Shared Function dt_transfer(xform As Form, xdt As DataTable, xrow As Integer, xskip As String, xsilent As Boolean, xcaption As String, ByRef xerror As String, xsave As Boolean) As Boolean
        Try
            If xrow = -1 Then xrow = 0
            Dim row As DataRow = xdt.Rows(xrow)
            Dim skip As String = ";" & LCase(xskip) & ";"

            For Each column As DataColumn In xdt.Columns
                Dim control As Control = Class_h_form_controls.control_get_by_name(xform, column.ColumnName)

                If InStr(skip, ";" & LCase(column.ColumnName) & ";") = 0 And Not IsNothing(control) Then
                    If TypeOf control Is CheckBox Then
                        If xsave Then
                            row(column) = CType(control, CheckBox).Checked
                        Else
                            CType(control, CheckBox).Checked = Database.GetValueOrDefault(xdt, xrow, column.ColumnName, False)
                        End If
                    ElseIf TypeOf control Is TextBox Then
                        If Not xsave Then
                            control.Text = Database.GetValueOrDefault(xdt, xrow, column.ColumnName, "").ToString
                        ElseIf control.Text = "" Then
                            row(column) = DBNull.Value
                        Else
                            row(column) = Convert.ChangeType(control.Text, column.DataType)
                        End If
                    End If
                End If
            Next

            Return True
        Catch ex As Exception
            xerror = Err.Description
            If Not xsilent Then MsgBox(xerror, MsgBoxStyle.Critical, xcaption)
            Return False
        End Try
    End Function

End Class

Public Class Class_h_form_controls

    ''' <summary>
    ''' Searches the control and all nested ones, such as the controls on tab pages. Nothing when
    ''' there is none of that name.
    ''' </summary>
    Public Shared Function control_get_by_name(xparent As Control, xname As String) As Control
        For Each control As Control In xparent.Controls
            If String.Compare(control.Name, xname, True) = 0 Then Return control
            Dim found As Control = control_get_by_name(control, xname)
            If Not IsNothing(found) Then Return found
        Next
        Return Nothing
    End Function

    Public Shared Function textbox_nz(xcontrol As Control, xdefault As String) As String
        If xcontrol.Text = "" Then Return xdefault
        Return xcontrol.Text
    End Function

End Class
