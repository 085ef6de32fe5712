' Saves the production daily report from the edit grid, records the production date and, for a
' back-dated day, rebuilds a daily transaction (DD) text file and copies it to a backup folder. It
' also prints the saved PRODRPT rows for a date. cmdAddNew_Click calls SavePRODRPT and reveals
' cmdPrint only when that call succeeds. cmdPrint_Click chooses PrintPRODRPT or PrintPRODRPT2 from
' a checkbox. PrintPRODRPT reads the rows back from the database, prints them and adds
' price-weighted totals. The handlers share txtProdDate, fgEdit and lblMsg, and cmdAddNew_Click
' clears mvUpdateFlag after a good save.
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic

Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    '*=====================================================================================

    Private Sub cmdAddNew_Click(sender As Object, e As EventArgs) Handles cmdAddNew.Click
        ' Any runtime error runs ErrorProc and then resumes at ExitHandler, so the button hidden
        ' below is shown again even after a failure.
        On Error GoTo ErrHandler
        Dim vMsg As String = ""
        Dim vLastINDate As String = ""
        Dim vProdDate As String = txtProdDate.Text
        Dim vBakPath, vDDFile, vBkFileName As Object

        ' Hiding the button while the save runs stops a second click from starting another save on
        ' the same data.
        cmdAddNew.Visible = False
        If vProdDate = "" Then
            vMsg = _T("請輸入本次生產日期")
            DisplblMsg(lblMsg, vMsg)
        Else
            ' Rows includes the header row, so a value of 1 or less means there are no data rows
            ' to save.
            If fgEdit.Rows <= 1 Then
                vMsg = _T("沒有資料..")
                DisplblMsg(lblMsg, vMsg)
            Else
                ' If the save fails, the handler stops here: it does not store the date, log it or
                ' rebuild the DD file.
                If Not SavePRODRPT(fgEdit, vProdDate) Then
                    vMsg = _T("存檔失敗ProdRPT")
                    DisplblMsg(lblMsg, vMsg)
                    GoTo ExitHandler
                End If
                ' Storing the date and clearing mvUpdateFlag only after a good save keeps them
                ' from marking data that never reached the database.
                SetParamValue("ProdDate", vProdDate)
                mvUpdateFlag = False
                vMsg = _T("生產日期") & vProdDate
                WriteAPLog(App.EXEName, _T("生產日報表"), vMsg)
                ' Only a production date earlier than gOPDate rebuilds the DD file; a save for the
                ' current day ends after logging.
                If vProdDate < gOPDate Then
                    Dim vDDDate As Date = CVDate(vProdDate)
                    ' The name is "DD", the date as eight digits, "_", the store ID and ".TXT";
                    ' for store ID S01 it ends in "_S01.TXT".
                    vBkFileName = "DD" & FormatFS(vDDDate, "YYYYMMDD") & "_" & gStoreID & ".TXT"
                    vDDFile = App.Path & "\..\DAT\" & vBkFileName
                    ' The text comparison ignores case. The FTPDir\Log folder two levels up is
                    ' used only when the path contains StoreMenu and that folder exists; otherwise
                    ' the file goes to DAT.
                    If InStr(1, App.Path, "StoreMenu", CompareMethod.Text) > 0 Then
                        If DirExists(App.Path & "\..\..\FTPDir\Log") Then
                            vDDFile = App.Path & "\..\..\FTPDir\Log\" & vBkFileName
                        End If
                    End If
                    ' Any old file is deleted first, so DailyTXNbackup writes a new file rather
                    ' than reusing an old one.
                    If FileExists(vDDFile) Then Kill(vDDFile) : DoEvents()
                    If Not DailyTXNbackup(vProdDate, vDDFile) Then
                        vMsg = _T("產生日交易資料DD檔失敗: ") & vDDFile
                        DisplblMsg(lblMsg, vMsg)
                        WriteAPLog(App.EXEName, _T("重轉DD檔"), vMsg)
                    Else
                        ' The code falls back to the fixed folder when the BakPath parameter
                        ' cannot be read.
                        If Not FitsDB.goFC.GetParamValue("BakPath", vBakPath) Then vBakPath = "C:\BK35_SD"
                        ' If the backup folder is missing, the copy is skipped without a message,
                        ' but completion is still reported below.
                        If DirExists(vBakPath) Then
                            FileCopy(vDDFile, vBakPath & "\DD" & FormatFS(vDDDate, "YYYYMMDD") & "_" & gStoreID & ".TXT")
                            vMsg = _T("產生DD檔") & ": " & vDDFile
                            DisplblMsg(lblMsg, vMsg)
                            WriteAPLog(App.EXEName, _T("重轉DD檔"), vMsg)
                        End If
                        ' This runs only when DailyTXNbackup succeeded.
                        vMsg = _T("重轉DD檔完成") & ": " & vProdDate
                        DisplblMsg(lblMsg, vMsg)
                        WriteAPLog(App.EXEName, _T("重轉DD檔"), vMsg)
                    End If
                End If

                ' This line runs whether or not the DD rebuild worked. Saving is then disabled and
                ' printing becomes available.
                cmdAddNew.Enabled = False
                cmdPrint.Visible = True
            End If
        End If
