' Builds a daily production-stock check grid for one date. It takes opening stock from the latest
' PRODRPT snapshot before that date, then adds that day's production from PRODI and sales from
' ORDERI. The result is one row per menu item, grouped under coloured type header rows. Open-price
' items get one row per distinct selling price instead of a stock balance. The function clears
' fgEdit, fills it row by row and returns True only when it reaches the final display step. Errors
' are logged through bmBase.ErrorProc, and the function then returns False.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 生產庫存檢查 顯示
    ''' </summary>
    Private Function CalcProdRPTdata(ByVal pvDate As Object) As Boolean
        On Error GoTo ErrorHand

        Dim pDate As Date, pQs As FitsRS, pQs1 As FitsRS, pQs2 As FitsRS, myRS As FitsRS, pMsg As String, firstDate As String, mySQL As String
        Dim myItemName As Object, myOpenCode As Object, mySumQty As Object, mySumAmt As Object, myPrice As Object
        Dim myPriceType As Object, myProdRemark As Object
        Dim myDelMark As Object, myKPType As Object, myRemark As Object
        Dim myInitStock As Object, myProdStock As Object, myTransInStock As Object, myAdjustStock As Object, myTasteStock As Object
        Dim myScrapStock As Object, myTransOutStock As Object, myGiftStock As Object
        Dim myTypeNo As Object, myOldTypeNo As Object, myTypeName As Object

        Dim myRealSaleStock As Object, myRealSaleAmt As Object, myActualStock As Object
        Dim myPCAmt As Object
        Dim myOrderQty As Object, myPrice1 As Object
        Dim tmpStr As Object, myFindName As Object

        ' Stays False unless the end of the fill loop is reached, so an error jump or an empty
        ' item list reports failure.
        CalcProdRPTdata = False

        '清除初始資料
        fgEdit.Rows = 1
        mySQL = ""

        '期初日
        pDate = bmBase.CVDate(pvDate)
        ' The default opening date is the day before pvDate. It is used only if PRODRPT has no
        ' earlier snapshot date.
        pDate = DateAdd(DateInterval.Day, -1, pDate)

        '取結存資料日期
        mySQL = "SELECT ProdDate  "
        mySQL = mySQL & " FROM ProdRPT "
        ' The comparison is strictly earlier than pvDate and sorted descending, so the first row
        ' read is the most recent snapshot before the report day.
        mySQL = mySQL & " WHERE ProdDate < " & FitsDB.goFC.QuotDate(pvDate)
        mySQL = mySQL & " Order By ProdDate Desc "
        myRS = FitsDB.goFC.Execute(mySQL, 0)
        If myRS.EOF = False Then
            firstDate = "" & myRS.Item("ProdDate")
            ' Only the first record matters. An empty ProdDate leaves the day-before default in
            ' place.
            If firstDate <> "" Then pDate = bmBase.CVDate(firstDate)
            myRS.Close()
        End If

        ' firstDate becomes both the key for opening-stock lookups and the start date shown in the
        ' final status message.
        firstDate = bmBase.FormatFS(pDate, "YYYY/MM/DD")

        ' Selects the stock-tracked menu items. Rows with the listed KPType or ItemType values are
        ' dropped, and the two checkboxes decide whether K- and B-prefixed types are included.
        mySQL = "SELECT * "
        mySQL = mySQL & " FROM MENUITEM "
        mySQL = mySQL & " WHERE KPType <> '' "
        mySQL = mySQL & "   AND KPType <> 'NI' "
        mySQL = mySQL & "   AND ItemType <> 'MM' "
        mySQL = mySQL & "   AND KPType <> 'DO' "
        If chkWithKPTypeK.Checked = False Then
            mySQL = mySQL & "   AND Not KPType Like 'K%' "
        End If
        mySQL = mySQL & "   AND Not KPType Like 'R%' "
        mySQL = mySQL & "   AND Price1 >= 0 "
        If chkNoKPTypeB.Checked = True Then
            mySQL = mySQL & "   AND Not KPType Like 'B%' "
            mySQL = mySQL & "   AND Not KPType Like '-B%' "
        End If
        ' For this gvCustApp value the TypeNo filters are string comparisons, so '15' and '09' are
        ' compared text-wise, not numerically.
        If gvCustApp = "TALNONOR" Then
            mySQL = mySQL & "   AND ( TypeNo < '15' or TypeNo = '18' ) "
            mySQL = mySQL & "   AND TypeNo <> '09' "
        End If
        mySQL = mySQL & "   AND TypeNo < 1000 "
        ' Sorting by TypeNo is what lets the loop below emit each type header once, on the first
        ' item of each new type.
        mySQL = mySQL & " ORDER BY TYPENO,ITEMNO "
        pQs = FitsDB.goFC.Execute(mySQL, 0)
        ' With no matching items a message is shown and the grid stays at its single fixed row, so
        ' the function returns False.
        If pQs.EOF = True Then
            pMsg = _T("沒有設定生產庫存產品項目", "") & vbCrLf
            pMsg = pMsg & _T("無法作業!", "")
            frmMsg.ShowMsg(pMsg, "", False)

        Else
            myOldTypeNo = ""
            Do While pQs.EOF = False
                myTypeNo = "" & pQs.Item("TypeNo")
                myKPType = "" & pQs.Item("KPtype")
                ' A leading "-" is stripped so that types such as "-B…" are treated like "B…" by
                ' the first-letter test near the end of the item branch.
                If LeftFS(myKPType, 1) = "-" Then
                    myKPType = Mid(myKPType, 2)
                End If

                If myTypeNo <> myOldTypeNo Then
                    ' A type number with no MenuType record falls back to showing the number
                    ' itself as the header text.
                    mySQL = "Select * From MenuType Where TypeNo = " & bmBase.ValFS(myTypeNo)
                    pQs1 = FitsDB.goFC.Execute(mySQL, 0)

                    If pQs1.EOF = False Then
                        myTypeName = "" & pQs1.Item("TypeName")
                    Else
                        myTypeName = myTypeNo
                    End If

                    'TYPE
                    tmpStr = ""
                    ' The header row has the same 16 tab-separated columns as item rows. Quantity
                    ' columns are filled with "--" so the row cannot be read as figures.
                    tmpStr = tmpStr & "" & vbTab                '日期
                    tmpStr = tmpStr & "  -" & myTypeName & "-" & vbTab          '產品
                    tmpStr = tmpStr & "--" & vbTab                '單價
                    tmpStr = tmpStr & "--" & vbTab                '初
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab
                    tmpStr = tmpStr & "--" & vbTab        '調整
                    tmpStr = tmpStr & ""                '備註
                    fgEdit.AddItem(tmpStr)
                    ' RowData "TYPE" marks header rows, while item rows store their numeric unit
                    ' price here. This lets later code tell the two kinds of row apart.
                    fgEdit.RowData(fgEdit.Rows - 1) = "TYPE"
                    ' The whole new row, from column 0 to the last column, is tinted cyan.
                    fgEdit.Cell(CellPropertySettings.flexcpBackColor, fgEdit.Rows - 1, 0, fgEdit.Rows - 1, fgEdit.Cols - 1) = Color.Cyan

                    myOldTypeNo = myTypeNo
                    lblMsg.Text = _T("計算類別:", "") & myTypeName
                    ' Yields to the message loop so the label update is painted during a long
                    ' calculation.
                    Call bmBase.DoEvents()
                End If

                '品項
                myItemName = "" & pQs.Item("ItemName")

                '時價項目
                myOpenCode = "" & pQs.Item("OpenCode")
                ' Open-price items have no stock balance. Each distinct price sold that day
                ' becomes its own row named "Item(price)". For example, sales at 100 and at 120
                ' give the rows "X(100)" and "X(120)".
                If myOpenCode = "Y" Then
                    pMsg = _T("時價項目特殊處理", "") & myItemName
                    mySQL = "Select Price, Sum(Qty) as SumQty ,Sum(Amt) as SumAmt From ORDERI"
                    mySQL = mySQL & " WHERE OrderDate = " & FitsDB.goFC.QuotDate(pvDate)
                    mySQL = mySQL & "   AND ItemName = " & bmBase.QuotStr(myItemName, False)
                    mySQL = mySQL & " Group By ItemName, Price "
                    pQs1 = FitsDB.goFC.Execute(mySQL, 0)

                    Do While pQs1.EOF = False
                        myPrice = "" & pQs1.Item("Price")
                        mySumQty = "" & pQs1.Item("SumQty")
                        myOrderQty = mySumQty
                        mySumAmt = "" & pQs1.Item("SumAmt")
                        myFindName = myItemName & "(" & myPrice & ")"
                        '品項
                        If fgEdit.FindRow(myFindName, 1, FGCOL_ItemName) <= 0 Then       '檢查是否已出現
                            tmpStr = ""
                            tmpStr = tmpStr & pvDate & vbTab                '日期
                            tmpStr = tmpStr & myItemName & "(" & myPrice & ")" & vbTab          '產品
                            tmpStr = tmpStr & myPrice & vbTab                '單價
                            tmpStr = tmpStr & "" & vbTab                '初
                            ' The sold quantity goes into both the production column and the
                            ' sales-quantity column. The opening, actual-stock and amount-value
                            ' columns stay blank for these rows.
                            tmpStr = tmpStr & mySumQty & vbTab
                            tmpStr = tmpStr & "" & vbTab
                            tmpStr = tmpStr & "" & vbTab
                            tmpStr = tmpStr & "" & vbTab
                            tmpStr = tmpStr & "" & vbTab
                            tmpStr = tmpStr & "" & vbTab
                            tmpStr = tmpStr & myOrderQty & vbTab
                            tmpStr = tmpStr & mySumAmt & vbTab
                            tmpStr = tmpStr & "" & vbTab
                            tmpStr = tmpStr & "" & vbTab
                            tmpStr = tmpStr & "" & vbTab        '調整
                            tmpStr = tmpStr & ""                '備註
                            fgEdit.AddItem(tmpStr)
                            fgEdit.RowData(fgEdit.Rows - 1) = bmBase.ValFS(myPrice)
                        End If 'If fgEdit.FindRow
                        pQs1.MoveNext()
                    Loop

                Else 'If myOpenCode
                    '重覆品項
                    If fgEdit.FindRow(myItemName, 1, FGCOL_ItemName) > 0 Then
                        pMsg = _T("有重覆品項:", "") & myItemName
                    Else
                        myPrice = bmBase.ValFS("" & pQs.Item("Price1"))
                        myRemark = "" & pQs.Item("Remark")

                        myGiftStock = 0
                        myTasteStock = 0
                        myScrapStock = 0
                        myProdStock = 0
                        myTransInStock = 0
                        myTransOutStock = 0
                        myRealSaleStock = 0 'SUM ORDERI
                        myActualStock = 0   '實際庫存
                        myPCAmt = 0
                        myAdjustStock = 0     'ADJUSTQTY 調整數量
                        myRealSaleAmt = 0   '銷貨金額

                        ' Opening stock is the PCQty recorded for this item on firstDate. If no
                        ' snapshot row exists, it starts at 0.
                        mySQL = "SELECT PCQty "
                        mySQL = mySQL & " FROM PRODRPT "
                        mySQL = mySQL & " WHERE ItemName = " & bmBase.QuotStr(myItemName, False)
                        mySQL = mySQL & "  AND PRODDate = " & FitsDB.goFC.QuotDate(firstDate)
                        pQs2 = FitsDB.goFC.Execute(mySQL, 0)
                        If pQs2.EOF = True Then
                            myInitStock = 0
                        Else
                            myInitStock = bmBase.ValFS("" & pQs2.Item("PCQty"))
                        End If

                        myAdjustStock = 0     'ADJUSTQTY 調整數量
                        ' The day's own PRODRPT row supplies the manual adjustment. Its Remark
                        ' replaces the MENUITEM remark when that row exists.
                        mySQL = "SELECT AdjustQty, Remark "
                        mySQL = mySQL & " From PRODRPT"
                        mySQL = mySQL & " WHERE ProdDate = " & FitsDB.goFC.QuotDate(pvDate)
                        mySQL = mySQL & "   AND ItemName = " & bmBase.QuotStr(myItemName, False)
                        pQs2 = FitsDB.goFC.Execute(mySQL, 0)
                        If pQs2.EOF = False Then
                            myAdjustStock = bmBase.ValFS("" & pQs2.Item("AdjustQty"))
                            myRemark = "" & pQs2.Item("Remark")
                        End If

                        '生產
                        mySQL = "SELECT PriceType, Remark , Sum(Qty) as SumQty "
                        mySQL = mySQL & " From PRODI"
                        mySQL = mySQL & " WHERE OPDate = " & FitsDB.goFC.QuotDate(pvDate)
                        mySQL = mySQL & "   AND ItemName = " & bmBase.QuotStr(myItemName, False)
                        mySQL = mySQL & " GROUP BY PriceType ,Remark "
                        myRS = FitsDB.goFC.Execute(mySQL, 0)
                        Do While myRS.EOF = False
                            myPriceType = "" & myRS.Item("PriceType")
                            myProdRemark = "" & myRS.Item("Remark")
                            mySumQty = bmBase.ValFS("" & myRS.Item("SumQty"))
                            Select Case myPriceType
                                Case "1"        '正常生產
                                    myProdStock = myProdStock + mySumQty

                                Case "2"        '生產加量
                                    myTransInStock = myTransInStock + mySumQty

                                Case "3"        '生產折扣
                                    Select Case myProdRemark
                                        Case "t", "T"
                                            myTasteStock = myTasteStock + mySumQty

                                        Case "s", "S"
                                            myScrapStock = myScrapStock + mySumQty

                                        Case Else
                                            myTransOutStock = myTransOutStock + mySumQty

                                    End Select

                                Case "4"        '贈品：生產庫存內
                                    myScrapStock = myScrapStock + mySumQty

                                Case "5"        '其它
                                    myScrapStock = myScrapStock + mySumQty
                            End Select
                            myRS.MoveNext()
                        Loop

                        'ORDERI
                        mySQL = "Select DelMark, Price, Sum(Qty) as SumQty ,Sum(Amt) as SumAmt From ORDERI"
                        mySQL = mySQL & " WHERE OrderDate = " & FitsDB.goFC.QuotDate(pvDate)
                        mySQL = mySQL & "   AND ItemName = " & bmBase.QuotStr(myItemName, False)
                        mySQL = mySQL & " GROUP By DelMark, Price "
                        pQs1 = FitsDB.goFC.Execute(mySQL, 0)
                        myRealSaleStock = 0
                        myRealSaleAmt = 0
                        Do While pQs1.EOF = False
                            mySumQty = bmBase.ValFS("" & pQs1.Item("SumQty"))       '銷貨數量
                            mySumAmt = bmBase.ValFS("" & pQs1.Item("SumAmt"))       '銷貨金額
                            myPrice1 = bmBase.ValFS("" & pQs1.Item("Price"))
                            myDelMark = "" & pQs1.Item("DelMark")
                            ' Sales lines are split by DelMark. F counts as a gift, T as tasting
                            ' and S as scrap. Everything else counts as a sale.
                            Select Case myDelMark
                                Case "f", "F"
                                    myGiftStock = myGiftStock + mySumQty

                                Case "t", "T"
                                    myTasteStock = myTasteStock + mySumQty

                                Case "s", "S"
                                    myScrapStock = myScrapStock + mySumQty

                                Case Else
                                    ' For a priced line with zero amount, such as price 50, qty 3,
                                    ' amt 0, the 3 units count as gifts and not as sales.
                                    If myPrice1 > 0 And mySumAmt = 0 Then       '免費贈品不列入銷貨
                                        myGiftStock = myGiftStock + mySumQty
                                    Else
                                        myRealSaleStock = myRealSaleStock + mySumQty
                                        myRealSaleAmt = myRealSaleAmt + mySumAmt
                                    End If
                            End Select
                            pQs1.MoveNext()
                        Loop

                        '飲教室須併入飲料
                        Select Case LeftFS(myKPType, 1)
                            Case "B", "L"
                                myProdStock = myTasteStock + myGiftStock + myRealSaleStock + myScrapStock + myTransOutStock - myTransInStock
                        End Select

                        If gvCustApp = "SELVELOR" Then
                            If myItemName = _T("蛋糕加價", "") Then     '蛋糕加價
                                ' For this item the result is actual = opening + adjustment - tasting
                                ' - scrap - gift.
                                myProdStock = myRealSaleStock + myTransOutStock - myTransInStock
                            End If
                        End If

                        ' Worked example: opening 10, production 20, transfer-in 2, transfer-out
                        ' 1, tasting 1, scrap 2, gift 1, sales 15 and adjustment 0 give an actual
                        ' stock of 12.
                        myActualStock = myInitStock + myProdStock + myTransInStock - myTransOutStock - myTasteStock - myScrapStock - myGiftStock - myRealSaleStock + myAdjustStock
                        '如為負數 調整
                        If myActualStock < 0 Then
                            myAdjustStock = myAdjustStock + (myActualStock * -1)
                            myActualStock = 0
                        End If

                        ' The stock value uses the unit price from MENUITEM Price1. It is computed
                        ' before the zero-blanking below, which turns numbers into strings.
                        myPCAmt = myActualStock * myPrice

                        ' Zero quantities are shown as empty cells. This must come after every
                        ' calculation, since these Object variables then hold strings. Actual
                        ' stock, stock value and sales amount are never blanked.
                        If myInitStock = 0 Then myInitStock = ""
                        If myProdStock = 0 Then myProdStock = ""
                        If myTransInStock = 0 Then myTransInStock = ""
                        If myTransOutStock = 0 Then myTransOutStock = ""
                        If myTasteStock = 0 Then myTasteStock = ""
                        If myScrapStock = 0 Then myScrapStock = ""
                        If myGiftStock = 0 Then myGiftStock = ""
                        If myRealSaleStock = 0 Then myRealSaleStock = ""
                        If myAdjustStock = 0 Then myAdjustStock = ""


                        '品項
                        tmpStr = ""
                        tmpStr = tmpStr & pvDate & vbTab                '日期
                        tmpStr = tmpStr & myItemName & vbTab          '產品
                        tmpStr = tmpStr & myPrice & vbTab                '單價
                        tmpStr = tmpStr & myInitStock & vbTab                '初
                        tmpStr = tmpStr & myProdStock & vbTab
                        tmpStr = tmpStr & myTransInStock & vbTab
                        tmpStr = tmpStr & myTransOutStock & vbTab
                        tmpStr = tmpStr & myGiftStock & vbTab
                        tmpStr = tmpStr & myTasteStock & vbTab
                        tmpStr = tmpStr & myScrapStock & vbTab
                        tmpStr = tmpStr & myRealSaleStock & vbTab
                        tmpStr = tmpStr & myRealSaleAmt & vbTab
                        tmpStr = tmpStr & myActualStock & vbTab
                        tmpStr = tmpStr & myPCAmt & vbTab
                        tmpStr = tmpStr & myAdjustStock & vbTab        '調整
                        tmpStr = tmpStr & myRemark                '備註
                        fgEdit.AddItem(tmpStr)
                        ' Storing the numeric price marks this as an item row, in contrast to the
                        ' "TYPE" marker on header rows.
                        fgEdit.RowData(fgEdit.Rows - 1) = myPrice

                    End If  'If fgEdit.FindRow - 重覆品項
                End If 'If myOpenCode

                pQs.MoveNext()
            Loop

            ' Column auto-sizing starts at column 2, so columns 0, 1 and the last column keep
            ' their widths.
            fgEdit.AutoSize(2, fgEdit.Cols - 2)
            ' The stock-value total is computed only after every item and header row has been
            ' added.
            Call CalcPCAmtTotal(fgEdit)

            '顯示資料
            If fgEdit.Rows > 1 Then
                pMsg = _T("生產庫存檢查日期: ", "") & firstDate & " - " & pvDate
                Call bmBase.DisplblMsg(lblMsg, pMsg, 0)
                CalcProdRPTdata = True
            End If

        End If

' Both normal completion and the error handler leave through this label, and the function result
' keeps whatever value was last assigned.
ErrorExit:
        On Error Resume Next

        Exit Function
ErrorHand:
        ' The label string passed here identifies this routine in the error log. Resuming at
        ' ErrorExit then ends the function without re-raising the error.
        Call bmBase.ErrorProc("fmBK0401_CalcProdRPTdata")
        Resume ErrorExit
        Resume Next
    End Function


End Class
