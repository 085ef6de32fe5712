' Handles grid editing, checking and barcode export on the production stock form. CalcPCQtyAmt
' works forward from a row's stock movements plus the adjustment to the counted quantity and
' amount. CalcAdjustQty works backward from an entered count to the adjustment and also refreshes
' the amount total. fgEdit_BeforeEdit locks loaded and derived columns, and the checkbox handlers
' store print options under AP7/AP401. The production-sales check fills fgProdSaleChk, which
' PrintPriceDiff and the double-click jump then read. The export writes check.txt from the item
' and material tables and starts the transfer program.
Imports C1.Win.C1FlexGrid

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.Win32

Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    '---------------------------------------
    ' Price * qty
    ' Stock - Sales = Qty
    '---------------------------------------
    Private Sub CalcPCQtyAmt(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                          ByVal pvRow As Integer)
        On Error GoTo ErrHand
        Dim vQtyFirst As Decimal
        Dim vQtyAdd As Decimal
        Dim vQtyMove As Decimal
        Dim vQtyMoveOut As Decimal
        Dim vQtyScrap As Decimal
        Dim vQtyGift As Decimal
        Dim vSaleQty As Decimal
        ' Each column is read as a Decimal through ValFS, so all the arithmetic below stays in
        ' Decimal.
        vQtyFirst = ValFS(pFG(pvRow, FGCOL_BBQty))
        vQtyAdd = ValFS(pFG(pvRow, FGCOL_Qty))
        vQtyMove = ValFS(pFG(pvRow, FGCOL_InQty))
        vQtyMoveOut = ValFS(pFG(pvRow, FGCOL_OutQty))
        Dim vQtyTaste As Decimal = ValFS(pFG(pvRow, FGCOL_TQty))
        vQtyScrap = ValFS(pFG(pvRow, FGCOL_ODQty))
        vQtyGift = ValFS(pFG(pvRow, FGCOL_GQty))
        vSaleQty = ValFS(pFG(pvRow, FGCOL_SaleQty))
        Dim vAdjustQty As Decimal = ValFS(pFG(pvRow, FGCOL_AdjustQty))
        ' Counted stock is the running balance from columns 3 to 10 plus the manual adjustment.
        ' For example, opening 10 + added 5 + moved in 0 - moved out 2 - tasting 1 - scrap 0
        ' - gifts 0 - sold 3 + adjust 1 gives 10. At price 20 the amount is 200.
        Dim vStockQty As Decimal = vQtyFirst + vQtyAdd + vQtyMove - vQtyMoveOut - vQtyTaste - vQtyScrap - vQtyGift - vSaleQty + vAdjustQty
        Dim vPCPrice As Decimal = ValFS(pFG(pvRow, FGCOL_Price))
        Dim vPCAmt As Decimal = vStockQty * vPCPrice
        ' The quantity is stored unformatted while the amount goes through gAmtFmt. Unlike
        ' CalcAdjustQty, this routine leaves txtPCAmtTotal untouched.
        pFG(pvRow, FGCOL_PCQty) = vStockQty
        pFG(pvRow, FGCOL_PCAmt) = FormatFS(vPCAmt, gAmtFmt)
ExitSub:
        On Error Resume Next
        Exit Sub
