Imports MySql.Data.MySqlClient
Imports POSMySQL

Namespace POSOrderProcessReport
    Public Class OrderProcessReport
        ' The process steps started on SearchDay (and between StartTime and EndTime when BetweenTime) of the products
        ' of that level; ProductGroupID -1, ProductDeptID 0 and ProductID 0 mean any.
        Public Shared Function DisplayListOfOrderProcessByTransactionReport(ByVal objDB As CDBUtil, ByVal conn As MySqlConnection, ByVal session As String, ByVal ProductLevelID As Integer, ByVal SearchDay As Date, ByVal BetweenTime As Boolean, ByVal StartTime As Date, ByVal EndTime As Date, ByVal ProductGroupID As Integer, ByVal ProductDeptID As Integer, ByVal ProductID As Integer, ByRef result As DataTable, ByRef errDesc As String) As Boolean
            ' The day is the half-open range from SearchDay's midnight to the next, so its time
            ' part is ignored and a step starting exactly at midnight counts for the later day.
            ' BetweenTime binds as a boolean, so False makes @p3 = 0 true and drops the window;
            ' when True, BETWEEN keeps both ends and compares full dates, so StartTime and EndTime
            ' must fall on SearchDay to match anything. The inner joins up to productgroup give
            ' the level filter, and a step is kept only if its order line, transaction, product,
            ' dept and group all exist.
            Try
                result = objDB.List("SELECT t.ReceiptNumber, t.TableID, p.ProductCode, p.ProductName, d.Qty AS AllQty, o.ProcessNo, o.Qty, o.StartTime, o.FinishTime" & _
                    " FROM orderprocess o INNER JOIN orderdetail d ON d.OrderDetailID = o.OrderDetailID" & _
                    " INNER JOIN ordertransaction t ON t.TransactionID = d.TransactionID" & _
                    " INNER JOIN products p ON p.ProductID = d.ProductID INNER JOIN productdept pd ON pd.ProductDeptID = p.ProductDeptID" & _
                    " INNER JOIN productgroup g ON g.ProductGroupID = pd.ProductGroupID" & _
                    " WHERE g.ProductLevelID = @p0 AND o.StartTime >= @p1 AND o.StartTime < @p2 AND (@p3 = 0 OR o.StartTime BETWEEN @p4 AND @p5)" & _
                    " AND (@p6 = -1 OR g.ProductGroupID = @p6) AND (@p7 = 0 OR p.ProductDeptID = @p7) AND (@p8 = 0 OR p.ProductID = @p8)" & _
                    " ORDER BY t.ReceiptNumber, d.OrderDetailID, o.ProcessNo", conn, _
                    ProductLevelID, SearchDay.Date, SearchDay.Date.AddDays(1), BetweenTime, StartTime, EndTime, ProductGroupID, ProductDeptID, ProductID)
                ' ClsChecker reads these columns by their names and aliases.
                Return True
            Catch ex As Exception
                ' result is left as the caller passed it, and only errDesc is set.
                errDesc = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
