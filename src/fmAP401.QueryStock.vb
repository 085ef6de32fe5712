' Handles the daily stock report held in the ProdRpt table. cmdQryProdData_Click picks a date from
' the past year and loads that date's rows into fgEdit through LoadProdRPTdata, which highlights
' rows whose quantities do not balance. The calculate, hide/show and print handlers then work on
' fgEdit and txtProdDate, so they need that load to have run first. cmdUpdate1_Click saves the
' separate grid fg1 through SavePRODRPT and then triggers cmdPrint1. The handlers share the
' form-level vSQL string to build their queries, and each routes errors to ErrorProc.
Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works row by row: stock on hand is compared with total sales, and only when stock does not
    ''' exceed sales is the latest positive order time that day written into the Remark column as
    ''' HH:mm. Rows with stock left keep their existing Remark.
    ''' </summary>
    Private Sub cmdCalcLastSalesTime_Click(sender As System.Object, e As System.EventArgs) Handles cmdCalcLastSalesTime.Click
        On Error GoTo ERR_PROC
        Dim rsTemp As FitsRS
        Dim vStr As String = "", vMB As String = ""
        Dim vNeedBQty, vTQty, vAdjustQty, vGQty, vSaleQty, vSaleQty1 As Object
        Dim vProdDate, vSaleTime, vPCQty, vRemark As Object
        Dim vItemName As Object

        Dim vWPrice, vInQty, vOutQty, vBQty, vQty As Object
        Dim vi As Object
        vProdDate = txtProdDate.Text
        ' Both queries below filter on this date, so it is required before anything is queried.
        If vProdDate = "" Then
            vStr = _T("請輸入本次生產日期", "")
            DisplblMsg(lblMsg, vStr, 0)
            Exit Sub
        End If
        If fgEdit.Rows <= 1 Then
            vStr = _T("沒有資料..", "")
            DisplblMsg(lblMsg, vStr, 0)
            Exit Sub
        End If

        ' Row 0 is the header row, so data rows start at 1.
        For vi = 1 To fgEdit.Rows - 1
            vPCQty = ValFS(fgEdit(vi, FGCOL_PCQty))
            vItemName = fgEdit(vi, FGCOL_ItemName)
            vRemark = fgEdit(vi, FGCOL_Remark)

            vBQty = ValFS(fgEdit(vi, FGCOL_BBQty))
            vQty = ValFS(fgEdit(vi, FGCOL_Qty))
            vInQty = ValFS(fgEdit(vi, FGCOL_InQty))
            vOutQty = ValFS(fgEdit(vi, FGCOL_OutQty))
            vGQty = ValFS(fgEdit(vi, FGCOL_GQty))
            vTQty = ValFS(fgEdit(vi, FGCOL_TQty))
            vSaleQty = ValFS(fgEdit(vi, FGCOL_SaleQty))
            vAdjustQty = ValFS(fgEdit(vi, FGCOL_AdjustQty))

            ' Sums this item's PriceType '4' detail lines on the production date, and the sum is
            ' added to sales below. A null sum becomes an empty string through the & ""
            ' concatenation before ValFS.
            vSQL = "SELECT Sum(Qty) as SumQty "
            vSQL = vSQL & " From PRODI"
            vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(vProdDate)
            vSQL = vSQL & "   AND ItemName = " & QuotStr(vItemName, False)
            vSQL = vSQL & "   AND PriceType = '4' "

            rsTemp = goFC.Execute(vSQL, 0)
            If rsTemp.EOF Then
                vSaleQty1 = 0
            Else
                vSaleQty1 = ValFS(rsTemp("SumQty") & "")
            End If

            ' Example: BBQty 10 + Qty 20 + InQty 5 − OutQty 3 + AdjustQty −2 = 30. Sales are
            ' SaleQty 12 + PriceType-4 sum 8 + TQty 6 + GQty 4 = 30. Since 30 <= 30, the last sale
            ' time is looked up.
            vNeedBQty = vBQty + vQty + vInQty - vOutQty + vAdjustQty
            vSaleQty = vSaleQty + vSaleQty1 + vTQty + vGQty

            ''若庫存量不大於銷售量, 則借用售貨日誌檢查單品最後出現時間
            If vNeedBQty <= vSaleQty Then
                ' MAX over no matching rows still returns one row holding null, which is why the
                ' empty-string check follows the EOF check.
                vSQL = "select max(filedate) as SaleTime from orderi "
                vSQL = vSQL & " Where ItemName = " & QuotStr(vItemName, False)
                vSQL = vSQL & "   And OrderDate = " & goFC.QuotDate(vProdDate)
                vSQL = vSQL & "   And  qty > 0 "
                rsTemp = goFC.Execute(vSQL, 0)
                If Not rsTemp.EOF Then
                    vSaleTime = rsTemp("SaleTime") & ""
                    If vSaleTime <> "" Then
                        vSaleTime = FormatFS(vSaleTime, "HH:mm")
                        fgEdit(vi, FGCOL_Remark) = vSaleTime
                    End If
                End If
            End If
        Next
        vStr = _T("最後售出時間計算完畢", "")
        DisplblMsg(lblMsg, vStr, 0)
EXIT_PROC:
        On Error Resume Next
        Exit Sub

ERR_PROC:
        ErrorProc("cmdCalcLastSalesTime_Click")
        ' Resume Next continues after the failing statement, so an error on one row does not stop
        ' the loop over the remaining rows.
        Resume Next
    End Sub

    ''' <summary>
    ''' Toggles between hiding and showing empty rows. The button's Tag holds the mode, either
    ''' "HIDE" or empty, and its Text is switched to offer the opposite action.
    ''' </summary>
    Private Sub cmdDispItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdDispItem.Click
        On Error GoTo ERR_PROC
        Dim vStr As String = "", vMB As String = ""
        Dim vGQty, vTQty, vSaleQty, vWPrice, vPCQty, vSQty
        Dim vis, vi
        Dim vHideQty
        If cmdDispItem.Tag = "" Then
            cmdDispItem.Tag = "HIDE"
            cmdDispItem.Text = _T("顯示所有品項", "")
        Else
            cmdDispItem.Tag = ""
            cmdDispItem.Text = _T("隱藏品項", "")
        End If
        For vi = 1 To fgEdit.Rows - 1
            ' Rows marked "TYPE" in RowData are skipped, so this toggle never hides or unhides
            ' them.
            If fgEdit.RowData(vi) & "" = "TYPE" Then GoTo NEXT_1
            vPCQty = ValFS(fgEdit(vi, FGCOL_PCQty))
            vHideQty = False
            ' A row counts as empty only when PCQty, Qty, BBQty and InQty are all zero, so sales
            ' or out quantities alone do not keep it visible. For example, all four at 0 with
            ' SaleQty 3 is still hidden.
            If vPCQty = 0 And ValFS(fgEdit(vi, FGCOL_Qty)) = 0 Then
                If ValFS(fgEdit(vi, FGCOL_BBQty)) = 0 And ValFS(fgEdit(vi, FGCOL_InQty)) = 0 Then
                    vHideQty = True
                End If
            End If
            ' When Tag is empty, every non-TYPE row is unhidden, which undoes an earlier hide.
            If vHideQty = True And cmdDispItem.Tag = "HIDE" Then
                fgEdit.RowHidden(vi) = True
            Else
                fgEdit.RowHidden(vi) = False
            End If
NEXT_1:
        Next
EXIT_PROC:
        On Error Resume Next
        Exit Sub

ERR_PROC:
        ErrorProc("cmdDispItem_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds a stock-count sheet in frmVSPBlank's vsp control and shows it modally. The printer
    ''' saved under AP7/KP/CPrinter is used only when the A4 box is unchecked and that printer is
    ''' installed.
    ''' </summary>
    Private Sub cmdPrintStock_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintStock.Click
        On Error GoTo ERR_PROC
        Dim vPrinter As Object, vCmd As String
        Dim vi
        Dim vHead As String
        Dim vTopics, vTopicsP As String
        Dim vStr As String = "", vMB As String = ""
        Dim vPCQty, vSaleQty, vAdjustQty, vBBQty, vPrice, vItemName As Object
        Dim vLine As String
        Dim frmVSPBlank As New frmVSPBlank
        If chkA4TOreport.Checked = False Then
            vPrinter = GetSetting("AP7", "KP", "CPrinter")
            If frmVSPBlank.IsPrinterInstalled(vPrinter) = True Then
                frmVSPBlank.vsp.Device = vPrinter
            End If
        End If


        ' The form stays disabled until EXIT_PROC re-enables it. Normal flow falls through to that
        ' label, and errors reach it through Resume Next.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        frmVSPBlank.ResetPage(FGCOL_SaleQty, "")

        With frmVSPBlank.vsp
            .TableSep = "#;"
            .StartDoc()
            ' Wide pages get a two-column layout with item, price, stock and count columns.
            ' Narrower pages use one column. The HLL customer setting replaces the column widths
            ' in both layouts.
            If .PageWidth > 5000 Then
                .MarginTop = .CurrentY
                .Columns = 2
                .MarginLeft = 350
                .MarginRight = 350
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
                .FontSize = 15

                vHead = gStoreID
                .Paragraph = vHead
                frmVSPBlank.AddFGLine(vHead)

                vHead = _T("庫存盤點表", "")
                .Paragraph = vHead
                frmVSPBlank.AddFGLine(vHead)

                vHead = _T("庫存日期", "") & "：" & txtProdDate.Text
                .Paragraph = vHead
                frmVSPBlank.AddFGLine(vHead)

                ' Column specs are separated by "#" to match TableSep. A leading "<" or ">" sets
                ' the alignment, and the number sets the width.
                vTopics = "<2500#>700#>700#>700;"
                vTopicsP = _T("品項#單價#庫存#實盤", "")
                If gvCustApp = "HLL" Then
                    vTopics = "<3000#>800#1#>800;"
                End If
            Else
                .Columns = 1
                .MarginLeft = 100
                .MarginRight = 150
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taRightMiddle
                .FontSize = 15

                vHead = gStoreID
                .Paragraph = vHead
                frmVSPBlank.AddFGLine(vHead)

                vHead = _T("庫存盤點表", "")
                .Paragraph = vHead
                frmVSPBlank.AddFGLine(vHead)

                vHead = _T("庫存日期", "") & "：" & txtProdDate.Text
                .Paragraph = vHead
                frmVSPBlank.AddFGLine(vHead)

                vTopics = "<2100#1#>700#>700;"
                vTopicsP = _T("產品名稱#p#庫存#實盤", "")
                If gvCustApp = "HLL" Then
                    vTopics = "<2700#1#1#>800;"
                End If
            End If

            .CurrentY = .CurrentY + 100
            .FontSize = 12
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            .AddTable(vTopics, "", vTopicsP, "", Color.Yellow, True)
            frmVSPBlank.AddFGLine(vTopicsP)
            For vi = 1 To fgEdit.Rows - 1
                vItemName = fgEdit(vi, FGCOL_ItemName)
                vBBQty = ValFS(fgEdit(vi, FGCOL_BBQty))
                vSaleQty = ValFS(fgEdit(vi, FGCOL_SaleQty))
                vPCQty = ValFS(fgEdit(vi, FGCOL_PCQty))
                vPrice = ValFS(fgEdit(vi, FGCOL_Price))
                ' With "print all" checked, every row prints. Otherwise a row with zero PCQty,
                ' SaleQty and BBQty is skipped unless its PCQty cell holds "--".
                If chkPrintStockAll.Checked Then
                ElseIf vPCQty = 0 And vSaleQty = 0 And vBBQty = 0 Then
                    If fgEdit(vi, FGCOL_PCQty) <> "--" Then
                        GoTo NEXT_1
                    End If
                End If

                ' A "--" in PCQty marks a heading row. It is printed as one wide cell holding only
                ' the item name.
                If fgEdit(vi, FGCOL_PCQty) = "--" Then
                    vLine = vItemName & "#"
                    If .PageWidth > 5000 Then
                        .AddTable("<4600;", "", vLine, Color.Yellow, "", True)
                    Else
                        .AddTable("<3500;", "", vLine, Color.Yellow, "", True)
                    End If
                    frmVSPBlank.AddFGLine(vLine)
                Else
                    ' The line fills name, price and PCQty and leaves the fourth column blank.
                    vLine = vItemName & "#"
                    vLine = vLine & vPrice & "#"
                    vLine = vLine & vPCQty & "#"
                    vLine = vLine & ";"
                    .AddTable(vTopics, vTopicsP, vLine, Color.Yellow, "", True)
                    frmVSPBlank.AddFGLine(vLine)
                End If