ErrHand:
        ' ErrorProc reports the failure under this routine's label, and Resume ExitSub leaves the
        ' routine with any cells already written left in place.
        ErrorProc("fmAP0401_CalcPCQtyAmt") : Resume ExitSub
        Resume Next
    End Sub

    '---------------------------------------
    ' AdjustQty = PrevStockQty(FGCOL_PCQty) - CalcStockQty
    ' Amt = Stock * PCPrice
    '---------------------------------------
    Private Sub CalcAdjustQty(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                          ByVal pvRow As Integer)
        On Error GoTo ErrHand
        Dim vQtyFirst As Decimal
        Dim vQtyAdd As Decimal
        Dim vQtyMove As Decimal
        Dim vQtyMoveOut As Decimal
        Dim vQtyScrap As Decimal
        Dim vQtyGift As Decimal
        Dim vSaleQty As Decimal
        vQtyFirst = ValFS(pFG(pvRow, FGCOL_BBQty))
        vQtyAdd = ValFS(pFG(pvRow, FGCOL_Qty))
        vQtyMove = ValFS(pFG(pvRow, FGCOL_InQty))
        Dim vQtyTaste As Decimal = ValFS(pFG(pvRow, FGCOL_TQty))
        vQtyMoveOut = ValFS(pFG(pvRow, FGCOL_OutQty))
        vQtyScrap = ValFS(pFG(pvRow, FGCOL_ODQty))
        vQtyGift = ValFS(pFG(pvRow, FGCOL_GQty))
        vSaleQty = ValFS(pFG(pvRow, FGCOL_SaleQty))
        ' This is the same balance as in CalcPCQtyAmt but without the adjustment. For example,
        ' opening 10 + added 5 - moved out 2 - tasting 1 - sold 3 gives 9, and a count of 10 then
        ' yields an adjustment of 1, which CalcPCQtyAmt would turn back into 10.
        Dim vStockQty As Decimal = vQtyFirst + vQtyAdd + vQtyMove - vQtyMoveOut - vQtyTaste - vQtyScrap - vQtyGift - vSaleQty
        Dim vPCQty As Decimal = ValFS(pFG(pvRow, FGCOL_PCQty))
        Dim vAdjustQty As Decimal = vPCQty - vStockQty
        Dim vPCPrice As Decimal = ValFS(pFG(pvRow, FGCOL_Price))
        ' The amount is priced on the entered count, not on the calculated balance.
        Dim vPCAmt As Decimal = vPCQty * vPCPrice
        pFG(pvRow, FGCOL_AdjustQty) = vAdjustQty
        pFG(pvRow, FGCOL_PCAmt) = FormatFS(vPCAmt, gAmtFmt)
        ' The sum runs from row 1, past the header row, to the last row of the PCAmt column. It
        ' must come after this row's amount is written above, so the new value is included.
        Dim vPCAmtTotal As Decimal = pFG.Aggregate(AggregateEnum.Sum, _
                                                        1, _
                                                        FGCOL_PCAmt, _
                                                        pFG.Rows - 1, _
                                                        FGCOL_PCAmt)
        txtPCAmtTotal.Text = FormatFS(vPCAmtTotal, gAmtFmt)
ExitSub:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("CalcAdjustQty") : Resume ExitSub
        Resume Next
    End Sub

    Private Sub fgEdit_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgEdit.BeforeEdit
        On Error GoTo ErrHand
        Dim vMsg As String = ""
        Dim sEditBefVal As String = ""
        Dim intCol As Integer = e.Col
        Select Case intCol
            ' These columns cannot be edited because they are loaded or are written by the
            ' calculation routines. The range relies on the FGCOL constants following grid column
            ' order, so columns outside it stay editable.
            Case FGCOL_PRODDate To FGCOL_SaleAmt, FGCOL_PCAmt, FGCOL_AdjustQty
                e.Cancel = True
        End Select

