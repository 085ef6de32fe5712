Option Strict Off
Option Explicit On

Partial Public Class fmAP401
  Inherits System.Windows.Forms.Form

  Dim msVER_ID As String = "U.220929"

  ''' <summary>
  ''' End terminates the whole application at once rather than closing just this form, so form
  ''' closing events do not run.
  ''' </summary>
  Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
    End
  End Sub

  Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
    ' 24-hour format, so at 2:05:09 PM the label reads 14:05:09.
    Dim s As String = Format(Now, "HH:mm:ss")
    lblMode.Text = s
  End Sub

#Region " 子函式 - 初始 "
  ''' <summary>
  ''' InitializeComponent builds the designer controls, and initForm is called only after it, so the
  ''' controls already exist when initForm runs.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
    initForm()
  End Sub

#End Region

#Region " 產生報表日期 "

  Private Sub txtProdDate_DoubleClick(sender As Object, ByVal eventArgs As System.EventArgs) Handles txtProdDate.DoubleClick
    On Error GoTo errHND
    Dim s1 As String = ""
    Dim s As String = ""
    ' PickDate returns False when the picker is dismissed, and the date box then keeps its old
    ' text.
    If frmDate.PickDate("", "") = False Then Exit Sub
    txtProdDate.Text = frmDate.DatePicked

PROC_EXIT:
    On Error Resume Next
    Exit Sub
errHND:
    ErrorProc("txtProdDate_DoubleClick")
    GoTo PROC_EXIT
  End Sub

  Private Sub txtProdDate_TextChanged(sender As Object, ByVal eventArgs As System.EventArgs) Handles txtProdDate.TextChanged
  End Sub


  ''' <summary>
  ''' Checks the chosen date, runs CalcProdRPTdata for it, and on success opens the third tab with
  ''' the grid editable; the ElseIf chain reaches the SELVELOR check only for a non-empty date not
  ''' later than gOPDate.
  ''' </summary>
  Private Sub cmdEXEC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEXEC.Click
    On Error GoTo errHND
    Dim s1 As String = ""
    Dim s As String = ""
    '產生庫存資料
    Dim sProdDate As String = txtProdDate.Text
    ' The chosen date goes into header row 0 of the item-name column before validation, so the
    ' header shows it even when the date is then rejected.
    fgEdit.Item(0, FGCOL_ItemName) = sProdDate
    If sProdDate = "" Then
      s = _T("請指定生產庫存檢查日期", "")
      frmMsg.ShowMsg(s, "", False)
      GoTo PROC_EXIT
    ElseIf sProdDate > gOPDate Then
      s = _T("指定檢查日期大於系統營業日", "")
      frmMsg.ShowMsg(s, "", False)
      GoTo PROC_EXIT

    ElseIf gvCustApp = "SELVELOR" Then
      ' For SELVELOR, any date before the business date has already been closed and cannot be
      ' recalculated. Only this customer gets the adjustment column shown.
      If CVDate(sProdDate) < CVDate(gOPDate) Then
        s = _T("指定日期已作過日結, 無法重新計算!", "")
        frmMsg.ShowMsg(s, "", False)
        GoTo PROC_EXIT
      End If
      ' The adjustment column is unhidden only after the closed-date check passes.
      fgEdit.ColHidden(FGCOL_AdjustQty) = False
    End If

    s = _T("進銷存數量計算中, 請稍候...", "")
    DisplblMsg(lblMsg, s, 0)

    ' The wait cursor and hidden button stop a second click while DoEvents lets the label repaint;
    ' PROC_EXIT restores both on every exit, including validation failures and errors.
    Me.Cursor = Cursors.WaitCursor
    cmdEXEC.Visible = False
    DoEvents()
    '計算庫存日報表
    If CalcProdRPTdata(sProdDate) = True Then
      DoEvents()

      TabPage.TabPages(2).TabVisible = True
      TabPage.SelectedIndex = 2
      fgEdit.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
      fgEdit.BackColor = Color.White
      ' Rows 1 to Rows-1 of the PCQty column turn yellow; with 10 rows that is rows 1 through 9,
      ' the header row excluded.
      fgEdit.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, 1, FGCOL_PCQty, _
                  fgEdit.Rows - 1, FGCOL_PCQty) = Color.Yellow
      fgEdit.TopRow = 1
      cmdAddNew.Enabled = True
      cmdPrint.Visible = False
      ' mvUpdateFlag is raised only on this success path, never when the calculation fails.
      mvUpdateFlag = True

    Else

      ' On failure the grid is locked and cut back to its header row, so no stale figures from an
      ' earlier run stay visible.
      fgEdit.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
      fgEdit.Rows = 1

    End If

PROC_EXIT:
    On Error Resume Next
    cmdEXEC.Visible = True
    Me.Cursor = Cursors.Default

    Exit Sub