ExitHandler:
        ' Errors are ignored here, so restoring the button cannot jump back into the error
        ' handler.
        On Error Resume Next
        cmdAddNew.Visible = True
        Exit Sub
ErrHandler:
        ErrorProc("cmdAddNew_Click")
        Resume ExitHandler
    End Sub

    '=====================================================================================
    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        On Error GoTo ErrHandler
        Dim vSQL, vCode, vItemName As String
        ' The click shows a pick list of MenuType rows; if the user cancels, the method exits with
        ' no message.
        vSQL = "Select TypeNo, TypeName, Remark From MenuType Order By TypeNo"
        If Not frmSelect.PickList(vSQL, _T("類別|名稱|remark")) Then
            Exit Sub
        End If
        vCode = frmSelect.PickCode
        vItemName = frmSelect.PickDscp
        MsgBox(vCode & "-" & vItemName)
ExitHandler:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("ProcessName")
        Resume ExitHandler
    End Sub

    '======================================================================================
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        On Error GoTo ErrHandler
        Dim vMsg As String = ""
        Dim vItemList As String = ""
        Dim vSCDate = txtProdDate.Text

        ' The check looks at the edit grid, although the print methods read their rows from the
        ' database.
        If fgEdit.Rows <= 1 Then
            vMsg = _T("沒有資料..")
            DisplblMsg(lblMsg, vMsg)
            GoTo ExitHandler
        End If
        ' Unchecked prints the quantity layout below; checked uses PrintPRODRPT2.
        If chkPrintSaleAmt.Checked = False Then
            PrintPRODRPT(vSCDate)
        Else
            PrintPRODRPT2(vSCDate)
        End If

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrint_Click")
        Resume ExitHandler
    End Sub

    '2009/12/5轉入,轉出.贈送,試吃計入銷售
    Sub PrintPRODRPT(ByVal pvSCDate, Optional ByVal pvItemList = "")
        ' The method queries the PRODRPT rows for pvSCDate, ordered by RNo. Each row goes both to
        ' the print preview and to the preview form's grid through AddFGLine. The report ends with
        ' a totals row and is shown modally.
        On Error GoTo ErrHandler

        Dim frm As frmPrint, rs As FitsRS
        Dim vSQL, vItemList As String, vPrintTitleNo As String = ""
        Dim vBBQty, vQty, vAdjustAmt, vGAmt, vTAmt, vSaleQty, vInQty, vPCQty, vOutQty, vGQty, vODQty, vTQty
        Dim vAdjustQty As Object
        Dim vODAmt, vSaleAmt, vPCAmt, vPrice, vBBAmt, vQtyAmt, vInAmt, vOutAmt
        Dim vTotBBAmt, vTotQtyAmt, vTotInAmt, vTotOutAmt, vTotODAmt, vTotAdjustAmt, vTotGAmt, vTotTAmt, vTotSaleAmt, vTotPCAmt
        Dim vFmt, vPrintTitle1, vStr
        vItemList = pvItemList
        frm = New frmPrint
        frm.fvHeader = _T("生產進銷存日報表_") & FormatFS(pvSCDate, "YYYYMMDD")
        frm.fvProgID = "BK00401"
        vSQL = " SELECT  *  "
        vSQL = vSQL & " FROM PRODRPT "
        vSQL = vSQL & " Where PRODDate = " & FitsDB.goFC.QuotDate(pvSCDate)
        ' pvItemList is placed inside IN (...) exactly as given, so it must already be a SQL list
        ' of quoted names. A blank value prints all items.
        If Trim(vItemList) <> "" Then vSQL = vSQL & " And ItemName in (" & vItemList & ")"
        vSQL = vSQL & "  Order By RNo "
        rs = FitsDB.goFC.Execute(vSQL)
        vTotBBAmt = 0
        vTotQtyAmt = 0
        vTotInAmt = 0
        vTotOutAmt = 0
        vTotGAmt = 0
        vTotTAmt = 0
        vTotODAmt = 0
        vTotSaleAmt = 0
        vTotPCAmt = 0
        vTotAdjustAmt = 0

        With frm.vsp
            frm.ResetPage(FGCOL_Remark)
            .StartDoc()
            .CurrentY = .CurrentY + 200
            ' "#" separates the cells and ";" ends each row. Every row string below follows this
            ' layout.
            .TableSep = "#;"
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .Paragraph = _T("  生產日期: ") & pvSCDate
            frm.AddFGLine(_T("  生產日期: ") & pvSCDate)
            .CurrentY = .CurrentY + 200
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            ' The 13 column formats match the 13 title fields by position. A new column needs a
            ' new format entry, a new title field and a new field in every row string.
            vFmt = "<2100#>800#>800#>650#>650#>650#>650#>650#>800#>700#>800#>700#1;"
            vPrintTitle1 = _T("項目名稱#上期#生產量#轉入#轉出#贈送#試吃#報廢#銷售#庫存#金額#盤差#Remark;")  '2013.06.16
            vStr = vPrintTitle1
            frm.AddFGLine(vStr)
            .AddTable(vFmt, "", vStr, "", Color.Yellow, False)
            Do While Not rs.EOF
                vPrice = ValFS("" & rs("Price"))
                vBBQty = ValFS("" & rs("BBQty"))
                vQty = ValFS("" & rs("Qty"))
                vInQty = ValFS("" & rs("InQty"))
                vOutQty = ValFS("" & rs("OutQty"))
                vGQty = ValFS("" & rs("GQty"))
                vTQty = ValFS("" & rs("TQty"))
                vODQty = ValFS("" & rs("ODQty"))
                vSaleQty = ValFS("" & rs("SaleQty"))
                vPCQty = ValFS("" & rs("PCQty"))
                ' A row is skipped only when all nine quantities are zero. AdjustQty is not
                ' checked, so a row whose only value is a stock difference is also skipped. The
                ' jump still reaches MoveNext, so the loop keeps going.
                If chkPrintSkip.Checked Then
                    If vSaleQty = 0 And vQty = 0 And vPCQty = 0 Then
                        If vBBQty = 0 And vGQty = 0 And vTQty = 0 And vODQty = 0 Then
                            If vInQty = 0 And vOutQty = 0 Then GoTo NextRecordSet
                        End If
                    End If
                End If
                vSaleAmt = ValFS("" & rs("SaleAmt"))  '2010.03.23
                vPCAmt = ValFS("" & rs("PCAmt"))  '2010.03.23
                vAdjustQty = ValFS("" & rs("AdjustQty"))  '2010.04.21

                ' Each amount is quantity times Price; for example, Price 30 and BBQty 4 give 120.
                ' SaleAmt and PCAmt come straight from the row and are not computed.
                vBBAmt = vBBQty * vPrice
                vQtyAmt = vQty * vPrice
                vInAmt = vInQty * vPrice
                vOutAmt = vOutQty * vPrice
                vGAmt = vGQty * vPrice
                vTAmt = vTQty * vPrice
                vODAmt = vODQty * vPrice
                vAdjustAmt = vAdjustQty * vPrice
                vTotBBAmt = vTotBBAmt + vBBAmt
                vTotQtyAmt = vTotQtyAmt + vQtyAmt
                vTotInAmt = vTotInAmt + vInAmt
                vTotOutAmt = vTotOutAmt + vOutAmt
                vTotGAmt = vTotGAmt + vGAmt
                vTotTAmt = vTotTAmt + vTAmt
                vTotODAmt = vTotODAmt + vODAmt
                vTotSaleAmt = vTotSaleAmt + vSaleAmt  '2010.03.23
                vTotPCAmt = vTotPCAmt + vPCAmt  '2010.03.23
                vTotAdjustAmt = vTotAdjustAmt + vAdjustAmt  '2010.04.21

                ' Zeros are blanked only after the totals are added up. The untyped variables can
                ' hold either a number or "".
                If vBBQty = 0 Then vBBQty = ""
                If vQty = 0 Then vQty = ""
                If vInQty = 0 Then vInQty = ""
                If vOutQty = 0 Then vOutQty = ""
                If vTQty = 0 Then vTQty = "" '20111129
                If vODQty = 0 Then vODQty = ""
                If vGQty = 0 Then vGQty = ""
                If vSaleQty = 0 Then vSaleQty = ""
                If vAdjustQty = 0 Then vAdjustQty = ""
                vStr = ""
                vStr = vStr & (rs("ItemName") & "") & "#"
                vStr = vStr & vBBQty & "#"
                vStr = vStr & vQty & "#"
                vStr = vStr & vInQty & "#"
                vStr = vStr & vOutQty & "#"
                vStr = vStr & vGQty & "#"
                vStr = vStr & vTQty & "#" '20111129
                vStr = vStr & vODQty & "#"
                vStr = vStr & vSaleQty & "#"
                ' PCQty and PCAmt are read again from the record, so in these two columns a zero
                ' prints as 0 instead of a blank cell.
                vStr = vStr & ValFS("" & rs("PCQty")) & "#"
                vStr = vStr & ValFS("" & rs("PCAmt")) & "#" '2010.03.23
                ' AdjustQty is read again here, so the blanking above does not affect this cell; a
                ' zero still gives an empty cell.
                If ValFS(rs("AdjustQty")) = 0 Then
                    vStr = vStr & "#"
                Else
                    vStr = vStr & ValFS(rs("AdjustQty")) & "#"
                End If
                vStr = vStr & rs("Remark") & ";"
                .AddTable(vFmt, vPrintTitle1, vStr, Color.Yellow, "", True)
                frm.AddFGLine(vStr)
