' Builds two printed reports for the production date typed into txtProdDate. Each is a click
' handler that queries the database through goFC and walks the recordset row by row. Every
' formatted line goes both to a VSPrinter table and to the preview form's AddFGLine. cmdPrint2
' prints the daily production report from PRODRPT: it derives defect, shelf, sales, gift and loss
' figures per item with an extra PRODI lookup and keeps grand totals. cmdPrintAdjust prints a
' stock-difference summary of the items with a nonzero AdjustQty. Both use On Error handlers that
' call ErrorProc and resume at the next statement.
Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints one row per PRODRPT record of the date, ordered by RNo, then a totals row, with all
    ''' numbers printed unformatted. When chkPrintSkip is checked, rows with zero production are
    ''' left out of both the listing and the totals.
    ''' </summary>
    Private Sub cmdPrint2_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint2.Click
        ' A runtime error calls ErrorProc and resumes at the statement after the failing one, so a
        ' bad value or query does not stop the rest of the report.
        On Error GoTo ErrHand
        Dim xFrm As frmPrint, xRS As FitsRS, gRS As FitsRS
        Dim sTmp As String = "", sFmt As String = ""
        Dim vPrice, vPrdDate, vItemName, sPrtLine, vFmt, vTitle
        Dim iCnt
        Dim vQty, vTQty, vQtyAmt, vCantSaleAmt, vShelfQty, vCantSaleQty, vSaleQty, vShelfAmt, vGQty, vODQty, vSaleAmt, vGiftQty, vGiftAmt, vLossQty, vLossAmt
        Dim gQty, gQtyAmt, gCantSaleAmt, gShelfQty, gSaleQty, gShelfAmt, gSaleAmt, gCantSaleQty, gGiftQty, gGiftAmt, gLossQty, gLossAmt

        Cursor = Cursors.WaitCursor
        xFrm = New frmPrint
        vPrdDate = txtProdDate.Text

        xFrm.fvHeader = _T("生產日報表_", "") & FormatFS(vPrdDate, "YYYYMMDD") '(日期起迄有變動要同時修改"保存庫存記錄時的日期帶入值"
        xFrm.fvProgID = App.EXEName
        xFrm.ResetPage(20) '繪印1-MS

        With xFrm.vsp
            ' '#' separates columns and ';' ends a row in every table string below, so an item
            ' name containing '#' would push the rest of its row one column to the right.
            .TableSep = "#;"
            .Orientation = VSPrinter8Lib.OrientationSettings.orLandscape
            .StartDoc()
            .FontSize = 10
            .FontBold = False

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            sPrtLine = _T("#生產日報表", "") & "#" & "#" & vPrdDate
            xFrm.AddFGLine(sPrtLine)
            ' Fifteen widths match the fifteen title fields and the fifteen fields built per row;
            ' '>' right-aligns and '<' left-aligns, and the production amount column is given a
            ' width of 1.
            vFmt = ">600#<2000#>600#>800#>1#>800#>1200#>800#>1200#>1100#>1200#>1200#>1200#>800#>1200;"
            vTitle = _T("編號#品名#售價#產量#產量金額#不良#不良金額#上架#上架金額#當日銷售#銷售金額#贈送/試吃#贈/試金額#報廢#報廢金額;", "")
            .AddTable(vFmt, " ", vTitle, " ", Color.Yellow, " ")
            sPrtLine = vTitle
            xFrm.AddFGLine(sPrtLine)
            vSQL = "SELECT * "
            vSQL = vSQL & " FROM PRODRPT "
            vSQL = vSQL & " Where ProdDate = " & goFC.QuotDate(vPrdDate)
            vSQL = vSQL & " ORDER BY RNo "

            xRS = goFC.Execute(vSQL, 0)
            ' An empty result shows a message and jumps to ExitHand, so no preview dialog is
            ' opened.
            If xRS.EOF = True Then  '沒今天資料
                sTmp = _T("沒有作生產進銷存結算", "") & vbNewLine
                sTmp = sTmp & _T("無法作業", "") & "!"
                frmMsg.ShowMsg(sTmp, "", False)
                GoTo ExitHand
            Else
                gQty = 0 : gQtyAmt = 0 : gCantSaleQty = 0 : gCantSaleAmt = 0 : gShelfQty = 0 : gShelfAmt = 0 : gSaleQty = 0 : gSaleAmt = 0

                While xRS.EOF = False
                    ' The per-row reset matters for vCantSaleQty, which is only assigned when
                    ' PRODI returns a row; without it an item with no PRODI entries would inherit
                    ' the previous item's value.
                    vQty = 0 : vQtyAmt = 0 : vCantSaleQty = 0 : vCantSaleAmt = 0 : vShelfQty = 0 : vShelfAmt = 0
                    vSaleQty = 0 : vSaleAmt = 0 : vTQty = 0 : vGQty = 0 : vGiftQty = 0 : vGiftAmt = 0
                    vODQty = 0
                    vItemName = "" & xRS.Item("ItemName")
                    vPrice = ValFS("" & xRS.Item("Price")) '售價
                    vQty = ValFS("" & xRS.Item("Qty")) '產量
                    vSaleQty = ValFS("" & xRS.Item("SaleQty")) '銷售
                    vTQty = ValFS("" & xRS.Item("TQty")) '試吃
                    vGQty = ValFS("" & xRS.Item("GQty")) '贈送
                    vODQty = ValFS("" & xRS.Item("ODQty")) '報廢

                    ' The empty Then branch skips the row, its numbering and its totals when
                    ' production is zero and the box is checked.
                    If vQty = 0 And chkPrintSkip.Checked Then '如果不印這筆也不列入合計
                    Else
                        ' iCnt numbers only the printed rows, so the count shown in the totals
                        ' line matches the rows listed.
                        iCnt = iCnt + 1

                        '無法銷售品項--GET不可賣數量
                        vSQL = " Select sum(Qty) as CantSaleQty From PRODI"  '不可賣量從 PRODI 取
                        vSQL = vSQL & " WHere Opdate = " & goFC.QuotDate(vPrdDate)
                        vSQL = vSQL & "  And PriceType = '4'"
                        vSQL = vSQL & "   AND ItemName = " & QuotStr(vItemName, False)
                        vSQL = vSQL & " Group by ItemName"
                        gRS = goFC.Execute(vSQL, 0)
                        While gRS.EOF = False
                            vCantSaleQty = ValFS("" & gRS.Item("CantSaleQty"))
                            gRS.MoveNext()
                        End While

                        ' Every amount is its quantity times the PRODRPT price. Example: Qty 50,
                        ' price 30, non-saleable 5 and ODQty 8 give production amount 1500, defect
                        ' amount 150, shelf 45 worth 1350, and loss 8 - 5 = 3 worth 90.
                        vQtyAmt = vQty * vPrice
                        vCantSaleAmt = vCantSaleQty * vPrice
                        vShelfQty = vQty - vCantSaleQty
                        vShelfAmt = vShelfQty * vPrice
                        vSaleAmt = vSaleQty * vPrice
                        ' The gift/tasting column merges tasting (TQty) and giveaway (GQty)
                        ' quantities.
                        vGiftQty = vTQty + vGQty
                        vGiftAmt = vGiftQty * vPrice
                        ' Loss is ODQty minus the non-saleable quantity, so it goes negative
                        ' whenever PRODI reports more non-saleable units than ODQty.
                        vLossQty = vODQty - vCantSaleQty
                        vLossAmt = vLossQty * vPrice

                        ' Totals accumulate only rows that pass the skip test, keeping them
                        ' consistent with the printed lines.
                        gQty = gQty + vQty
                        gQtyAmt = gQtyAmt + vQtyAmt
                        gCantSaleQty = gCantSaleQty + vCantSaleQty
                        gCantSaleAmt = gCantSaleAmt + vCantSaleAmt
                        gShelfQty = gShelfQty + vShelfQty
                        gShelfAmt = gShelfAmt + vShelfAmt
                        gSaleQty = gSaleQty + vSaleQty
                        gSaleAmt = gSaleAmt + vSaleAmt
                        gGiftQty = gGiftQty + vGiftQty
                        gGiftAmt = gGiftAmt + vGiftAmt
                        gLossQty = gLossQty + vLossQty
                        gLossAmt = gLossAmt + vLossAmt

                        sPrtLine = iCnt & "#"
                        sPrtLine = sPrtLine & vItemName & "#"
                        sPrtLine = sPrtLine & vPrice & "#"
                        sPrtLine = sPrtLine & vQty & "#"
                        sPrtLine = sPrtLine & vQtyAmt & "#"
                        sPrtLine = sPrtLine & vCantSaleQty & "#" '不良
                        sPrtLine = sPrtLine & vCantSaleAmt & "#"
                        sPrtLine = sPrtLine & vShelfQty & "#" '上架
                        sPrtLine = sPrtLine & vShelfAmt & "#"
                        ' The sales quantity comes after the shelf amount, matching the 當日銷售 column.
                        sPrtLine = sPrtLine & vSaleQty & "#"
                        sPrtLine = sPrtLine & vSaleAmt & "#"
                        sPrtLine = sPrtLine & vGiftQty & "#" '贈送/試吃
                        sPrtLine = sPrtLine & vGiftAmt & "#"
                        sPrtLine = sPrtLine & vLossQty & "#" '報廢
                        sPrtLine = sPrtLine & vLossAmt & ";"

                        ' Each row is added with the same format as the header table, so its
                        ' fifteen fields line up under the titles.
                        .AddTable(vFmt, vTitle, sPrtLine, Color.Yellow, " ", True)
                        xFrm.AddFGLine(sPrtLine)
                    End If

                    xRS.MoveNext()
                End While

            End If
            ' The totals row puts its label in the number column and the printed-row count in the
            ' name column.
            sPrtLine = _T("合計", "") & "#"
            sPrtLine = sPrtLine & iCnt & _T("筆", "") & "#"
            sPrtLine = sPrtLine & "" & "#" '不印單價
            sPrtLine = sPrtLine & gQty & "#"
            sPrtLine = sPrtLine & gQtyAmt & "#"
            sPrtLine = sPrtLine & gCantSaleQty & "#"
            sPrtLine = sPrtLine & gCantSaleAmt & "#"
            sPrtLine = sPrtLine & gShelfQty & "#"
            sPrtLine = sPrtLine & gShelfAmt & "#"
            sPrtLine = sPrtLine & gSaleQty & "#"
            sPrtLine = sPrtLine & gSaleAmt & "#"
            sPrtLine = sPrtLine & gGiftQty & "#"
            sPrtLine = sPrtLine & gGiftAmt & "#"
            sPrtLine = sPrtLine & gLossQty & "#"
            sPrtLine = sPrtLine & gLossAmt & ";"
            .AddTable(vFmt, vTitle, sPrtLine, Color.Yellow, " ", True)
            xFrm.AddFGLine(sPrtLine)
            ' EndDoc closes the document before the preview dialog is shown.
            .EndDoc()
        End With
        Cursor = Cursors.Default
        xFrm.ShowDialog()
' Reached after the preview closes and also from the empty-data branch; errors are ignored from
' here while the cursor is restored.
ExitHand:
        On Error Resume Next
        Cursor = Cursors.Default
        Exit Sub
' Logs the failure under the handler's name, then resumes after the failing statement.
ErrHand:
        ErrorProc("cmdPrint2_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Prints a stock-difference list of name, adjust quantity and amount, with a grand total.
    ''' Unlike cmdPrint2, it refuses to run when the date is blank.
    ''' </summary>
    Private Sub cmdPrintAdjust_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintAdjust.Click
        On Error GoTo ErrHand
        Dim xRS As FitsRS
        Dim xFrm As frmVSPBlank
        Dim sTmp As String, sFmt As String
        Dim sMsg As String
        Dim sPrtLine, sErrMsg As String
        Dim vPrice, vAmount
        Dim vPrtTotalQty, vPrtTotalAmt, vAQty
        Dim vPrdDate, vItemName

        Dim sNetPrinter

        sMsg = ""
        sErrMsg = ""
        vPrdDate = txtProdDate.Text


        If vPrdDate = "" Then '未輸入本次生產日期
            sMsg = _T("請輸入本次生產日期", "")
            DisplblMsg(lblMsg, sMsg, 0)
        Else
            ' AdjustAmt is computed in SQL as AdjustQty times price. Rows with zero AdjustQty are
            ' excluded, so a date with only zero differences is reported as having none.
            vSQL = "Select itemname , price ,AdjustQty , ( AdjustQty * price) as AdjustAmt From ProdRpt " '需求單單價要印出
            vSQL = vSQL & " Where ProdDate = " & goFC.QuotDate(vPrdDate)
            vSQL = vSQL & "   and AdjustQty <> 0 "
            vSQL = vSQL & " Order by RNo "
            xRS = goFC.Execute(vSQL, 0)
            If xRS.EOF = True Then  '沒盤差資料
                sMsg = _T("當日沒有盤差量", "")
                frmMsg.ShowMsg(sMsg, "", False)
            Else
                xFrm = New frmVSPBlank
                ' The printer name comes from the registry setting AP7/KP/CPrinter, defaulting to
                ' an empty string. The device is switched only when that printer is installed;
                ' otherwise the form's current device is kept.
                sNetPrinter = GetSetting("AP7", "KP", "CPrinter", "")
                If xFrm.IsPrinterInstalled(sNetPrinter) = True Then
                    xFrm.vsp.Device = sNetPrinter
                End If
                ' The form stays disabled while the document is built and is re-enabled in the
                ' cleanup at the end, which every path reaches.
                Enabled = False
                Cursor = Cursors.WaitCursor
                xFrm.ResetPage(3, "") '繪印1-MS

                ' Here '|' separates columns and ';' ends a row.
                sFmt = "<2100|>600|>800;"
                sTmp = _T("產品名稱|數量|金額", "")
                With xFrm.vsp
                    .TableSep = "|;"

                    .StartDoc()
                    .MarginLeft = 150
                    .MarginRight = 150

                    .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
                    .FontSize = 12
                    sPrtLine = gStoreID
                    .Paragraph = sPrtLine
                    xFrm.AddFGLine(sPrtLine)

                    .FontSize = 12
                    sPrtLine = _T("產品盤差統計表", "")
                    .Paragraph = sPrtLine
                    xFrm.AddFGLine(sPrtLine)

                    sPrtLine = _T("庫存日期", "") & "：" & txtProdDate.Text
                    .Paragraph = sPrtLine
                    xFrm.AddFGLine(sPrtLine)

                    .CurrentY = .CurrentY + 100
                    ' On a wide page the top margin moves down to the current position, so both
                    ' columns start below the title lines; narrower pages use a single column.
                    If .PageWidth > 5000 Then
                        .MarginTop = .CurrentY
                        .Columns = 2
                    Else
                        .Columns = 1
                    End If
                    .FontSize = 9

                    .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
                    .AddTable(sFmt, " ", sTmp, " ", Color.Yellow, True)
                    xFrm.AddFGLine(sTmp)

                    ' Totals add the signed values. Example: AdjustQty -2 at price 25 (amount -50)
                    ' and AdjustQty 3 at price 10 (amount 30) give a total quantity of 1 and an
                    ' amount of -20.
                    vPrtTotalQty = 0 : vPrtTotalAmt = 0
                    While xRS.EOF = False
                        vItemName = "" & xRS.Item("ItemName")
                        vPrice = ValFS("" & xRS.Item("Price"))
                        vAmount = ValFS("" & xRS.Item("AdjustAmt"))
                        vAQty = ValFS("" & xRS.Item("AdjustQty"))


                        vPrtTotalQty = vPrtTotalQty + vAQty
                        vPrtTotalAmt = vPrtTotalAmt + vAmount

                        sPrtLine = vItemName & "|"
                        sPrtLine = sPrtLine & vAQty & "|"
                        ' Amounts are formatted with gAmtFmt, while quantities are printed as they
                        ' are.
                        sPrtLine = sPrtLine & FormatFS(vAmount, gAmtFmt) & ";"
                        .AddTable(sFmt, sTmp, sPrtLine, Color.Yellow, " ", True)
                        xFrm.AddFGLine(sPrtLine)

                        xRS.MoveNext()
                    End While


                    sPrtLine = _T("總計", "") & "|"
                    sPrtLine = sPrtLine & vPrtTotalQty & "|"
                    sPrtLine = sPrtLine & FormatFS(vPrtTotalAmt, gAmtFmt) & ";"
                    .AddTable(sFmt, sTmp, sPrtLine, Color.Yellow, " ", True)
                    xFrm.AddFGLine(sPrtLine)

                    .EndDoc()
                End With
                ' ShowDialog blocks, so the wait cursor is reset only after the preview is closed.
                xFrm.ShowDialog()
                Cursor = Cursors.Default
            End If
        End If

        ' Cleanup runs on every path, including a blank date or no data, with errors ignored so
        ' the form is always re-enabled.
        On Error Resume Next


        Enabled = True
        Cursor = Cursors.Default
        Exit Sub
ErrHand:
        ErrorProc("cmdPrintAdjust_Click")
        Resume Next
    End Sub

End Class