errHND:
    ErrorProc("cmdEXEC_Click")
    GoTo PROC_EXIT

  End Sub


#End Region

  Private Sub cmdQryItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQryItem.Click
    On Error GoTo errHND
    Dim s As String = ""
    Dim sSQL As String
    Dim s2 As String = ""

    Dim oRow, oCol As Object
    oRow = fgEdit.Row
    oCol = fgEdit.Col
    ' Row 0 and column 0 are headings, so a click there has no item or quantity to trace.
    If oRow < 1 Or oCol < 1 Then Exit Sub

    Dim sProdDate, sItemName As Object
    Dim sHeader As Object

    sProdDate = txtProdDate.Text
    sItemName = fgEdit.Item(CInt(oRow), FGCOL_ItemName)
    ' Each quantity column maps to its own detail query for the same date and item. Qty, InQty and
    ' OutQty read PRODI with PriceType 1, 2 and 3, and ODQty reads PriceType 4 or 5.
    Select Case oCol

      Case FGCOL_Qty
        '數量
        sHeader = _T("序號|批號|時間|項目名稱|數量|價別||備註|類別|POSID|建檔日期|修改日期", "")
        sSQL = "SELECT RNo, ProdID, ProdTime,  "
        sSQL = sSQL & "   ItemName, Qty, PriceType, PriceCap, "
        sSQL = sSQL & "    Remark, TypeNo, POSID, FileDate, UpdDate "
        sSQL = sSQL & " From PRODI "
        sSQL = sSQL & " WHERE OPDate = " & goFC.QuotDate(sProdDate)
        sSQL = sSQL & "   AND ItemName = " & QuotStr(sItemName, False)
        sSQL = sSQL & "  And PriceType = '1' "
        sSQL = sSQL & " Order BY ProdID, ProdTime, FileDate "

      Case FGCOL_InQty
        '數量
        sHeader = _T("序號|批號|時間|項目名稱|數量|價別||備註|類別|POSID|建檔日期|修改日期", "")
        sSQL = "SELECT RNo, ProdID, ProdTime,  "
        sSQL = sSQL & "   ItemName, Qty, PriceType, PriceCap, "
        sSQL = sSQL & "    Remark, TypeNo, POSID, FileDate, UpdDate "
        sSQL = sSQL & " From PRODI "
        sSQL = sSQL & " WHERE OPDate = " & goFC.QuotDate(sProdDate)
        sSQL = sSQL & "   AND ItemName = " & QuotStr(sItemName, False)
        sSQL = sSQL & "   And PriceType = '2' "
        sSQL = sSQL & " Order BY ProdID, ProdTime, FileDate "

      Case FGCOL_OutQty
        '數量
        sHeader = _T("序號|批號|時間|項目名稱|數量|價別||備註|類別|POSID|建檔日期|修改日期", "")
        sSQL = "SELECT RNo, ProdID, ProdTime,  "
        sSQL = sSQL & "   ItemName, Qty, PriceType, PriceCap, "
        sSQL = sSQL & "    Remark, TypeNo, POSID, FileDate, UpdDate "
        sSQL = sSQL & " From PRODI "
        sSQL = sSQL & " WHERE OPDate = " & goFC.QuotDate(sProdDate)
        sSQL = sSQL & "   AND ItemName = " & QuotStr(sItemName, False)
        sSQL = sSQL & "   And PriceType = '3' "
        ' OutQty leaves out PriceType 3 rows whose Remark is s or t in either case.
        sSQL = sSQL & "   And Remark <> 's' "
        sSQL = sSQL & "   And Remark <> 'S' "
        sSQL = sSQL & "   And Remark <> 't' "
        sSQL = sSQL & "   And Remark <> 'T' "
        sSQL = sSQL & " Order BY ProdID, ProdTime, FileDate "


      Case FGCOL_GQty
        '數量
        sHeader = "序號|單號|時間|項目名稱|數量|價別||備註|類別|POSID|建檔日期|修改日期"
        sSQL = "SELECT RNo, RefCheckNo, OrderTime,  "
        sSQL = sSQL & "   ItemName, Qty, PriceType, PriceCap, "
        sSQL = sSQL & "    Remark, TypeNo, POSID, FileDate, UpdDate "
        sSQL = sSQL & " From ORDERI "
        sSQL = sSQL & " WHERE OrderDate = " & goFC.QuotDate(sProdDate)
        sSQL = sSQL & "   AND ItemName = " & QuotStr(sItemName, False)
        ' GQty and TQty both take ORDERI rows with a nonzero Price but zero Amt, and they split
        ' them only by DelMark f or t.
        sSQL = sSQL & "  And ( Price <> 0 And Amt = 0 ) "
        sSQL = sSQL & "  And DelMark in ('f', 'F')"
        sSQL = sSQL & " Order BY OrderPID, OrderTime, FileDate "


      Case FGCOL_TQty
        '數量
        sHeader = _T("序號|單號|時間|項目名稱|數量|價別||備註|類別|POSID|建檔日期|修改日期", "")
        sSQL = "SELECT RNo, RefCheckNo, OrderTime,  "
        sSQL = sSQL & "   ItemName, Qty, PriceType, PriceCap, "
        sSQL = sSQL & "    Remark, TypeNo, POSID, FileDate, UpdDate "
        sSQL = sSQL & " From ORDERI "
        sSQL = sSQL & " WHERE OrderDate = " & goFC.QuotDate(sProdDate)
        sSQL = sSQL & "   AND ItemName = " & QuotStr(sItemName, False)
        sSQL = sSQL & "  And ( Price <> 0 And Amt = 0 ) "
        sSQL = sSQL & "  And DelMark in ('t', 'T')"
        sSQL = sSQL & " Order BY OrderPID, OrderTime, FileDate "


      Case FGCOL_ODQty
        '數量
        sHeader = _T("序號|批號|時間|項目名稱|數量|價別||備註|類別|POSID|建檔日期|修改日期", "")
        sSQL = "SELECT RNo, ProdID, ProdTime,  "
        sSQL = sSQL & "   ItemName, Qty, PriceType, PriceCap, "
        sSQL = sSQL & "    Remark, TypeNo, POSID, FileDate, UpdDate "
        sSQL = sSQL & " From PRODI "
        sSQL = sSQL & " WHERE OPDate = " & goFC.QuotDate(sProdDate)
        sSQL = sSQL & "   AND ItemName = " & QuotStr(sItemName, False)
        sSQL = sSQL & "  And PriceType in ('4', '5') "
        sSQL = sSQL & " Order BY ProdID, ProdTime, FileDate "

      Case FGCOL_SaleQty
        '數量
        sHeader = _T("序號|單號|時間|項目名稱|數量|價別||備註|類別|POSID|建檔日期|修改日期", "")
        sSQL = "SELECT RNo, RefCheckNo, OrderTime,  "
        sSQL = sSQL & "   ItemName, Qty, PriceType, PriceCap, "
        sSQL = sSQL & "    Remark, TypeNo, POSID, FileDate, UpdDate "
        sSQL = sSQL & " From ORDERI "
        sSQL = sSQL & " WHERE OrderDate = " & goFC.QuotDate(sProdDate)
        sSQL = sSQL & "   AND ItemName = " & QuotStr(sItemName, False)
        ' SaleQty takes the complement of that Price/Amt condition, so every other ORDERI row for
        ' the item counts here whatever its DelMark.
        sSQL = sSQL & "  And not ( Price <> 0 And Amt = 0 ) "
        sSQL = sSQL & " Order BY OrderPID, OrderTime, FileDate "

      Case Else
        ' Any other column closes quietly, without a dialog.
        GoTo PROC_EXIT

    End Select

    Call frmSelect.PickList(sSQL, sHeader, _T("明細查詢", ""), True)

