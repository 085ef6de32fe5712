Imports System.IO

''' <summary>Calculate, save, query and clear a day.</summary>
Public Class DataJobTests

    <Fact>
    Public Sub Calculation_FillsTypeAndItemRowsAndStockTotal()
        ' Calculated() runs the day's calculation, so the grid starts with a type row (row 1,
        ' marked TYPE) above one row per item; the stock total of 25 comes from the only nonzero
        ' count amount, 1 piece of 菠蘿麵包 at 25.
        Dim frm As fmAP401 = Calculated()
        Assert.Equal(2, frm.TabPage.SelectedIndex)
        Assert.Equal({"|  -麵包-|--|--|--|--|--|--|--|--|--|--|--|--|--|",
                      "2026/12/14|紅豆麵包|30|2|10||||||12|360|0|0||",
                      "2026/12/14|菠蘿麵包|25||6|||||1|4|90|1|25||"}, GridLines(frm.fgEdit).ToArray())
        Assert.Equal("TYPE", frm.fgEdit.RowData(1))
        Assert.Equal("25", frm.txtPCAmtTotal.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Calculation_RefusesEmptyDateAndDateAfterBusinessDate()
        Dim frm As fmAP401 = StartForm()
        frm.txtProdDate.Text = ""
        ' Each refused date shows exactly one message and stops, so the detail page pag3 is never
        ' added to the tab control.
        Assert.Equal({"請指定生產庫存檢查日期"}, Shown(Sub() Click(frm, frm.cmdEXEC)))
        frm.txtProdDate.Text = "2026/12/16"
        Assert.Equal({"指定檢查日期大於系統營業日"}, Shown(Sub() Click(frm, frm.cmdEXEC)))
        Assert.False(CType(frm.TabPage, TabControl).TabPages.Contains(frm.pag3))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Save_ReplacesTheDayAndWritesTheDDFileAndBackup()
        Dim frm As fmAP401 = Calculated()
        ' SaveDay stores rows for the day beforehand, so the save has to replace them rather than
        ' add to them; the query below finds just the two freshly calculated rows.
        SaveDay(DAY)
        Dim bak As String = Path.Combine(Path.GetTempPath(), "ap401bak")
        Directory.CreateDirectory(bak)
        ' The save copies the DD file into the folder held in the BakPath parameter, so that
        ' folder must exist first.
        SetParamValue("BakPath", bak)
        Dim dd As String = App.Path & "\..\DAT\DD20261214_S01.TXT"
        ' Deleting any old DD file means the existence and line counts below reflect only this
        ' save.
        If File.Exists(dd) Then File.Delete(dd)
        Click(frm, frm.cmdAddNew)
        Dim rs As FitsRS = Sql("SELECT ItemName, SaleQty, PCQty FROM PRODRPT WHERE ProdDate = @p0 ORDER BY RNo", CDate(DAY))
        Assert.Equal("紅豆麵包,12,0", rs.WriteToLine(False))
        rs.MoveNext()
        Assert.Equal("菠蘿麵包,4,1", rs.WriteToLine(False))
        Assert.False(rs.MoveNext())
        Dim v As Object = Nothing
        Assert.True(goFC.GetParamValue("ProdDate", v))
        Assert.Equal(DAY, v)
        Assert.Contains("生產日期2026/12/14", File.ReadAllText(gLOGFile))
        Dim lines As String() = File.ReadAllLines(dd)
        ' The DD file holds one line per record, each beginning with its table name; these counts
        ' follow the fixture data for the day.
        Assert.Equal(3, lines.Count(Function(s) s.StartsWith("PRODI,")))
        Assert.Equal(5, lines.Count(Function(s) s.StartsWith("ORDERI,")))
        Assert.Equal(2, lines.Count(Function(s) s.StartsWith("PRODRPT,")))
        Assert.True(File.Exists(Path.Combine(bak, "DD20261214_S01.TXT")))
        Assert.False(frm.cmdAddNew.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Save_RollsBackTheDeleteWhenAnInsertFails_AndSaysWhatFailed()
        Dim frm As fmAP401 = Calculated()
        SaveDay(DAY)
        ' The stored row for 菠蘿麵包 has Remark x, so it passes the check and the constraint can be
        ' added; only the freshly calculated row, with an empty Remark, breaks it, which makes the
        ' second insert fail after the delete.
        Sql("ALTER TABLE PRODRPT ADD CONSTRAINT no_second CHECK (ItemName <> '菠蘿麵包' OR SaleQty <> 4 OR Remark <> '')")
        Try
            Dim texts As List(Of String) = Shown(Sub() Click(frm, frm.cmdAddNew))
            Assert.Contains("SavePRODRPT", texts(0))
        Finally
            Sql("ALTER TABLE PRODRPT DROP CONSTRAINT no_second")
        End Try
        Assert.Equal("存檔失敗ProdRPT", frm.lblMsg.Text)
        ' The remark is still x and two rows remain, so the earlier delete was rolled back along
        ' with the failed insert.
        Assert.Equal("x", Sql("SELECT Remark FROM PRODRPT WHERE ItemName = '菠蘿麵包'")("Remark"))
        Assert.Equal("2", Sql("SELECT Count(*) as n FROM PRODRPT WHERE ProdDate = @p0", CDate(DAY))("n"))
        ' A DD file that can't be written is reported, not followed by the completion message.
        Dim dd As String = App.Path & "\..\DAT\DD20261214_S01.TXT"
        If File.Exists(dd) Then File.Delete(dd)
        ' A folder at the DD file's path makes writing the file fail while the database save
        ' itself succeeds, because the constraint has already been dropped.
        Directory.CreateDirectory(dd)
        Try
            Click(frm, frm.cmdAddNew)
        Finally
            Directory.Delete(dd)
        End Try
        Assert.StartsWith("產生日交易資料DD檔失敗", frm.lblMsg.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Query_LoadsASavedDateAndCountsRowsThatDoNotBalance()
        Dim frm As fmAP401 = Queried()
        Assert.Equal(DAY, frm.txtProdDate.Text)
        Assert.Equal(2, frm.TabPage.SelectedIndex)
        ' A queried day has no type row, and its columns carry the stored check values and
        ' remarks.
        Assert.Equal({"2026/12/14|紅豆麵包|30|2|10|||||0|12|360|0|0|0|",
                      "2026/12/14|菠蘿麵包|25|0|6|||||1|4|90|1|25|1|x"}, GridLines(frm.fgEdit).ToArray())
        Assert.Equal("生產庫存檢查日期: 2026/12/14, CheckCount:1", frm.lblMsg.Text)
        Dim view As DataGridView = CType(frm.fgEdit.Controls(0), DataGridView)
        ' Only the second item fails to balance, so only its name cell is highlighted, in line
        ' with CheckCount:1.
        Assert.Equal(Color.MediumVioletRed, view.Rows(1).Cells(1).Style.BackColor)
        Assert.NotEqual(Color.MediumVioletRed, view.Rows(0).Cells(1).Style.BackColor)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Clear_DeletesTheDayOnlyWhenConfirmed()
        Dim frm As fmAP401 = StartForm()
        SaveDay(DAY)
        frm.txtProdDate.Text = DAY
        ' Answering No leaves both stored rows; only OK deletes them, and the message reports the
        ' 2 rows removed.
        Answer(Sub() Click(frm, frm.cmdClear), Sub(f) f.DialogResult = DialogResult.No)
        Assert.Equal("2", Sql("SELECT Count(*) as n FROM PRODRPT")("n"))
        Answer(Sub() Click(frm, frm.cmdClear), Sub(f) f.DialogResult = DialogResult.OK)
        Assert.Equal("0", Sql("SELECT Count(*) as n FROM PRODRPT")("n"))
        Assert.Equal("日期2026/12/14, 資料清除筆數:2", frm.lblMsg.Text)
        Assert.Contains("生產資料清除: 日期2026/12/14", File.ReadAllText(gLOGFile))
        frm.Close()
    End Sub

End Class
