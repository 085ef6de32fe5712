' Builds two print previews for the production date typed in txtProdDate, and recalculates grid
' rows after cells in fgEdit are edited. Both report handlers first check the date and query
' ProdRpt through goFC, then disable the form, lay a table out in a new frmVSPBlank's vsp, and
' show the preview. Every exit after that point, including errors passed to ErrorProc, goes
' through ExitHandler, which re-enables the form and resets the cursor. The ODQty report nets each
' ProdRpt row against summed ProdI quantities. The price difference report lists order lines whose
' price differs from the production price, in two sections, each with its own total.
Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    Private Sub cmdPrintODQty_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintODQty.Click
        On Error GoTo ErrHandler

        Dim frmV As frmVSPBlank
        Dim rs As FitsRS
        Dim rs2 As FitsRS
        Dim sFmt As String
        Dim sHdr As String
        Dim sT As String
        Dim sPrinter As String

        Dim oProdDate As Object
        Dim oItemName As Object
        Dim oQty As Object
        Dim oODQty As Object
        Dim oPrice As Object
        Dim oTQ As Object

        Dim oAmt As Object
        Dim oTA As Object


        oProdDate = txtProdDate.Text
        ' An empty date box stops here, before the form is disabled, so there is nothing to undo.
        If oProdDate = "" Then
            sT = _T("請輸入本次生產日期", "")
            DisplblMsg(lblMsg, sT, 0)
            GoTo ExitHandler
        End If

        vSQL = "Select * From ProdRpt "
        vSQL = vSQL & " Where ProdDate = " & goFC.QuotDate(oProdDate)
        vSQL = vSQL & "   and ODQty <> 0 "
        vSQL = vSQL & " Order by RNo "
        rs = goFC.Execute(vSQL, 0)
        ' Only ProdRpt rows with a nonzero ODQty are fetched. If none exist, a message box is
        ' shown and no preview is built.
        If rs.EOF Then
            sT = _T("當日沒有下架數量", "")
            frmMsg.ShowMsg(sT, "", False)
            GoTo ExitHandler
        End If

        frmV = New frmVSPBlank
        sPrinter = GetSetting("AP7", "KP", "CPrinter")
        ' If the configured printer is not installed, vsp keeps its default device. Otherwise the
        ' report goes to the printer named in the AP7/KP/CPrinter setting.
        If frmV.IsPrinterInstalled(sPrinter) = False Then
            ' 一律由電腦設定決定 Report Margin
        Else
            frmV.vsp.Device = sPrinter
        End If
        ' The form stays disabled while the report builds. Every exit path runs through
        ' ExitHandler, which enables it again.
        Me.Enabled = False : Me.Cursor = Cursors.WaitCursor
        frmV.ResetPage(3, "")
        ' The table has three columns: the item name is left-aligned and the quantity and amount
        ' are right-aligned. Every AddTable call below reuses this format, so each row string must
        ' hold exactly three '#'-separated fields ending in ';'.
        sFmt = "<2100#>600#>800;"
        sHdr = _T("產品名稱#數量#金額", "")
        With frmV.vsp
            .TableSep = "#;"
            .StartDoc()
            .MarginLeft = 150
            .MarginRight = 150

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterTop
            .FontSize = 12
            sT = gStoreID
            .Paragraph = sT
            ' Each title line is printed through Paragraph and also passed to AddFGLine, so both
            ' receive the same text.
            frmV.AddFGLine(sT)
            .FontSize = 12
            sT = _T("下架產品統計表", "")
            .Paragraph = sT
            frmV.AddFGLine(sT)
            sT = _T("庫存日期", "") & "：" & txtProdDate.Text
            .Paragraph = sT
            frmV.AddFGLine(sT)
            .CurrentY = .CurrentY + 100

            ' Wide pages use two columns. MarginTop is moved down to the current Y so that the
            ' columns start below the title block.
            If .PageWidth > 5000 Then
                .MarginTop = .CurrentY
                .Columns = 2
            Else
                .Columns = 1
            End If
            .FontSize = 9

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustTop

            ' The header row is added once, before the loop. The data rows below pass sHdr as
            ' their header argument instead.
            .AddTable(sFmt, " ", sHdr, " ", System.Drawing.Color.Yellow, True)
            frmV.AddFGLine(sHdr)
            oTQ = 0
            oTA = 0
            ' For each ProdRpt row, the quantity printed is its ODQty minus the summed ProdI Qty
            ' for the same item on the same OPDate with PriceType '4'. For example, ODQty 10 with
            ' a ProdI sum of 3 at price 20 gives a quantity of 7 and an amount of 140.
            Do While rs.EOF = False
                oItemName = rs("ItemName") & ""
                oPrice = ValFS(rs("Price") & "")
                oQty = ValFS(rs("ODQty") & "")

                vSQL = "Select sum(Qty) as SumQty from ProdI "
                vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(oProdDate)
                vSQL = vSQL & "   and ItemName = " & QuotStr(oItemName, False)
                vSQL = vSQL & "   and PriceType = '4' "
                rs2 = goFC.Execute(vSQL, 0)
                If rs2.EOF = False Then
                    ' Appending "" turns the field into a string before ValFS converts it to a
                    ' number.
                    oODQty = ValFS(rs2("SumQty") & "")
                Else
                    oODQty = 0
                End If
                oQty = oQty - oODQty

                ' A row that nets to zero is left out of the table and the totals. Jumping to
                ' NextRecord still runs MoveNext, so the loop keeps moving forward.
                If oQty = 0 Then GoTo NextRecord

                oAmt = oQty * oPrice
                oTQ = oTQ + oQty
                oTA = oTA + oAmt
                sT = oItemName & "#"
                sT = sT & oQty & "#"
                sT = sT & FormatFS(oAmt, gAmtFmt) & ";"
                .AddTable(sFmt, sHdr, sT, System.Drawing.Color.Yellow, " ", True)
                frmV.AddFGLine(sT)