PROC_EXIT:
    On Error Resume Next
    Exit Sub
errHND:
    ErrorProc("cmdQryItem_Click")
    GoTo PROC_EXIT

  End Sub

#Region " 輸入產品代碼 "

  Private Sub FindItemByCode(pvItemCode)
    On Error GoTo errHND
    Dim myRS As FitsRS
    Dim s As String = ""
    Dim DebugStr As String = ""

    ' The code is matched exactly against MenuItem.ItemCode, and the grid is then searched by the
    ' item name found, not by the code.
    Dim sSQL As String = "Select * from MenuItem Where ItemCode = " & QuotStr(pvItemCode, False)
    myRS = goFC.Execute(sSQL, 0)

    If myRS.EOF = True Then
      s = _T("找不到產品資料. 代碼:", "")
      s = s & pvItemCode
      frmMsg.ShowMsg(s, "", False)
      GoTo PROC_EXIT
    End If

    Dim sItemName As String = ""
    Dim iFindRow As Integer
    ' Appending an empty string forces a String value, even when the field comes back null.
    sItemName = myRS.Item("ItemName") & ""
    ' The search starts at row 1 so the header row is never matched, and it returns -1 when no row
    ' holds that name.
    iFindRow = fgEdit.FindRow(sItemName, 1, FGCOL_ItemName)
    If iFindRow < 0 Then
      s = _T("找不到產品資料. ", "")
      s = s & vbCrLf & _T("  代碼:", "")
      s = s & pvItemCode
      s = s & vbCrLf & _T("  品名:", "")
      s = s & sItemName
      frmMsg.ShowMsg(s, "", False)
      GoTo PROC_EXIT
    End If

    ' The found row scrolls to the top, and the cursor lands on its PCQty cell, ready for entry.
    fgEdit.TopRow = iFindRow
    fgEdit.Col = FGCOL_PCQty
    fgEdit.Row = iFindRow

