''' <summary>
''' Database helpers over allgemein.Connection. A failure is reported only through
''' Class_h.error_description; the callers clear it, test it and show the message themselves.
''' </summary>
Public Class class_h_db

    Public Shared Function db_to_dt(xsql As String, xsilent As Boolean, xcaption As String) As DataTable
        Dim rückgabe As New DataTable

        Try
            Database.h_db_open()
            Dim cmd As New OleDb.OleDbCommand
            cmd.Connection = allgemein.Connection
            cmd.CommandText = xsql
            rückgabe.Load(cmd.ExecuteReader())
        Catch ex As Exception
            Class_h.error_description = Err.Description
        Finally
            Database.h_db_close()
        End Try

        Return rückgabe
    End Function

    Public Shared Sub db_execute(xsql As String, xsilent As Boolean)
        Try
            Database.h_db_open()
            Dim cmd As New OleDb.OleDbCommand
            cmd.Connection = allgemein.Connection
            cmd.CommandText = xsql
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Class_h.error_description = Err.Description
        Finally
            Database.h_db_close()
        End Try
    End Sub

    ''' <summary>
    ''' Highest ID of xtable plus 1, so an empty table gives 1.
    ''' </summary>
    Public Shared Function get_next_id(xtable As String) As Long
        Dim dt As DataTable = db_to_dt("select max(ID) from " & xtable, True, "")

        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0).Item(0)) Then Return 1
        Return CLng(dt.Rows(0).Item(0)) + 1
    End Function

    ''' <summary>
    ''' Writes every row of xdt back into xtable. A row is found by the key column's loaded value,
    ''' and every other column is set from the row.
    ''' </summary>
    Public Shared Function dt_to_db(xdt As DataTable, xtable As String, xkey As String) As Boolean
        Dim rückgabe As Boolean = False

        Try
            Database.h_db_open()
            For Each row As DataRow In xdt.Rows
                Dim cmd As New OleDb.OleDbCommand
                Dim xset As String = ""
                cmd.Connection = allgemein.Connection

                For Each column As DataColumn In xdt.Columns
                    If String.Compare(column.ColumnName, xkey, True) <> 0 Then
                        If xset <> "" Then xset = xset & ", "
                        xset = xset & "[" & column.ColumnName & "] = ?"
                        cmd.Parameters.AddWithValue("@" & column.ColumnName, row(column))
                    End If
                Next

                Dim xversion As DataRowVersion = DataRowVersion.Current
                If row.HasVersion(DataRowVersion.Original) Then xversion = DataRowVersion.Original
                cmd.Parameters.AddWithValue("@" & xkey, row(xkey, xversion))
                cmd.CommandText = "UPDATE " & xtable & " SET " & xset & " WHERE [" & xkey & "] = ?"
                cmd.ExecuteNonQuery()
            Next
            rückgabe = True
        Catch ex As Exception
            Class_h.error_description = Err.Description
        Finally
            Database.h_db_close()
        End Try

        Return rückgabe
    End Function

End Class
