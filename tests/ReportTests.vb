''' <summary>The report previews.</summary>
Public Class ReportTests

    <Fact>
    Public Sub DayReport_ListsSavedItemsAndTotals_OrSalesAmountsWhenSet()
        ' In the saved 紅豆麵包 row several zero columns print blank. The total line gives 60 = 2 × 30
        ' of carried stock, 450 = 10 × 30 + 6 × 25 produced, 25 for the one 菠蘿麵包 off shelf and 450
        ' = 360 + 90 of sales amounts.
        Dim frm As fmAP401 = Queried()
        Dim s As String = Shown(Sub() Click(frm, frm.cmdPrint))(0)
        Assert.Contains("紅豆麵包" & vbTab & "2" & vbTab & "10" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "12" & vbTab & "0" & vbTab & "0" & vbTab & vbTab, s)
        Assert.EndsWith("每日總金額" & vbTab & "60" & vbTab & "450" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "25" & vbTab & "450" & vbTab & vbTab & "25" & vbTab & "25" & vbTab, s)
        ' The option adds 原價 and 實售額: the 4 菠蘿麵包 sold give 100 at list price against the saved 90.
        frm.chkPrintSaleAmt.Checked = True
        s = Shown(Sub() Click(frm, frm.cmdPrint))(0)
        Assert.Contains("項目名稱" & vbTab & "上期" & vbTab & "生產" & vbTab & "轉入" & vbTab & "轉出" & vbTab & "贈送" & vbTab & "試吃" & vbTab & "下架" & vbTab & "銷售" & vbTab & "原價" & vbTab & "實售額", s)
        Assert.Contains("菠蘿麵包" & vbTab & vbTab & "6" & vbTab & vbTab & vbTab & vbTab & vbTab & "1" & vbTab & "4" & vbTab & "100" & vbTab & "90" & vbTab & "1" & vbTab & "25" & vbTab & "1" & vbTab & "x", s)
        frm.Close()
    End Sub

    <Fact>
    Public Sub LandscapeReport_NumbersRowsAndTotals_OrSaysThereIsNoData()
        Dim frm As fmAP401 = SavedDay()
        Dim s As String = Shown(Sub() Click(frm, frm.cmdPrint2))(0)
        ' Amounts are quantity × price: 菠蘿麵包 makes 6 × 25 = 150, and one off shelf at 25 leaves 5
        ' worth 125. The total counts 2 rows, and its 16 sold are worth 460 = 12 × 30 + 4 × 25,
        ' not the saved 450.
        Assert.Contains("1" & vbTab & "紅豆麵包" & vbTab & "30" & vbTab & "10" & vbTab & "300" & vbTab & "0" & vbTab & "0" & vbTab & "10" & vbTab & "300" & vbTab & "12" & vbTab & "360" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0", s)
        Assert.Contains("2" & vbTab & "菠蘿麵包" & vbTab & "25" & vbTab & "6" & vbTab & "150" & vbTab & "1" & vbTab & "25" & vbTab & "5" & vbTab & "125", s)
        Assert.EndsWith("合計" & vbTab & "2筆" & vbTab & vbTab & "16" & vbTab & "450" & vbTab & "1" & vbTab & "25" & vbTab & "15" & vbTab & "425" & vbTab & "16" & vbTab & "460" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0", s)
        ' A date without PRODRPT rows gives only the message window.
        frm.txtProdDate.Text = "2026/12/01"
        Assert.Equal({"沒有作生產進銷存結算" & vbCrLf & "無法作業!"}, Shown(Sub() Click(frm, frm.cmdPrint2)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub OffShelfReport_ListsOffShelfLessPriceType4_OrSaysThereIsNone()
        Dim frm As fmAP401 = SavedDay()
        ' The one off-shelf 菠蘿麵包 is offset by its one price-type-4 production row, leaving 0. The
        ' preview stays open without being modal, so it is read by OpenReport.
        Assert.Empty(Shown(Sub() Click(frm, frm.cmdPrintODQty)))
        Assert.Equal({"S01", "下架產品統計表", "庫存日期：2026/12/14", "產品名稱" & vbTab & "數量" & vbTab & "金額", "總計" & vbTab & "0" & vbTab & "0"}, OpenReport().Split(CChar(vbLf)))
        ' ODQty 3 leaves 3 − 1 = 2, worth 50 at 25.
        Sql("UPDATE PRODRPT SET ODQty = 3 WHERE ItemName = '菠蘿麵包'")
        Click(frm, frm.cmdPrintODQty)
        Assert.EndsWith("菠蘿麵包" & vbTab & "2" & vbTab & "50" & vbLf & "總計" & vbTab & "2" & vbTab & "50", OpenReport())
        Sql("UPDATE PRODRPT SET ODQty = 0")
        Assert.Equal({"當日沒有下架數量"}, Shown(Sub() Click(frm, frm.cmdPrintODQty)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CountDifferenceReport_ListsNonZeroAdjustments_OrSaysThereIsNone()
        Dim frm As fmAP401 = SavedDay()
        Sql("UPDATE PRODRPT SET AdjustQty = 1200 WHERE ItemName = '紅豆麵包'")
        Dim s As String = Shown(Sub() Click(frm, frm.cmdPrintAdjust))(0)
        ' 1200 × 30 prints as 36,000 with a thousands separator; the total adds the 1 菠蘿麵包 at 25.
        Assert.EndsWith("紅豆麵包" & vbTab & "1200" & vbTab & "36,000" & vbLf & "菠蘿麵包" & vbTab & "1" & vbTab & "25" & vbLf & "總計" & vbTab & "1201" & vbTab & "36,025", s)
        Sql("UPDATE PRODRPT SET AdjustQty = 0")
        Assert.Equal({"當日沒有盤差量"}, Shown(Sub() Click(frm, frm.cmdPrintAdjust)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub SoldOutTimes_ListsLastSaleOfItemsWithoutStock_SortedByTimeWhenSet()
        Dim frm As fmAP401 = SavedDay()
        ' Without closing stock each item counts as sold out, timed by its latest order: 17:40 for
        ' 紅豆麵包, whose orders were at 10:15 and 17:40.
        Sql("UPDATE PRODRPT SET PCQty = 0")
        Sql("UPDATE ORDERI SET FileDate = '2026-12-14 09:05:00' WHERE ItemName = '菠蘿麵包'")
        frm.chkPrintSalesTime.Checked = False
        Click(frm, frm.cmdPrintSalesTime)
        Assert.EndsWith("紅豆麵包" & vbTab & "17:40" & vbLf & "菠蘿麵包" & vbTab & "09:05", OpenReport())
        frm.chkPrintSalesTime.Checked = True
        Click(frm, frm.cmdPrintSalesTime)
        Assert.EndsWith("菠蘿麵包" & vbTab & "09:05" & vbLf & "紅豆麵包" & vbTab & "17:40", OpenReport())
        ' Reset because option states outlive the window, as WindowJobTests shows.
        frm.chkPrintSalesTime.Checked = False
        frm.Close()
    End Sub

    <Fact>
    Public Sub PriceDifferenceAnalysis_ShowsBothSections()
        Dim frm As fmAP401 = SavedDay()
        ' Only the 菠蘿麵包 order at 15 against a list price of 25 differs: 1 × (15 − 25) = −10,
        ' tagged with its PriceCap C and shown in both sections.
        Dim s As String = Shown(Sub() Click(frm, frm.cmdPrintPriceDiffAmt))(0)
        Assert.Equal({"產品價差分析表", "庫存日期：2026/12/14", "產品名稱" & vbTab & "原價" & vbTab & "售價" & vbTab & "數量" & vbTab & "金額",
                      "菠蘿麵包(C)" & vbTab & "25" & vbTab & "15" & vbTab & "1" & vbTab & "-10", "價差金額:-10",
                      "菠蘿麵包(C)" & vbTab & "25" & vbTab & "15" & vbTab & "1" & vbTab & "-10", "變價金額:-10"}, s.Split(CChar(vbLf)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub StockSheet_ListsItemsWithPriceAndStock_AllWhenSet()
        ' 奶酥麵包 is neither made nor sold. 紅豆麵包 ends at 2 carried + 10 made − 12 sold = 0, and 咖啡,
        ' of type 2, is not listed.
        Dim frm As fmAP401 = Calculated("('奶酥麵包', 'A03', 3, 1, 'P', '', '', 20, '')")
        frm.chkPrintStockAll.Checked = False
        Dim s As String = Shown(Sub() Click(frm, frm.cmdPrintStock))(0)
        Assert.Equal({"S01", "庫存盤點表", "庫存日期：2026/12/14", "品項" & vbTab & "單價" & vbTab & "庫存" & vbTab & "實盤", "  -麵包-" & vbTab,
                      "紅豆麵包" & vbTab & "30" & vbTab & "0" & vbTab, "菠蘿麵包" & vbTab & "25" & vbTab & "1" & vbTab}, s.Split(CChar(vbLf)))
        frm.chkPrintStockAll.Checked = True
        ' The option adds the item without stock, listed at 0.
        Assert.EndsWith("奶酥麵包" & vbTab & "20" & vbTab & "0" & vbTab, Shown(Sub() Click(frm, frm.cmdPrintStock))(0))
        frm.chkPrintStockAll.Checked = False
        frm.Close()
    End Sub

End Class
