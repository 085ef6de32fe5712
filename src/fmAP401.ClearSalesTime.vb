' Deletes the production report rows for the date typed in txtProdDate, and prints a table of the
' time each item sold out that day. cmdClear_Click asks for confirmation, removes that date's
' ProdRPT rows, and logs and shows the count removed. cmdPrintSalesTime_Click opens the date's
' ProdRpt rows in RNo order. For each row whose PCQty is not above zero, it looks up the latest
' positive-quantity order time in orderi. When chkPrintSalesTime is checked, it passes the open
' recordset to PrintSalesTime, which gathers the rows into fgTemp and sorts them by time before
' printing. Both paths lay out the report on a new frmVSPBlank.
Imports System.Math
Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
          Handles cmdClear.Click
        Dim vSQL As String
        Dim vCount As Integer
        Dim vProdDate As Object

        ' ErrHandler reports through ErrorProc and then resumes at the statement after the one
        ' that failed, so a failed delete still reaches the logging and message lines.
        On Error GoTo ErrHandler
        Dim vMsg As String = ""
        Dim vTitle As String = ""

        vProdDate = txtProdDate.Text
        vMsg = _T("確定清除") & vProdDate
        vMsg = vMsg & _T("的生產日報表記錄嗎?")
        ' The delete runs only when frmSure.Sure returns True; otherwise only the cursor reset at
        ' the end runs.
        If frmSure.Sure(vMsg) Then

            Me.Cursor = Cursors.WaitCursor

            vSQL = "Delete From ProdRPT"
            ' Only rows for this one production date are removed; rows for other dates stay.
            vSQL = vSQL & " Where ProdDate = " & goFC.QuotDate(vProdDate)
            ' vCount is passed to Execute and logged below as the number of records removed.
            Call goFC.Execute(vSQL, vCount)

            vMsg = _T("日期") & vProdDate & ", " & _T("資料清除筆數:") & vCount

            Call WriteAPLog(App.EXEName, _T("生產資料清除"), vMsg)
            Call DisplblMsg(lblMsg, vMsg)

            ' Pending window messages are processed here so the label update can paint before the
            ' cursor changes back.
            Call DoEvents()

            Me.Cursor = Cursors.Default
        End If

        ' Every path ends here, whether the user declined, the delete finished or an error was
        ' resumed past, so the cursor is restored in each case.
        On Error Resume Next
        Me.Cursor = Cursors.Default

        ' Exit Sub keeps normal flow from falling into ErrHandler.
        Exit Sub

