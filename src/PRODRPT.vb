Option Strict Off
Option Explicit On

''' <summary>
''' One row of the daily production report table PRODRPT. RNo is numbered by the table, so rows
''' read back in the order they were added.
''' </summary>
Public Class PRODRPT
    Public ProdDate As Object
    Public ItemName As String
    Public Price As Decimal
    Public BBQty As Decimal
    Public Qty As Decimal
    Public InQty As Decimal
    Public OutQty As Decimal
    Public GQty As Decimal
    Public TQty As Decimal
    Public ODQty As Decimal
    Public SaleQty As Decimal
    Public PCQty As Decimal
    Public SaleAmt As Decimal
    Public PCAmt As Decimal
    Public AdjustQty As Decimal
    Public Remark As String

    Public Function AddNew(ByVal poConn As FitsConnection) As Boolean
        poConn.ExecuteParams("INSERT INTO PRODRPT (ProdDate, ItemName, Price, BBQty, Qty, InQty, OutQty, GQty, TQty, ODQty, " & _
                             "SaleQty, PCQty, SaleAmt, PCAmt, AdjustQty, Remark) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, " & _
                             "@p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15)", _
                             CVDate(ProdDate), ItemName, Price, BBQty, Qty, InQty, OutQty, GQty, TQty, ODQty, _
                             SaleQty, PCQty, SaleAmt, PCAmt, AdjustQty, Remark)
        Return True
    End Function

End Class