ExitSub:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("fgEdit_BeforeEdit") : Resume ExitSub
        Resume Next
    End Sub

    ''' <summary>
    ''' Each option checkbox stores "Y" when checked and an empty string when cleared, keyed by its
    ''' own name under the AP7/AP401 registry section. Errors are ignored.
    ''' </summary>
    Private Sub chkNoKPTypeB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoKPTypeB.CheckedChanged
        On Error Resume Next
        If chkNoKPTypeB.Checked = True Then
            SaveSetting("AP7", "AP401", "chkNoKPTypeB", "Y")
        Else
            SaveSetting("AP7", "AP401", "chkNoKPTypeB", "")
        End If
    End Sub

    Private Sub chkWithKPTypeK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithKPTypeK.CheckedChanged
        On Error Resume Next
        If chkWithKPTypeK.Checked = True Then
            SaveSetting("AP7", "AP401", "chkWithKPTypeK", "Y")
        Else
            SaveSetting("AP7", "AP401", "chkWithKPTypeK", "")
        End If
    End Sub

    Private Sub chkPrintSalesTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintSalesTime.CheckedChanged
        On Error Resume Next
        If chkPrintSalesTime.Checked = True Then
            SaveSetting("AP7", "AP401", "chkPrintSalesTime", "Y")
        Else
            SaveSetting("AP7", "AP401", "chkPrintSalesTime", "")
        End If
    End Sub

    Private Sub chkPrintStockAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintStockAll.CheckedChanged
        On Error Resume Next
        If chkPrintStockAll.Checked = True Then
            SaveSetting("AP7", "AP401", "chkPrintStockAll", "Y")
        Else
            SaveSetting("AP7", "AP401", "chkPrintStockAll", "")
        End If
    End Sub

    Private Sub chkPrintSkip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintSkip.CheckedChanged
        On Error Resume Next
        If chkPrintSkip.Checked = True Then
            SaveSetting("AP7", "AP401", "chkPrintSkip", "Y")
        Else
            SaveSetting("AP7", "AP401", "chkPrintSkip", "")
        End If
    End Sub

    Private Sub cmdProdSaleCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProdSaleCheck.Click
        On Error GoTo ErrHand
        Dim vMsg As String
        Dim vProdDate As String = txtProdDate.Text
        ' Without a date the routine stops before the grid is cleared, so the previous result
        ' stays visible.
        If vProdDate = "" Then
            vMsg = _T("請輸入本次生產日期", "")
            DisplblMsg(lblMsg, vMsg, 0)
            GoTo ExitSub
        End If
        ' Only the header row is kept, so CalcProdDiffAmt starts from an empty grid.
        fgProdSaleChk.Rows = 1
        Dim psAmt As Decimal
        Dim psAmt0 As Decimal
        Dim pcAmt As Decimal
        Dim diffAmt As Decimal
        Dim adjustAmt As Decimal
        CalcProdDiffAmt(vProdDate, fgProdSaleChk, psAmt, pcAmt, diffAmt, psAmt0, adjustAmt)
        ' Columns from 2 onward are sized to their contents, and column 1 is hidden.
        fgProdSaleChk.AutoSize(2, fgProdSaleChk.Cols - 1)
        fgProdSaleChk.Visible = True
        fgProdSaleChk.ColHidden(1) = True
        ' The message reads as an equation: counted sales amount minus the price difference plus
        ' non-production departments equals the sales amount. The production adjustment is
        ' appended only when it is nonzero.
        vMsg = "盤銷額:" & pcAmt & "-銷售價差:" & diffAmt
        vMsg = vMsg & "+非生產部門:" & psAmt0 & "= 銷售額:" & psAmt
        If adjustAmt <> 0 Then
            vMsg = vMsg & "(生產部門調整:" & adjustAmt & ")"
        End If
        lblMsg.Text = vMsg
        ' PrintPriceDiff reads fgProdSaleChk, so it has to run after the grid has been filled.
        PrintPriceDiff(vProdDate)
        '-------------------------