NextRecord:
                rs.MoveNext()
            Loop
            ' The totals row adds up only the rows that were printed, because the skipped zero
            ' rows never reach oTQ or oTA.
            sT = _T("總計", "") & "#"
            sT = sT & oTQ & "#"
            sT = sT & FormatFS(oTA, gAmtFmt) & ";"
            .AddTable(sFmt, sHdr, sT, System.Drawing.Color.Yellow, " ", True)
            frmV.AddFGLine(sT)
            .EndDoc()
        End With
        ' Show returns at once, so this form is re-enabled while the preview window stays open.
        frmV.Show()
        Me.Cursor = Cursors.Default

ExitHandler:
        On Error Resume Next
        Me.Enabled = True : Me.Cursor = Cursors.Default
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrintODQty_Click")
        GoTo ExitHandler
        Resume Next
    End Sub

    Private Sub cmdPrintPriceDiffAmt_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintPriceDiffAmt.Click
        On Error GoTo ErrHandler

        Dim frmV As frmVSPBlank
        Dim rs As FitsRS
        Dim sFmt As String
        Dim sHdr As String
        Dim sT As String
        Dim sPrinter As String

        Dim oProdDate As Object
        Dim oItemName As Object
        Dim oFdName As String = ""
        Dim sT2 As String = ""
        Dim oAmt As Object
        Dim oTA As Object
        Dim oD As Object
        Dim oPrice As Object
        Dim oProdPrice As Object
        Dim oQty As Object
        Dim oPriceCap As Object


        ' The same date check as in the ODQty report. This report also stops when ProdRpt has no
        ' rows at all for the date.
        oProdDate = txtProdDate.Text
        If oProdDate = "" Then
            sT2 = _T("請輸入本次生產日期", "")
            DisplblMsg(lblMsg, sT2, 0)
            GoTo ExitHandler
        End If

        vSQL = "Select * From ProdRpt "
        vSQL = vSQL & " Where ProdDate = " & goFC.QuotDate(oProdDate)
        vSQL = vSQL & " Order by RNo "
        rs = goFC.Execute(vSQL, 0)
        If rs.EOF Then
            sT = _T("當日未做生產日報表計算", "")
            frmMsg.ShowMsg(sT, "", False)
            GoTo ExitHandler
        End If
        frmV = New frmVSPBlank
        sPrinter = GetSetting("AP7", "KP", "CPrinter")
        Me.Enabled = False : Me.Cursor = Cursors.WaitCursor
        frmV.ResetPage(6, "")
        ' Five columns: item name, production price, order price, quantity and amount. The first
        ' is left-aligned and the rest are right-aligned.
        sFmt = "<2100#>500#>500#>500#>600;"
        sHdr = _T("產品名稱#原價#售價#數量#金額", "")
        With frmV.vsp
            .TableSep = "#;"
            .StartDoc()
            .MarginLeft = 150
            .MarginRight = 150

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterTop
            .FontSize = 12
            .Paragraph = _T("產品價差分析表", "")
            .Paragraph = _T("庫存日期", "") & "：" & txtProdDate.Text
            .CurrentY = .CurrentY + 100

            If .PageWidth > 5000 Then
                .MarginTop = .CurrentY
                .Columns = 2
            Else
                .Columns = 1
            End If
            .FontSize = 8
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustTop
            .AddTable(sFmt, " ", sHdr, " ", System.Drawing.Color.Yellow, True)
            ' First section: order lines are grouped by item, production price, selling price and
            ' price caption, and only lines whose selling price differs from the production price
            ' are listed.
            ' Amount = (selling − production price) × summed quantity. For example, 25 vs 30 on 4
            ' units gives −20.
            vSQL = " Select i.itemname , p.price as ProdPrice , "
            vSQL &= " i.price as OrderPrice , i.pricecap , sum( i.qty) as SumQty "
            vSQL &= " From orderi i"
            vSQL &= " right join prodrpt p  on ( i.opdate = p.proddate and i.itemname = p.itemname )"
            ' These filters keep only priced lines (Price > 0) that have a non-empty refkptype
            ' other than 'NI' and whose price differs from the ProdRpt price for the same item and
            ' date.
            vSQL = vSQL & " WHERE i.OPDate = " & goFC.QuotDate(oProdDate)
            vSQL &= " and i.Price >= 0"
            vSQL &= " and i.refkptype <> ''"
            vSQL &= " and i.refkptype <> 'NI'"
            vSQL &= " and i.Price > 0 "
            vSQL &= " and i.price <> p.price "

            vSQL &= " Group by i.itemname , p.price , i.price , i.pricecap "
            vSQL &= " order by i.itemname , p.price , i.price "
            rs = goFC.Execute(vSQL, 0)

            ' Each section keeps its own total in oTA. The total is reset here and again before
            ' the second section, so the two summary lines are not added together.
            oTA = 0
            While rs.EOF = False
                oItemName = rs("ItemName") & ""
                oPrice = ValFS(rs("OrderPrice") & "")
                oProdPrice = ValFS(rs("ProdPrice") & "")
                oQty = ValFS(rs("SumQty") & "")
                oPriceCap = rs("PriceCap") & ""
                oD = oPrice - oProdPrice
                oAmt = oD * oQty
                oTA = oTA + oAmt

                ' The price caption is shown in brackets after the item name. Rows that differ
                ' only in caption appear separately because PriceCap is part of the grouping.
                sT = oItemName & "(" & oPriceCap & ")" & "#"
                sT = sT & oProdPrice & "#"
                sT = sT & oPrice & "#"
                sT = sT & oQty & "#"
                sT = sT & FormatFS(oAmt, gAmtFmt) & ";"
                .AddTable(sFmt, sHdr, sT, System.Drawing.Color.Yellow, " ", True)

                rs.MoveNext()
            End While
            '========================= 變價 價差 ===========================
            .CurrentY = .CurrentY + 100
            .Paragraph = _T("價差金額", "") & ":" & FormatFS(oTA, gAmtFmt)

            ' The second section works on single order lines, not grouped ones. Each line's
            ' difference comes from its stored Amt rather than from price times quantity.
            vSQL = " Select p.Price as ProdPrice , (p.Price * i.Qty ) as ProdAmt, i.* "
            vSQL &= " , i.price as OrderPrice "
            vSQL &= " From orderi i"
            vSQL &= " left join prodrpt p  on ( i.opdate = p.proddate and i.itemname = p.itemname )"

            vSQL = vSQL & " WHERE i.OPDate = " & goFC.QuotDate(oProdDate)
            ' Keeps the sales lines, as the sales column counts them, priced 0 or more: a line with
            ' an amount, or a zero-price line with none. A priced line with no amount is a gift.
            vSQL &= " and ( (i.Price >= 0 and i.amt <> 0 ) or (i.Price = 0 and i.amt = 0 ) ) "
            vSQL &= " and i.refkptype <> '' "
            vSQL &= " and i.refkptype <> 'NI'"
            ' On top of the first section's refkptype filters, this section drops 'DO' and every
            ' type starting with 'R'. It also limits lines to pricetype '1'.
            vSQL &= " and i.refkptype <> 'DO'"
            ' K-prefixed types, with or without a leading '-', are left out unless chkWithKPTypeK
            ' is checked.
            If chkWithKPTypeK.Checked = False Then
                vSQL = vSQL & " and Not ( i.refkptype Like 'K%' )"
                vSQL = vSQL & " and Not ( i.refkptype Like '-K%' ) "
            End If
            vSQL = vSQL & " and Not ( i.refkptype Like 'R%') "
            ' B-prefixed types are left out only when chkNoKPTypeB is checked.
            If chkNoKPTypeB.Checked = True Then
                vSQL = vSQL & "   AND Not ( i.refKPType Like 'B%' ) "
                vSQL = vSQL & " and Not ( i.refkptype Like '-B%' ) "
            End If
            vSQL &= " and i.pricetype = '1' "
            vSQL &= "  and i.price <> p.price "

            vSQL &= " order by i.itemname , p.price , i.pricecap , i.price "
            rs = goFC.Execute(vSQL, 0)

            oTA = 0
            While rs.EOF = False
                oItemName = rs("ItemName") & ""
                oPrice = ValFS(rs("OrderPrice") & "")
                oProdPrice = ValFS(rs("ProdPrice") & "")
                oQty = ValFS(rs("Qty") & "")
                oAmt = ValFS(rs("Amt") & "")
                oPriceCap = rs("PriceCap") & ""
                oD = oPrice - oProdPrice
                ' Line difference = Amt − ProdPrice × Qty. For example, an Amt of 90 on 4 units
                ' with a production price of 25 gives 90 − 100 = −10.
                oTA = oTA + oAmt - (oProdPrice * oQty)

                sT = oItemName & "(" & oPriceCap & ")" & "#"
                sT = sT & oProdPrice & "#"
                sT = sT & oPrice & "#"
                sT = sT & oQty & "#"
                sT = sT & FormatFS(oAmt - (oProdPrice * oQty), gAmtFmt) & ";"
                .AddTable(sFmt, sHdr, sT, System.Drawing.Color.Yellow, " ", True)

                rs.MoveNext()
            End While
            .CurrentY = .CurrentY + 100
            .Paragraph = _T("變價金額:", "") & FormatFS(oTA, gAmtFmt)

            .EndDoc()
        End With
        ' ShowDialog blocks until the preview is closed, so this form is re-enabled only after
        ' that.
        frmV.ShowDialog()
        Me.Cursor = Cursors.Default

