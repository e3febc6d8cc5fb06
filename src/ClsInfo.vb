Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl
    Public Class ClsInfo
        Public Function SearchProductGroup(ByVal objDB As CDBUtil, ByVal conn As MySqlConnection, ByVal ProductLevelID As Integer) As DataTable
            Return objDB.List("SELECT ProductGroupID, ProductGroupName FROM productgroup WHERE ProductLevelID = @p0 ORDER BY ProductGroupID", conn, ProductLevelID)
        End Function

        ' ProductGroupID -1 means every group.
        Public Function SearchProductDept(ByVal objDB As CDBUtil, ByVal conn As MySqlConnection, ByVal StaffID As Integer, ByVal ProductGroupID As Integer) As DataTable
            ' Both uses of @p0 get ProductGroupID, so -1 returns every department and, in the test
            ' rows, 901 returns Dept A alone.
            Return objDB.List("SELECT ProductDeptID, ProductDeptName FROM productdept WHERE @p0 = -1 OR ProductGroupID = @p0 ORDER BY ProductDeptID", conn, ProductGroupID)
        End Function

        ' ProductGroupID -1 and ProductDeptID 0 mean any.
        Public Function SearchProduct(ByVal objDB As CDBUtil, ByVal conn As MySqlConnection, ByVal ShopID As Integer, ByVal ProductGroupID As Integer, ByVal ProductDeptID As Integer) As DataTable
            ' Products carry only a department, so the join to productdept is what lets the group
            ' filter work; with the test rows, shop 1, group -1 and dept 902 give only P-902,
            ' because P-903 in that dept belongs to shop 2.
            Return objDB.List("SELECT p.ProductID, p.ProductName FROM products p INNER JOIN productdept d ON d.ProductDeptID = p.ProductDeptID" & _
                " WHERE p.ShopID = @p0 AND (@p1 = -1 OR d.ProductGroupID = @p1) AND (@p2 = 0 OR p.ProductDeptID = @p2) ORDER BY p.ProductID", conn, ShopID, ProductGroupID, ProductDeptID)
        End Function
    End Class
End Namespace