ExitSub:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("cmdProdSaleCheck_Click") : Resume ExitSub
        Resume Next
    End Sub

    Private Function PrintPriceDiff(ByVal sProdDate As String) As Boolean
        On Error GoTo ErrHand
        ' The result stays False unless every step up to the preview succeeds.
        PrintPriceDiff = False
        Dim fmVSP As New frmVSPBlank
        fmVSP.fvHeader = _T("銷售價差表_", "") & FormatFS(sProdDate, "YYYYMMDD")
        fmVSP.fvProgID = "AP401_PrintPriceDiff"
        Dim vPrinter As Object = _
            GetSetting("AP7", "KP", "CPrinter", "")
        If fmVSP.IsPrinterInstalled(vPrinter) Then
            fmVSP.vsp.Device = vPrinter
        End If
        With fmVSP.vsp
            fmVSP.ResetPage(15, "")
            '****************************************************
            'Printing Start
            '****************************************************
            .StartDoc()
            .CurrentY += 200
            '---------------------------------------
            .TableSep = "#;"
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            ' This second assignment replaces the alignment set just above.
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            .Paragraph = fmVSP.fvHeader
            '---------------------------------------
            .CurrentY += 200
            ' Because TableSep is "#;", "#" splits the columns and ";" ends a row. The format
            ' gives a left-aligned 2100-twip name column and a right-aligned 800-twip difference
            ' column.
            Dim Tbl As Object = "<2100#>800;"
            Dim strLine As Object = _T("品名#價差;", "")
            Dim sText As Object = strLine
            fmVSP.AddFGLine(sText)
            .AddTable(Tbl, "", sText, "", Color.Yellow, False)
            '--------------------------
            'Table Data
            '-------------------------
            Dim vItemName As String
            Dim vDiffAmt As Decimal
            Dim nCnt As Integer
            ' Column 0 holds the item name and column 7 the price difference. Rows with a zero
            ' difference are skipped, so a row with 35 prints as "name#35;" and a row with 0
            ' prints nothing.
            For nCnt = 1 To fgProdSaleChk.Rows - 1
                vItemName = fgProdSaleChk(nCnt, 0)
                vDiffAmt = ValFS(fgProdSaleChk(nCnt, 7))
                If vDiffAmt = 0 Then Continue For
                sText = vItemName & "#" & vDiffAmt & ";"
                .AddTable(Tbl, strLine, sText, Color.Yellow, "", True)
                fmVSP.AddFGLine(sText)
            Next
            .FontSize = 10.0
            .EndDoc()
        End With
        ' The preview is shown modally, so True is returned only after it closes.
        fmVSP.ShowDialog()
        PrintPriceDiff = True
ExitSub:
        On Error Resume Next
        Exit Function
ErrHand:
        ErrorProc("PrintPriceDiff") : Resume ExitSub
        Resume Next
    End Function

    Private Sub fg1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fg1.Click

    End Sub

    Private Sub fgProdSaleChk_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgProdSaleChk.DoubleClick
        On Error GoTo ErrHand
        Dim nRow As Integer
        Dim vItemName As String
        ' The jump is allowed only while the edit tab (page 2) is visible, because the target row
        ' lives in fgEdit.
        If TabPage.TabPages(2).TabVisible = False Then
            Dim vMsg As String = _T("執行日生產進銷存紀錄查詢修改,才可使用單筆查詢", "")
            frmMsg.ShowMsg(vMsg, "", False)
            GoTo ExitSub
        End If
        nRow = fgProdSaleChk.Row
        ' A value below 1 means the header or no row is selected.
        If nRow < 1 Then GoTo ExitSub
        vItemName = fgProdSaleChk(nRow, 0)
        ' This looks for an exact item-name match from row 1 down. When nothing matches, FindRow
        ' returns -1, and assigning that leaves fgEdit with no selected row.
        nRow = fgEdit.FindRow(vItemName, 1, FGCOL_ItemName)
        TabPage.SelectedIndex = 2
        fgEdit.Row = nRow
        '-------------------------
ExitSub:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("fgProdSaleChk_DoubleClick") : Resume ExitSub
        Resume Next
    End Sub

    Private Sub cmdFindItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindItem.Click
        On Error GoTo ErrHand
        Dim nRow As Integer
        Dim sFind As String = txtStr.Text
        Dim st As Integer
        ' The search starts after the current row, so repeated clicks step through successive
        ' matches of the pattern in the item-name column.
        st = fgEdit.Row + 1
        nRow = fgEdit.FindRowRegex(sFind, st, FGCOL_ItemName, True)
        fgEdit.Row = nRow
        '-------------------------