NEXT_1:
            Next

            .EndDoc()
        End With
        frmVSPBlank.ShowDialog()
        Me.Cursor = Cursors.Default
EXIT_PROC:
        On Error Resume Next
        Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub

ERR_PROC:
        ErrorProc("cmdPrintStock_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Saves fg1 for the date in txtQryDate and stops if SavePRODRPT returns False. It then logs
    ''' the date and runs the cmdPrint1 handler.
    ''' </summary>
    Private Sub cmdUpdate1_Click(sender As System.Object, e As System.EventArgs) Handles cmdUpdate1.Click
        On Error GoTo ERR_PROC

        Dim ErrMsg As Boolean
        Dim vStr As String = "", vMB As String = ""
        Dim vIsExportKP361 As Boolean
        Dim vC As Object, vQrySQL As String

        vC = txtQryDate.Text
        If fg1.Rows <= 1 Then
            vStr = _T("沒有資料..", "")
            DisplblMsg(lblMsg, vStr, 0)
            Exit Sub
        End If

        If Not SavePRODRPT(fg1, vC) Then
            Exit Sub
        End If

        vStr = _T("修改日期", "") & vC
        WriteAPLog(App.EXEName, _T("庫存結算", ""), vStr, Nothing)

        ' PerformClick runs the cmdPrint1 handler synchronously before this handler exits.
        cmdPrint1.PerformClick()

EXIT_PROC:
        On Error Resume Next
        Exit Sub

ERR_PROC:
        ErrorProc("cmdUpdate1_Click")
        Resume Next
    End Sub


    Private Sub cmdPrint1_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint1.Click
        On Error GoTo ERR_PROC

        Dim ErrMsg As Boolean
        Dim vStr As String = "", vMB As String = ""

EXIT_PROC:
        On Error Resume Next
        Exit Sub

ERR_PROC:
        ErrorProc("cmdPrint1_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Lists distinct ProdRpt dates newest first for the user to pick. The chosen date is loaded
    ''' into fgEdit, and the third tab is opened for editing.
    ''' </summary>
    Private Sub cmdQryProdData_Click(sender As System.Object, e As System.EventArgs) Handles cmdQryProdData.Click
        On Error GoTo ERR_PROC
        Dim rsTemp As FitsRS, vStr As String = "", vMB As String = ""
        Dim vMonth As Integer
        Dim vC

        ' Dates earlier than one year before today are not offered.
        Dim vBDate As DateTime = DateAdd(DateInterval.Year, -1, Date.Today)
        ' The empty Dscp column gives the record set passed to PickRST a blank second column.
        vSQL = "SELECT Distinct ProdDate , '' as Dscp  "
        vSQL = vSQL & " FROM ProdRpt"
        vSQL = vSQL & " WHERE ProdDate >= " & goFC.QuotDate(vBDate)
        vSQL = vSQL & " Order By ProdDate desc "

        rsTemp = goFC.Execute(vSQL, 0)
        If rsTemp.EOF Then
            vMB = _T("找不到一年內的日生產表記錄 (ProdRPT)", "")
            frmMsg.ShowMsg(vMB, "", False)
            Exit Sub
        End If
        If frmCombo.PickRST(rsTemp, vC, "", _T("生產庫存日期", ""), " ") = False Then Exit Sub

        ' The formatted text is converted implicitly to a Date when passed to LoadProdRPTdata.
        txtProdDate.Text = FormatFS(vC, "YYYY/MM/DD")

        If LoadProdRPTdata(fgEdit, txtProdDate.Text) = False Then
            vMB = _T("無法查詢當日生產表記錄", "") & ": " & txtProdDate.Text
            frmMsg.ShowMsg(vMB, "", False)
            Exit Sub
        End If

        ' TabPages is zero-based, so index 2 is the third tab.
        TabPage.TabPages(2).TabVisible = True
        TabPage.SelectedIndex = 2

        cmdAddNew.Enabled = False
        cmdPrint.Visible = True
        fgEdit.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        ' The item column's header cell shows the loaded date.
        fgEdit(0, FGCOL_ItemName) = txtProdDate.Text
EXIT_PROC:
        On Error Resume Next
        Exit Sub

ERR_PROC:
        ErrorProc("cmdQryProdData_Click")
        Resume Next

    End Sub

    ''' <summary>
    ''' Loads the date's ProdRpt rows into pFG in RNo order, sizes the columns and computes totals
    ''' through CalcPCAmtTotal. It then colors each unbalanced row. It returns True only after the
    ''' checks finish, and returns False when no rows were loaded or an error occurs.
    ''' </summary>
    Private Function LoadProdRPTdata(pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, pvDate As Date) As Boolean
        On Error GoTo ERR_PROC
        Dim MyErr As Integer, vStr As String = ""
        Dim vc, vi, vRCount As Integer
        Dim vBQTy, vIQty, vOQty, vOAmt, vPCQty, vPCAmt, vTQty, vODQty, vAdjQty, vSQty, vGQty, vQty, vPCAmt1 As Decimal
        LoadProdRPTdata = False

        vSQL = "Select proddate , ItemName , Price , BBQty , Qty , InQty , OutQty , "
        vSQL = vSQL & " GQty , TQty , ODQty , SaleQTy , SaleAmt , PCQty , PCAmt , "
        vSQL = vSQL & " AdjustQty , Remark From ProdRpt "

        vSQL = vSQL & " Where ProdDate = " & goFC.QuotDate(pvDate)
        vSQL = vSQL & "  Order by RNo "

        FGLoad(pFG, vSQL)

        ' Only the header row means no records, and returning False here makes the caller show its
        ' message.
        If pFG.Rows = 1 Then Exit Function
        pFG.AutoSize(0, pFG.Cols - 1)
        Call CalcPCAmtTotal(pFG)
        vRCount = 0
        For vc = 1 To pFG.Rows - 1
            vBQTy = ValFS(pFG(vc, FGCOL_BBQty))
            vQty = ValFS(pFG(vc, FGCOL_Qty))
            vIQty = ValFS(pFG(vc, FGCOL_InQty))
            vOQty = ValFS(pFG(vc, FGCOL_OutQty))
            vTQty = ValFS(pFG(vc, FGCOL_TQty))
            vODQty = ValFS(pFG(vc, FGCOL_ODQty))
            vGQty = ValFS(pFG(vc, FGCOL_GQty))
            vSQty = ValFS(pFG(vc, FGCOL_SaleQty))
            vPCQty = ValFS(pFG(vc, FGCOL_PCQty))
            vAdjQty = ValFS(pFG(vc, FGCOL_AdjustQty))
            ' Opening + produced + in − out − TQty − ODQty − GQty − sales + adjust must equal
            ' PCQty. Example: 10+20+5−3−2−1−1−20+0 = 8, so a PCQty of 8 balances and a PCQty of 7
            ' colors the row.
            If vBQTy + vQty + vIQty - vOQty - vTQty - vODQty - vGQty - vSQty + vAdjQty - vPCQty <> 0 Then
                ' Coloring starts at column 1, leaving column 0 unchanged.
                pFG.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, vc, 1, vc, pFG.Cols - 1) = Color.MediumVioletRed
                vRCount = vRCount + 1
            End If
        Next
        vStr = _T("生產庫存檢查日期: ", "") & txtProdDate.Text
        ' The count is appended only when at least one row is unbalanced.
        If vRCount > 0 Then
            vStr = vStr & ", CheckCount:" & vRCount
        End If
        DisplblMsg(lblMsg, vStr, 0)
        LoadProdRPTdata = True
EXIT_PROC:
        On Error Resume Next
        Exit Function

ERR_PROC:
        ErrorProc("fmBK0401_LoadProdRPTdata")
        ' Unlike the click handlers, Resume EXIT_PROC skips the rest of the function, so the
        ' result stays False.
        Resume EXIT_PROC
        Exit Function
    End Function

End Class
