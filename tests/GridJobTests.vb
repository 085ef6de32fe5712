Imports System.IO

''' <summary>The work on the rows of 生產庫存明細.</summary>
Public Class GridJobTests

    ''' <summary>
    ''' Extra item row handed to Calculated: code A03 at price 20, marked NAS.
    ''' </summary>
    Private Const IDLE_NAS_ITEM As String = "('奶酥麵包', 'A03', 3, 1, 'P', '', '', 20, 'NAS')"

    <Fact>
    Public Sub SalesPriceCheck_ListsDifferencesThatBalanceAndJumpsToTheItem()
        Dim frm As fmAP401 = Queried()
        frm.fgEdit.Row = 1
        Dim s As String = Shown(Sub() Click(frm, frm.cmdProdSaleCheck))(0)
        ' The message box text has a title line, a header line, and one line per item whose amount
        ' differs: 菠蘿麵包 should take 4 × 25 = 100 but shows 90, a difference of 10.
        Assert.Equal({"銷售價差表_20261214", "品名" & vbTab & "價差", "菠蘿麵包" & vbTab & "10"}, s.Split(CChar(vbLf)))
        Assert.Equal({"紅豆麵包|P|30|12|360|360|0|0", "菠蘿麵包|P|25|4|100|90|25|10"}, GridLines(frm.fgProdSaleChk, 8).ToArray())
        ' 460 is 360 + 100 at list price; take away the 10 difference and add 100 from
        ' non-production departments to reach sales of 550.
        Assert.Equal("盤銷額:460-銷售價差:10+非生產部門:100= 銷售額:550(生產部門調整:25)", frm.lblMsg.Text)
        frm.fgProdSaleChk.Row = 2
        ' Double-clicking the check grid's second row, 菠蘿麵包, makes that item the current row of
        ' fgEdit.
        Raise(frm.fgProdSaleChk, "DoubleClick")
        Assert.Equal(2, frm.fgEdit.Row)
        frm.txtProdDate.Text = ""
        ' With no date, no message box is shown and the prompt appears in lblMsg instead.
        Assert.Empty(Shown(Sub() Click(frm, frm.cmdProdSaleCheck)))
        Assert.Equal("請輸入本次生產日期", frm.lblMsg.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub DetailQuery_ListsTheSalesLinesBehindTheFigure()
        Dim frm As fmAP401 = Calculated()
        frm.fgEdit.Row = 2
        frm.fgEdit.Col = 10
        Dim lines As New List(Of String)
        ' The detail dialog is read while it is open, then closed with Cancel; its rows are the
        ' sales lines behind 紅豆麵包's sold quantity.
        Answer(Sub() Click(frm, frm.cmdQryItem), Sub(f)
                                                      lines = GridLines(Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(f, "fgList"), 5)
                                                      f.DialogResult = DialogResult.Cancel
                                                  End Sub)
        Assert.Equal(2, lines.Count)
        Assert.All(lines, Sub(l) Assert.Contains("|紅豆麵包|", l))
        Assert.EndsWith("|3", lines(1))
        frm.Close()
    End Sub

    <Fact>
    Public Sub FindByCode_MakesTheItemCurrent_OrSaysTheCodeIsUnknown()
        Dim frm As fmAP401 = Calculated()
        Dim code As String = "A02"
        ' Serves both dialogs: the number-key form gets the code typed in, and every form is
        ' closed with OK.
        Dim ask As Action(Of Form) = Sub(f)
                                         If TypeOf f Is frmANumKey Then Ctl(Of TextBox)(f, "txtInput").Text = code
                                         f.DialogResult = DialogResult.OK
                                     End Sub
        Answer(Sub() Click(frm, frm.cmdItemCode), ask)
        ' Code A02 belongs to 菠蘿麵包, the grid's third row.
        Assert.Equal(3, frm.fgEdit.Row)
        code = "ZZ"
        Dim texts As New List(Of String)
        Answer(Sub() Click(frm, frm.cmdItemCode), Sub(f)
                                                      texts.Add(TextOf(f))
                                                      ask(f)
                                                  End Sub)
        Assert.Equal("找不到產品資料. 代碼:ZZ", texts.Last())
        frm.Close()
    End Sub

    <Fact>
    Public Sub Search_MovesToTheNextRowWhoseNameMatches()
        Dim frm As fmAP401 = Calculated()
        frm.fgEdit.Row = 1
        frm.txtStr.Text = "麵包$"
        Click(frm, frm.cmdFindItem)
        Assert.Equal(2, frm.fgEdit.Row)
        ' Each click searches onward from the current row, so the second click moves past row 2 to
        ' the next match.
        Click(frm, frm.cmdFindItem)
        Assert.Equal(3, frm.fgEdit.Row)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AutoOffShelf_BooksLeftoverStockExceptNASItems()
        Dim frm As fmAP401 = Calculated(IDLE_NAS_ITEM)
        Sql("INSERT INTO PRODI (OPDate, ItemName, Qty, PriceType, Remark) VALUES (@p0, '奶酥麵包', 2, '1', '')", CDate(DAY))
        Click(frm, frm.cmdEXEC)
        ' 65 is 菠蘿麵包's 25 plus 2 × 20 for the NAS item.
        Assert.Equal("65", frm.txtPCAmtTotal.Text)
        Click(frm, frm.cmdAdjustAS)
        Dim rows As String() = GridLines(frm.fgEdit).ToArray()
        ' The one leftover 菠蘿麵包 is booked as taken off the shelf: its count drops to 0, its amount
        ' to 0, and the remark records 下架:1, while the NAS item keeps its 2 pieces worth 40.
        Assert.Equal("2026/12/14|菠蘿麵包|25||6|||||2|4|90|0|0||下架:1", rows(2))
        Assert.Equal("2026/12/14|奶酥麵包|20||2|||||||0|2|40||NAS", rows(3))
        Assert.Equal("40", frm.txtPCAmtTotal.Text)
        Assert.Contains("自動下架: 自動下架數:1", File.ReadAllText(gLOGFile))
        frm.Close()
    End Sub

    <Fact>
    Public Sub LastSaleTime_GoesIntoTheRemarkOfSoldOutRows()
        Dim frm As fmAP401 = Calculated()
        Click(frm, frm.cmdCalcLastSalesTime)
        ' 紅豆麵包 sold all 12 it had, so its remark gets the last sale time; 菠蘿麵包 still has stock, so
        ' its remark stays empty.
        Assert.Equal("17:40", frm.fgEdit(2, 15))
        Assert.Equal("", frm.fgEdit(3, 15))
        Assert.Equal("最後售出時間計算完畢", frm.lblMsg.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub HideItems_HidesEmptyRowsAndTogglesBack()
        Dim frm As fmAP401 = Calculated(IDLE_NAS_ITEM)
        Assert.Empty(Shown(Sub() Click(frm, frm.cmdDispItem)))
        ' Only row 4, the NAS item with no activity, is hidden; the type row and both item rows
        ' stay.
        Assert.Equal({False, False, False, True}, Enumerable.Range(1, 4).Select(Function(r) frm.fgEdit.RowHidden(r)).ToArray())
        Assert.Equal("顯示所有品項", frm.cmdDispItem.Text)
        Click(frm, frm.cmdDispItem)
        Assert.False(frm.fgEdit.RowHidden(4))
        Assert.Equal("隱藏品項", frm.cmdDispItem.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub EditGrid_OnlyCountAndRemarkAreEditable_AndACountRecalculatesTheRow()
        Dim frm As fmAP401 = Calculated()
        Dim view As DataGridView = CType(frm.fgEdit.Controls(0), DataGridView)
        ' View row indexes run one below grid rows, so this cell is 紅豆麵包's sold quantity, which
        ' may not be edited.
        view.CurrentCell = view.Rows(1).Cells(10)
        Assert.False(view.BeginEdit(True))
        view.CurrentCell = view.Rows(2).Cells(12)
        Assert.True(view.BeginEdit(True))
        ' Counting 3 pieces at 25 recalculates the row: the amount becomes 75, column 14 becomes
        ' 2, and the stock total follows to 75.
        view.EditingControl.Text = "3"
        view.EndEdit()
        Application.DoEvents()
        Assert.Equal("3", frm.fgEdit(3, 12))
        Assert.Equal("2", frm.fgEdit(3, 14))
        Assert.Equal("75", frm.fgEdit(3, 13))
        Assert.Equal("75", frm.txtPCAmtTotal.Text)
        frm.Close()
    End Sub

End Class