ErrHandler:
        Call ErrorProc("cmdClear_Click")
        Resume Next


    End Sub

    Private Sub cmdPrintSalesTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
          Handles cmdPrintSalesTime.Click

        On Error GoTo ErrHandler

        Dim vRST As FitsRS
        Dim vRST1 As FitsRS
        Dim vDate As String


        Dim vMsg As String = ""
        Dim vTitle As String = ""
        Dim vItemName
        Dim vRemark

        vDate = txtProdDate.Text
        ' An empty date stops the handler before any query, showing a prompt in lblMsg.
        If vDate = "" Then
            vMsg = _T("請輸入本次生產日期")
            Call DisplblMsg(lblMsg, vMsg)
            Exit Sub
        End If

        vSQL = "Select * From ProdRpt "
        vSQL = vSQL & " Where ProdDate = " & goFC.QuotDate(vDate)
        vSQL = vSQL & " Order by RNo "

        vRST = goFC.Execute(vSQL)
        ' EOF straight after the query means the date has no report rows, so nothing is printed.
        If vRST.EOF Then
            vMsg = _T("當日未做生產日報表計算")
            frmMsg.ShowMsg(vMsg, "")
            Exit Sub
        End If

        ' The recordset is passed still positioned on its first row, and PrintSalesTime walks it
        ' to the end, so this handler must not read it first.
        If chkPrintSalesTime.Checked = True Then
            Call PrintSalesTime(vDate, vRST)
            Exit Sub
        End If

        Dim frm As frmVSPBlank
        Dim vCols, vColsTitle, vLine As String
        Dim vPrinter

        frm = New frmVSPBlank
        ' The printer name comes from the registry, defaulting to empty, and is applied only if
        ' IsPrinterInstalled accepts it; otherwise the control keeps its current device.
        vPrinter = GetSetting("AP7", "KP", "CPrinter", "")

        Me.Cursor = Cursors.WaitCursor

        Call frm.ResetPage(FGCOL_SaleQty)

        ' With TableSep "#;", "#" separates cells and ";" ends a row, so this gives a left-aligned
        ' 2500-wide name column and a centred 800-wide time column.
        vCols = "<2500#^800;"
        vColsTitle = _T("產品名稱#售完")
        With frm.vsp
            If frm.IsPrinterInstalled(vPrinter) Then .Device = vPrinter
            .TableSep = "#;"  '表格分隔符號

            .StartDoc()

            .MarginLeft = 200
            .MarginRight = 200

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            .FontSize = 12
            .Paragraph = _T("產品售完時間表")
            Call frm.AddFGLine(_T("產品售完時間表"))

            .Paragraph = _T("庫存日期") & "：" & txtProdDate.Text
            Call frm.AddFGLine(_T("庫存日期") & "：" & txtProdDate.Text)

            .CurrentY = .CurrentY + 100
            ' Pages wider than 5000 are treated as landscape and the table flows into two columns.
            ' Setting MarginTop to the current Y makes the second column start below the headings.
            If .PageWidth > 5000 Then 'Landscape
                .MarginTop = .CurrentY
                .Columns = 2
            Else
                .Columns = 1
            End If

            .FontSize = 10

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            .AddTable(vCols, " ", vColsTitle, " ", Color.Yellow, True)

            Dim vPCQty As Decimal, vSaleTime As String
            Do Until vRST.EOF
                vItemName = vRST("ItemName") & ""
                vRemark = vRST("Remark") & ""

                vPCQty = ValFS(vRST("PCQty") & "")

                ' Items with stock left are skipped. A PCQty of 3 skips the item, while 0 or less
                ' goes on to the sold-out time lookup.
                If vPCQty > 0 Then
                    GoTo NextItem
                End If

                ' The latest filedate among that day's orders with positive Qty for the item is
                ' taken as its sold-out time.
                vSQL = "select max(filedate) as SaleTime from orderi "
                vSQL = vSQL & " Where ItemName = " & QuotStr(vItemName)
                vSQL = vSQL & "   And OrderDate = " & goFC.QuotDate(vDate)
                vSQL = vSQL & "   And  Qty > 0 "
                vRST1 = goFC.Execute(vSQL)
                If vRST1.EOF Then GoTo NextItem

                vSaleTime = vRST1("SaleTime") & ""
                ' If the aggregate gives no value, the concatenated text is empty and the item is
                ' left out.
                If vSaleTime = "" Then GoTo NextItem

                vSaleTime = FormatFS(vSaleTime, "HH:mm")

                ' An item "A" that sold out at 14:05 becomes the row "A#14:05;".
                vLine = vItemName & "#"
                vLine = vLine & vSaleTime & ";"
                .AddTable(vCols, vColsTitle, vLine, Color.Yellow, " ", True)
                Call frm.AddFGLine(vLine)


NextItem:
                ' Every skip jumps to this single advance point, so the recordset always moves on
                ' and the loop ends.
                vRST.MoveNext()
            Loop

            .EndDoc()
        End With


        frm.Show()

        Me.Cursor = Cursors.Default

        On Error Resume Next

        Exit Sub

