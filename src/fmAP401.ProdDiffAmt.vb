Option Strict Off
Option Explicit On

Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 銷售價差檢查: one row per PRODRPT item of the date, column 7 its list-price value of sales
    ''' less its actual sales amount. The totals balance as pcAmt - diffAmt + psAmt0 = psAmt.
    ''' </summary>
    Private Function CalcProdDiffAmt(ByVal pvDate As String, ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                     ByRef psAmt As Decimal, ByRef pcAmt As Decimal, ByRef diffAmt As Decimal, _
                                     ByRef psAmt0 As Decimal, ByRef adjustAmt As Decimal) As Boolean
        On Error GoTo ErrHand
        Dim rs As FitsRS
        Dim vDate As Date = CVDate(pvDate)
        Dim vPrice, vSaleQty, vOAmt, vSaleAmt, vAdjAmt As Decimal
        CalcProdDiffAmt = False

        FGSetHeader(pFG, _T("品名|部門|>單價|>銷售量|>原價金額|>實售額|>盤差金額|>價差", ""))
        pcAmt = 0 : diffAmt = 0 : adjustAmt = 0
        vSQL = "SELECT r.ItemName, (SELECT Max(m.KPType) FROM MENUITEM m WHERE m.ItemName = r.ItemName) as KPType, "
        vSQL = vSQL & " r.Price, r.SaleQty, r.SaleAmt, r.AdjustQty "
        vSQL = vSQL & " FROM PRODRPT r WHERE r.ProdDate = @p0 ORDER BY r.RNo "
        rs = goFC.ExecuteParams(vSQL, vDate)
        Do While Not rs.EOF
            vPrice = ValFS(rs("Price"))
            vSaleQty = ValFS(rs("SaleQty"))
            vOAmt = vSaleQty * vPrice
            vSaleAmt = ValFS(rs("SaleAmt"))
            vAdjAmt = ValFS(rs("AdjustQty")) * vPrice
            pFG.AddItem(rs("ItemName") & vbTab & rs("KPType") & vbTab & vPrice & vbTab & vSaleQty & vbTab & _
                        vOAmt & vbTab & vSaleAmt & vbTab & vAdjAmt & vbTab & (vOAmt - vSaleAmt))
            pcAmt = pcAmt + vOAmt
            diffAmt = diffAmt + vOAmt - vSaleAmt
            adjustAmt = adjustAmt + vAdjAmt
            rs.MoveNext()
        Loop

        ' Sales of the day: all of it, and the part of items outside the production report.
        psAmt = ValFS(goFC.ExecuteParams("SELECT Sum(Amt) as SumAmt FROM ORDERI WHERE OrderDate = @p0", vDate)("SumAmt"))
        vSQL = "SELECT Sum(Amt) as SumAmt FROM ORDERI WHERE OrderDate = @p0 "
        vSQL = vSQL & " AND ItemName NOT IN (SELECT ItemName FROM PRODRPT WHERE ProdDate = @p0) "
        psAmt0 = ValFS(goFC.ExecuteParams(vSQL, vDate)("SumAmt"))
        CalcProdDiffAmt = True

ExitSub:
        On Error Resume Next
        Exit Function
ErrHand:
        ErrorProc("CalcProdDiffAmt") : Resume ExitSub
    End Function

End Class