NextRecordSet:
                rs.MoveNext()
            Loop
            ' The totals row holds amounts rather than quantities. Under the sales column it
            ' prints the summed SaleAmt. The 庫存 cell is left empty, and the PCAmt total goes under
            ' 金額.
            vStr = ""
            vStr = vStr & _T("每日總金額") & "#"
            vStr = vStr & vTotBBAmt & "#"
            vStr = vStr & vTotQtyAmt & "#"
            vStr = vStr & vTotInAmt & "#"
            vStr = vStr & vTotOutAmt & "#"
            vStr = vStr & vTotGAmt & "#"
            vStr = vStr & vTotTAmt & "#"
            vStr = vStr & vTotODAmt & "#"
            vStr = vStr & vTotSaleAmt & "#"
            vStr = vStr & "" & "#"
            vStr = vStr & vTotPCAmt & "#"
            vStr = vStr & vTotAdjustAmt & "#" '2010.04.21
            vStr = vStr & ";"
            .AddTable(vFmt, vPrintTitle1, vStr, Color.Yellow, "", True)
            frm.AddFGLine(vStr)
            .FontSize = 10
            .EndDoc()
        End With
        ' ShowDialog waits until the preview is closed. ExitHandler then disposes the form on both
        ' the normal and the error path.
        frm.ShowDialog()
ExitHandler:
        On Error Resume Next
        frm.Dispose()
        Exit Sub
ErrHandler:
        ErrorProc("PrintPRODRPT")
        Resume ExitHandler
    End Sub


End Class
