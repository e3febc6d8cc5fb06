Imports MySql.Data.MySqlClient
Imports POSMySQL

Namespace BackOfficeClass.Configuration
    Public Class CCategory
        ' The levels that the staff role may access: all of them for -999, else that level alone.
        Public Function GetProductLevelAccess(ByVal ProductLevelID As Integer, ByVal StaffRoleID As Integer, ByVal conn As MySqlConnection) As DataTable
            Return New CDBUtil().List("SELECT l.ProductLevelID, l.ProductLevelName FROM productlevel l" & _
                " INNER JOIN productlevelaccess a ON a.ProductLevelID = l.ProductLevelID" & _
                " WHERE a.StaffRoleID = @p0 AND (@p1 = -999 OR l.ProductLevelID = @p1) ORDER BY l.ProductLevelID", conn, StaffRoleID, ProductLevelID)
        End Function
    End Class
End Namespace