PROC_EXIT:
    On Error Resume Next

    Exit Sub
errHND:
    ErrorProc("FindItemByCode")
    GoTo PROC_EXIT

  End Sub


  Private Sub cmdItemCode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdItemCode.Click
    On Error GoTo errHND
    Dim s As String = ""
    Dim s2 As String = ""
    Dim oKey As String = ""

    ' ShowInput2 fills oKey through its argument; a False return means the entry was cancelled and
    ' no search runs.
    If frmANumKey.ShowInput2(oKey, _T("請輸入產品代碼", ""), "") = False Then Exit Sub

    Call FindItemByCode(oKey)

PROC_EXIT:
    On Error Resume Next

    Exit Sub

errHND:
    ErrorProc("cmdItemCode_Click")
    GoTo PROC_EXIT
  End Sub
#End Region


  ''' <summary>
  ''' Replaces every PRODRPT row for pvDate with the grid's rows inside one transaction, and returns
  ''' True only after every row is inserted and committed.
  ''' </summary>
  Private Function SavePRODRPT(pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, pvDate As String) As Boolean
    On Error GoTo errHND
    SavePRODRPT = False
    Dim s As String = ""

    ' A value that is not a date returns False before the database is touched.
    If IsDate(pvDate) = False Then Exit Function

    Dim rPR As PRODRPT
    Dim inTrans As Boolean
    Dim sSQL As String

    ' One record object serves every row, and each field is reassigned on each pass, so no value
    ' carries over from the row before.
    rPR = New PRODRPT

    inTrans = False

    goFC.BeginTrans()
    ' inTrans stays True until the commit, so PROC_EXIT rolls back whenever the function leaves
    ' early, whether from an insert failure or a runtime error.
    inTrans = True

    ' Deleting the day's rows first means saving the same date twice leaves one set, not
    ' duplicates.
    sSQL = "DELETE FROM PRODRPT"
    sSQL = sSQL & " WHERE PRODDate = " & goFC.QuotDate(pvDate)
    goFC.Execute(sSQL, 0)
    Dim i As Object
    For i = 1 To pFG.Rows - 1
      pFG.Row = i
      ' Rows whose RowData is TYPE are grouping rows and are skipped; with Rows = 5 and row 3
      ' marked TYPE, only rows 1, 2 and 4 are inserted.
      If pFG.RowData(i) & "" = "TYPE" Then GoTo NEXT_I

      rPR.ProdDate = pvDate
      rPR.ItemName = pFG.Item(i, FGCOL_ItemName)
      rPR.Price = ValFS(pFG.Item(i, FGCOL_Price))
      rPR.BBQty = ValFS(pFG.Item(i, FGCOL_BBQty))
      rPR.Qty = ValFS(pFG.Item(i, FGCOL_Qty))
      rPR.InQty = ValFS(pFG.Item(i, FGCOL_InQty))
      rPR.OutQty = ValFS(pFG.Item(i, FGCOL_OutQty))
      rPR.GQty = ValFS(pFG.Item(i, FGCOL_GQty))
      rPR.TQty = ValFS(pFG.Item(i, FGCOL_TQty))
      rPR.ODQty = ValFS(pFG.Item(i, FGCOL_ODQty))
      rPR.SaleQty = ValFS(pFG.Item(i, FGCOL_SaleQty))
      rPR.PCQty = ValFS(pFG.Item(i, FGCOL_PCQty))
      rPR.SaleAmt = ValFS(pFG.Item(i, FGCOL_SaleAmt))
      rPR.PCAmt = ValFS(pFG.Item(i, FGCOL_PCAmt))
      rPR.AdjustQty = ValFS(pFG.Item(i, FGCOL_AdjustQty))
      rPR.Remark = pFG.Item(i, FGCOL_Remark)

      ' A failed insert leaves inTrans True, so the rollback also undoes the earlier delete and
      ' inserts, and the function returns False.
      If rPR.AddNew(goFC) = False Then
        s = _T("無法存檔", "")
        frmMsg.ShowMsg(s, "", False)
        GoTo PROC_EXIT
      End If

      DoEvents()
NEXT_I:
    Next

    ' inTrans is cleared right after the commit, so PROC_EXIT does not try to roll back a finished
    ' transaction.
    goFC.CommitTrans()
    inTrans = False
    SavePRODRPT = True
PROC_EXIT:
    On Error Resume Next
    If inTrans = True Then goFC.RollbackTrans()

    Exit Function

errHND:
    ErrorProc("SavePRODRPT")
    GoTo PROC_EXIT

  End Function

End Class