ErrHandler:
        Call ErrorProc("cmdPrintSalesTime_Click")
        Resume Next
    End Sub


    Private Sub PrintSalesTime(ByVal pvProdDate As String, ByRef pRST As FitsRS)

        Dim i

        On Error GoTo ErrHandler

        Dim vItemName
        Dim vRemark

        Dim vRST1 As FitsRS


        ' Resetting to two columns and zero rows discards rows left from an earlier print; each
        ' AddItem below appends a tab-separated name and time.
        fgTemp.Cols = 2
        fgTemp.Rows = 0


        Dim vSaleTime, vPCQty

        Do Until pRST.EOF
            vItemName = pRST("ItemName") & ""
            vRemark = pRST("Remark") & ""

            vPCQty = ValFS(pRST("PCQty") & "")

            If vPCQty > 0 Then
                GoTo NextItem
            End If

            vSQL = "select max(filedate) as SaleTime from orderi "
            vSQL = vSQL & " Where ItemName = " & QuotStr(vItemName)
            vSQL = vSQL & "   And OrderDate = " & goFC.QuotDate(pvProdDate)
            vSQL = vSQL & "   And  Qty > 0 "
            vRST1 = goFC.Execute(vSQL)
            If vRST1.EOF Then GoTo NextItem

            vSaleTime = vRST1("SaleTime") & ""
            If vSaleTime = "" Then GoTo NextItem

            vSaleTime = FormatFS(vSaleTime, "HH:mm")
            fgTemp.AddItem(vItemName & vbTab & vSaleTime)


NextItem:
            pRST.MoveNext()
        Loop

        ' Sorting the time column as strings gives time order because "HH:mm" is zero-padded, so
        ' "09:30" sorts before "14:05".
        If fgTemp.Rows > 1 Then
            fgTemp.Select(0, 1, fgTemp.Rows - 1, 1)
            fgTemp.Sort = C1.Win.C1FlexGrid.Classic.SortSettings.flexSortStringAscending
        End If


        Dim frm As frmVSPBlank
        Dim vCols, vColsTitle, vLine As String
        Dim vPrinter

        frm = New frmVSPBlank
        vPrinter = GetSetting("AP7", "KP", "CPrinter", "")
        Me.Cursor = Cursors.WaitCursor

        Call frm.ResetPage(5)

        vCols = "<2500#^800;"
        vColsTitle = _T("產品名稱#售完")
        With frm.vsp
            If frm.IsPrinterInstalled(vPrinter) Then .Device = vPrinter
            .TableSep = "#;"  '表格分隔符號

            .StartDoc()

            .MarginLeft = 200
            .MarginRight = 200

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            .FontSize = 12
            .Paragraph = _T("產品售完時間表")
            Call frm.AddFGLine(_T("產品售完時間表"))

            .Paragraph = _T("庫存日期") & "：" & txtProdDate.Text
            Call frm.AddFGLine(_T("庫存日期") & "：" & txtProdDate.Text)

            .CurrentY = .CurrentY + 100
            If .PageWidth > 5000 Then 'Landscape
                .MarginTop = .CurrentY
                .Columns = 2
            Else
                .Columns = 1
            End If

            .FontSize = 10

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            .AddTable(vCols, " ", vColsTitle, " ", Color.Yellow, True)
            Call frm.AddFGLine(vColsTitle)

            ' Rows are read from 0 in grid order, so the printout follows the sorted times rather
            ' than RNo.
            For i = 0 To fgTemp.Rows - 1  'For GridLine
                vItemName = fgTemp.Item(i, 0)
                vSaleTime = fgTemp.Item(i, 1)

                vLine = vItemName & "#"
                vLine = vLine & vSaleTime & ";"
                .AddTable(vCols, vColsTitle, vLine, Color.Yellow, " ", True)
                Call frm.AddFGLine(vLine)
            Next

            .EndDoc()
        End With

        frm.Show()

        Me.Cursor = Cursors.Default

        On Error Resume Next

        Exit Sub

ErrHandler:
        Call ErrorProc("fmBK0401_PrintSalesTime")
        Resume Next
    End Sub

End Class
