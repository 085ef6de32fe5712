' Prepares the daily production and stock form and gives two status labels shortcuts to log files.
' initForm runs with the layout sizer off and a wait cursor showing. It fills the header labels
' and restores checkbox choices saved under the AP7/AP401 settings key. It also looks up the
' KPTYPE code used for cakes and sets up the fgEdit columns. Double-clicking the date or mode
' label opens the log or error file, and CalcPCAmtTotal writes the sum of one grid column into
' txtPCAmtTotal.
Option Explicit On

Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------
    Private Sub initForm()
        '-----------------------------------------------
        On Error GoTo L1
        Dim rs As FitsRS
        Dim i As Integer, s As String, s2 As String, sTitle As String

        s = ""
        ' The sizer is switched off during setup and switched back on at the end. Because errors
        ' resume at the next statement, the closing steps still run after a failure.
        C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the slow setup begins.
        DoEvents()
        With New ToolTip
          ' Hovering over the program id shows App.UpdateDate.
          .SetToolTip(lblProgID, App.UpdateDate)
        End With

        Me.Text = ""
        Call initCaption(Me)       '自動轉換語系
        lblDate.Text = Format(System.DateTime.Now, gCalendar)
        lblMode.Text = gUserID
        lblMsg.Text = msVER_ID
        WriteLog(lblProgID.Text & ": " & msVER_ID)
        Timer1.Interval = 1000
        ' The one-second interval is set here, but the timer stays off, so it does not tick yet.
        Timer1.Enabled = False
        s2 = _T("注意!在日結作業前, 一定要再作[確認寫入]!") ''#198
        s2 = s2 & vbCrLf & vbCrLf & _T("(執行本作業時, 不要同時作生產資料輸入)")
        lblNote.Text = s2
        ' The saved folder comes back as empty text when nothing has been stored.
        txtBHTDir.Text = GetSetting("AP7", "AP401", "BHTDir", "")

        txtProdDate.Text = gOPDate

        s = "Select * "
        s &= " from xxCODE "
        s &= " WHERE CodeType = 'KPTYPE' "
        ' The description is passed through _T, so the lookup matches whatever text _T returns.
        s &= "   AND Dscp = '" & _T("蛋糕") & "' "
        rs = goFC.Execute(s, i)
        ' With no matching row the code falls back to "C". With several rows the first row's Code
        ' wins, and appending "" gives a string result.
        If Not rs.EOF Then
            mvCakeKPTYPE = rs!Code & ""
        Else
            mvCakeKPTYPE = "C"
        End If

        ' Each setting is checked only when the stored value is exactly "Y". A missing key
        ' defaults to "", so a box with no saved value starts unchecked.
        If GetSetting("AP7", "AP401", "chkWithMatList", "") = "Y" Then chkWithMatList.Checked = True Else chkWithMatList.Checked = False
        If GetSetting("AP7", "AP401", "chkPrintSalesTime", "") = "Y" Then chkPrintSalesTime.Checked = True Else chkPrintSalesTime.Checked = False
        If GetSetting("AP7", "AP401", "chkNoUpdate", "") = "Y" Then chkNoUpdate.Checked = True Else chkNoUpdate.Checked = False
        If GetSetting("AP7", "AP401", "chkA4TOreport", "") = "Y" Then chkA4TOreport.Checked = True Else chkA4TOreport.Checked = False
        If GetSetting("AP7", "AP401", "chkPrintStockAll", "") = "Y" Then chkPrintStockAll.Checked = True Else chkPrintStockAll.Checked = False
        If GetSetting("AP7", "AP401", "chkImportOrderInQty", "") = "Y" Then chkImportOrderInQty.Checked = True Else chkImportOrderInQty.Checked = False
        If GetSetting("AP7", "AP401", "chkWithKPTypeK", "") = "Y" Then chkWithKPTypeK.Checked = True Else chkWithKPTypeK.Checked = False
        Select Case GetSetting("AP7", "AP401", "chkNoKPTypeB", "")
            Case "Y"
                chkNoKPTypeB.Checked = True
            Case Else
                chkNoKPTypeB.Checked = False
        End Select
        Select Case GetSetting("AP7", "AP401", "chkPrintSkip", "")
            Case "Y"
                chkPrintSkip.Checked = True
            Case Else
                chkPrintSkip.Checked = False
        End Select
        Select Case GetSetting("AP7", "AP401", "chkPrintSaleAmt", "")
            Case "Y"
                chkPrintSaleAmt.Checked = True
            Case Else
                chkPrintSaleAmt.Checked = False
        End Select
        Select Case GetSetting("AP7", "AP401", "AdjustSales", "")
            Case "Y"
                chkAdjustSales.Checked = True
                ' The reset button is shown only when adjust-sales is saved as on.
                cmdResetBBQty.Visible = True
            Case Else
                chkAdjustSales.Checked = False
                cmdResetBBQty.Visible = False
        End Select

        sTitle = _T("生產日期|項目名稱|>單價|>上期|>生 產|>轉入|>轉出|>贈送|>試吃|>報廢|>銷售|>金額|>庫 存|>金額|>盤差|<備註說明")
        FGSetHeader(fgEdit, sTitle)
        ' Both hidden columns stay in the grid, so code can still read and write their cells.
        fgEdit.ColWidth(FGCOL_ItemName) = 300
        fgEdit.ColHidden(FGCOL_PRODDate) = True
        fgEdit.ColHidden(FGCOL_SaleAmt) = True
        fgEdit.ExtendLastCol = True
        fgEdit.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        fgEdit.SelectionMode = 0
        fgEdit.TabBehavior = 1
        ' This centres row 0, the header row, across every column from 0 to Cols-1.
        fgEdit.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 0, 0, 0, fgEdit.Cols - 1) = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        fgEdit.ColFormat(FGCOL_PCAmt) = gAmtFmt
        ' The first two columns stay fixed while the rest scroll.
        fgEdit.FixedCols = 2
        ' The quantity and amount columns are typed as Decimal, so their cells hold numbers rather
        ' than text.
        fgEdit.ColDataType(FGCOL_AdjustQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_BBQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_GQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_InQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_ODQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_OutQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_PCAmt) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_PCQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_Price) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_Qty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_SaleAmt) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_SaleQty) = GetType(Decimal)
        fgEdit.ColDataType(FGCOL_TQty) = GetType(Decimal)
        If gvCustApp = "SELVELOR" Then cmdPrintAdjust.Visible = False
        ' These indexes are zero-based, so the second, third and fifth tab pages are hidden.
        TabPage.TabPages(1).TabVisible = False
        TabPage.TabPages(2).TabVisible = False
        TabPage.TabPages(4).TabVisible = False
        Me.Cursor = Cursors.Default
        DoEvents()
        C1SizerLight1.Enabled = True
        Exit Sub