ExitHandler:
        On Error Resume Next
        Me.Enabled = True : Me.Cursor = Cursors.Default
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrintPriceDiffAmt_Click")
        GoTo ExitHandler
        Resume Next
    End Sub

    Private Sub fgEdit_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgEdit.AfterEdit
        On Error GoTo ErrHandler
        Dim oIT As String = ""
        Dim sT As String = ""

        ' Edits to the quantity columns and to TQty recompute the edited row with CalcPCQtyAmt. A
        ' PCQty edit goes through CalcAdjustQty instead. Each of these paths then recomputes the
        ' grid total.
        Select Case e.Col
            Case FGCOL_BBQty, FGCOL_Qty, FGCOL_InQty, FGCOL_OutQty
                CalcPCQtyAmt(fgEdit, e.Row)
                CalcPCAmtTotal(fgEdit)
            Case FGCOL_GQty, FGCOL_ODQty, FGCOL_SaleQty
                CalcPCQtyAmt(fgEdit, e.Row)
                CalcPCAmtTotal(fgEdit)
            Case FGCOL_PCQty
                CalcAdjustQty(fgEdit, e.Row)
                CalcPCAmtTotal(fgEdit)
            Case FGCOL_SaleAmt
                ' SaleAmt and all unlisted columns leave without recalculating and without
                ' changing the buttons below.
                GoTo ExitHandler
            Case FGCOL_TQty
                CalcPCQtyAmt(fgEdit, e.Row)
                CalcPCAmtTotal(fgEdit)
            Case Else
                GoTo ExitHandler
        End Select
        ' Any recalculated edit enables cmdAddNew and hides cmdPrint.
        cmdAddNew.Enabled = True
        cmdPrint.Visible = False

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("fgEdit_AfterEdit")
        Exit Sub
        Resume Next
    End Sub

End Class
