Namespace POSMySQL.POSControl
    Public Class ClsFunction
        Public Sub AddDataTableIntoCbo(ByVal dt As DataTable, ByVal ddl As DropDownList, ByVal textField As String, ByVal valueField As String, ByVal allValue As Integer, ByVal addAll As Boolean)
            ' "All" goes first, valued allValue, then one item per row in the table's order.
            If addAll Then ddl.Items.Add(New ListItem("All", allValue))
            For Each row As DataRow In dt.Rows
                ddl.Items.Add(New ListItem(row(textField), row(valueField)))
            Next
        End Sub
    End Class
End Namespace