ExitSub:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("cmdFindItem_Click") : Resume ExitSub
        Resume Next
    End Sub

    Private Sub cmdOutputItemBHT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutputItemBHT.Click
        On Error GoTo ErrHand
        Dim rs As FitsRS
        Dim fs As System.IO.StreamWriter
        Dim vTextFile
        Dim vFileName
        Dim vLine As String
        Dim vItemName As String
        Dim vItemCode As String
        Dim vItemPrice As String
        Dim vDir As String = Trim(txtBHTDir.Text)
        ' Three checks run before any database or file work: the directory is set, it exists, and
        ' it contains Bhrprt.exe. vMsg and vSQL are not declared in this routine, so they refer to
        ' variables outside it.
        If vDir = "" Then
            vMsg = _T("請先設定輸出目錄", "")
            frmMsg.ShowMsg(vMsg, "", False)
            Exit Sub
        End If
        If DirExists(vDir) = False Then
            vMsg = _T("輸出目錄不存在", "")
            frmMsg.ShowMsg(vMsg, "", False)
            Exit Sub
        End If
        vFileName = AddBackslash(vDir, "\") & "Bhrprt.exe"
        If FileExists(vFileName) = False Then
            vMsg = _T("盤點機連接程式不存在", "") & "(" & vFileName & ")"
            frmMsg.ShowMsg(vMsg, "", False)
            Exit Sub
        End If
        ' Only menu items with a barcode longer than one character are selected, and items of
        ' kptype 'R' are left out.
        vSQL = "Select itemName , itemCode , price1 from menuitem "
        vSQL = vSQL & " Where Itemcode <> '' "
        vSQL = vSQL & "   and kptype <> 'R' "
        vSQL = vSQL & "   and len(itemcode) > 1  "
        rs = FitsDB.goFC.Execute(vSQL, 0)
        ' An empty result stops here, before the user is prompted and before any file is touched.
        If rs.EOF Then
            vMsg = _T("沒有任何有條碼的商品", "")
            frmMsg.ShowMsg(vMsg, "", False)
            Exit Sub
        End If

        vMsg = "請連接盤點機，接好後按下確認"
        frmSure.ShowMsg(vMsg, "", False)
        DoEvents()
        vTextFile = AddBackslash(vDir, "\") & "check.txt"
        ' Any old check.txt is deleted first. The writer below also opens with append set to False
        ' and uses the system default (ANSI) encoding.
        If FileExists(vTextFile) Then
            Kill(vTextFile)
            DoEvents()
        End If
        fs = New System.IO.StreamWriter(vTextFile, False, System.Text.Encoding.Default)
        Do While rs.EOF = False
            vItemName = rs("ItemName") & ""
            vItemCode = rs("ItemCode") & ""
            vItemPrice = Val(rs("Price1") & "")
            ' Each line is the code, name and price at widths 16, 30 and 6, so every record has
            ' the same layout whatever its source table.
            vLine = FixLenLeft(vItemCode, 16)
            vLine = vLine & FixLenLeft(vItemName, 30)
            vLine = vLine & FixLenLeft(vItemPrice, 6)
            fs.WriteLine(vLine)
            rs.MoveNext()
        Loop
        ' Materials are appended in the same layout when the option is checked. The loop simply
        ' writes nothing if the query returns no rows.
        If chkWithMatList.Checked = True Then
            vSQL = "Select MatName , MatNo , MatPrice from MatList "
            vSQL = vSQL & " Where MatNo <> '' "
            vSQL = vSQL & "   and len(MatNo) > 1  "
            rs = FitsDB.goFC.Execute(vSQL, 0)
            Do While rs.EOF = False
                vItemName = rs("MatName") & ""
                vItemCode = rs("MatNo") & ""
                vItemPrice = Val(rs("MatPrice") & "")
                vLine = FixLenLeft(vItemCode, 16)
                vLine = vLine & FixLenLeft(vItemName, 30)
                vLine = vLine & FixLenLeft(vItemPrice, 6)
                fs.WriteLine(vLine)
                rs.MoveNext()
            Loop
        End If
        fs.Close()
        ' Once the file is closed, errors are ignored so that the launch and the closing messages
        ' still go ahead.
        On Error Resume Next
        vMsg = _T("已產生商品條碼檔(check.txt),將啟動盤點機連接程式,", "")
        vMsg = vMsg & _T("待程式啟動後,請選擇傳送,並選擇check.txt", "")
        frmMsg.ShowMsg(vMsg, "", False)
        DoEvents()
        ' ShellAndWait runs the transfer program. The final message is shown only after that call
        ' returns.
        ShellAndWait(vFileName, 1, 0)
        DoEvents()
        vMsg = _T("商品條碼傳已送至盤點機中...", "")
        frmMsg.ShowMsg(vMsg, "", False)
        '-------------------------
ExitSub:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("fmBK0401_cmdOutputItemBHT_Click") : Resume ExitSub
        Resume Next
    End Sub
End Class