L1:
        ' Resume Next continues at the statement after the one that failed, so one bad step does
        ' not stop the rest of the setup.
        ErrorProc("initForm")
        Resume Next
    End Sub
    Private Sub lblDate_DoubleClick(sender As Object, e As System.EventArgs) Handles lblDate.DoubleClick
        '-----------------------------------------------
        On Error GoTo L1
        Dim s As String = "", s2 As String = ""
        ' Opens the log file if it exists, and otherwise shows the missing path in lblMsg.
        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            s = _T("沒找到檔案:") & gLOGFile
            DisplblMsg(lblMsg, s)
        End If
        Exit Sub
L1:
        ErrorProc("lblDate_DoubleClick")
        Resume Next
    End Sub
    Private Sub lblMode_DoubleClick(sender As Object, e As System.EventArgs) Handles lblMode.DoubleClick
        '-----------------------------------------------
        On Error GoTo L1
        Dim s As String = "", s2 As String = ""
        ' Does the same for the error file.
        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            s = _T("沒找到檔案:") & gERRFile
            DisplblMsg(lblMsg, s)
        End If
        Exit Sub
L1:
        ErrorProc("lblMode_DoubleClick")
        Resume Next
    End Sub


    Private Sub CalcPCAmtTotal(ByRef pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        '-----------------------------------------------
        On Error GoTo L1
        Dim vPCAmtTotal As Decimal
        ' The sum runs from row 1 to the last row, skipping header row 0. For example, rows
        ' holding 120, 80.5 and 0 give 200.5.
        vPCAmtTotal = pFG.Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, FGCOL_PCAmt, pFG.Rows - 1, FGCOL_PCAmt)
        ' The total is formatted with the same gAmtFmt used for the column itself.
        txtPCAmtTotal.Text = FormatFS(vPCAmtTotal, gAmtFmt)
        Exit Sub
L1:
        ErrorProc("fmBK0401_CalcPCAmtTotal")
        Resume Next
    End Sub

End Class
