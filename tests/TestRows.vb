Imports POSMySQL
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The tests' own rows (ids 900 to 904), dated today: level 901 is open to staff role 1, level 902 to role 2 alone.
Public Class TestRows
    ''' <summary>
    ''' xUnit builds this once for each test class that asks for it, and with parallel runs off, no
    ''' class rebuilds these rows while another class's tests are reading them.
    ''' </summary>
    Public Sub New()
        Dim db As New CDBUtil
        Using conn = db.EstablishConnection()
            db.List("DELETE FROM productlevel WHERE ProductLevelID BETWEEN 900 AND 904; DELETE FROM productlevelaccess WHERE ProductLevelID BETWEEN 900 AND 904;" & _
                " DELETE FROM productgroup WHERE ProductGroupID BETWEEN 900 AND 904; DELETE FROM productdept WHERE ProductDeptID BETWEEN 900 AND 904;" & _
                " DELETE FROM products WHERE ProductID BETWEEN 900 AND 904; DELETE FROM ordertransaction WHERE TransactionID BETWEEN 900 AND 904;" & _
                " DELETE FROM orderdetail WHERE OrderDetailID BETWEEN 900 AND 904; DELETE FROM orderprocess WHERE OrderDetailID BETWEEN 900 AND 904;" & _
                " INSERT INTO productlevel VALUES (901, 'Test level'), (902, 'Hidden level');" & _
                " INSERT INTO productlevelaccess VALUES (901, 1), (902, 2);" & _
                " INSERT INTO productgroup VALUES (901, 901, 'Group A'), (902, 901, 'Group B'), (903, 902, 'Hidden group');" & _
                " INSERT INTO productdept VALUES (901, 901, 'Dept A'), (902, 902, 'Dept B'), (903, 903, 'Hidden dept');" & _
                " INSERT INTO products VALUES (901, 'P-901', 'Product A', 1, 901), (902, 'P-902', 'Product B <1L> & ice', 1, 902)," & _
                " (903, 'P-903', 'Other shop product', 2, 902), (904, 'P-904', 'Hidden product', 1, 903);" & _
                " INSERT INTO ordertransaction VALUES (900, 'T-900', 4), (901, 'T-901', 5);" & _
                " INSERT INTO orderdetail VALUES (900, 900, 901, 3), (901, 901, 901, 2), (902, 901, 902, 1), (904, 901, 904, 1);" & _
                " INSERT INTO orderprocess VALUES (900, 1, 3, @p0 - INTERVAL 14 HOUR, @p0 - INTERVAL 13 HOUR)," & _
                " (901, 1, 1, ADDTIME(@p0, '10:00'), ADDTIME(@p0, '10:05:30')), (901, 2, 1, ADDTIME(@p0, '14:00'), NULL)," & _
                " (902, 1, 1, ADDTIME(@p0, '11:00'), ADDTIME(@p0, '11:01')), (904, 1, 1, ADDTIME(@p0, '10:00'), ADDTIME(@p0, '10:02'))", conn, Date.Today)
        End Using
    End Sub
End Class
