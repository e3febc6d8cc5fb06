Namespace POSReportClass
    Public Class ClsChecker
        ' Adds to ds the table "Show": one row a process step, its times of day and the time it took.
        Public Function Prepare_header_checkerByProducts(ByRef errDesc As String, ByVal ds As DataSet, ByVal SearchData As DataTable) As Boolean
            Try
                ' Tables.Add throws if ds already holds a table named "Show", and the Catch turns
                ' that into False; the columns get no type, so every cell is held as a string.
                Dim Show As DataTable = ds.Tables.Add("Show")
                For Each ColumnName As String In {"ReceiptNumber", "TableID", "ProductCode", "ProductName", "All Qty", "No", "Qty", "StartTime", "FinishTime", "ProcessTime"}
                    Show.Columns.Add(ColumnName)
                Next
                For Each row As DataRow In SearchData.Rows
                    ' A step with a NULL FinishTime keeps both of these empty, while StartTime is
                    ' formatted without a check.
                    Dim FinishTime As String = ""
                    Dim ProcessTime As String = ""
                    If Not IsDBNull(row("FinishTime")) Then
                        FinishTime = Format(row("FinishTime"), "HH:mm:ss")
                        ' The TimeSpan prints as hh:mm:ss, e.g. 10:00:00 to 10:05:30 gives
                        ' 00:05:30; a span of a day or more gains a leading "d." part.
                        ProcessTime = (CDate(row("FinishTime")) - CDate(row("StartTime"))).ToString()
                    End If
                    ' Values go in by position, so they must follow the column list above, AllQty
                    ' landing in "All Qty" and ProcessNo in "No".
                    Show.Rows.Add(row("ReceiptNumber"), row("TableID"), row("ProductCode"), row("ProductName"), row("AllQty"), row("ProcessNo"), row("Qty"), _
                                  Format(row("StartTime"), "HH:mm:ss"), FinishTime, ProcessTime)
                Next
                Return True
            Catch ex As Exception
                ' A failure part way leaves "Show" in ds with the rows added so far.
                errDesc = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
