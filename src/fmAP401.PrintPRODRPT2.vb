' Two routines of the fmAP401 form. PrintPRODRPT2 reads the PRODRPT rows for one date and prints a
' table through the frmPrint form's vsp printer control. Each row holds per-item quantities,
' amounts derived from the item price, and the stored sales and stock figures. A totals row closes
' the table. Each printed row is also passed to the print form through AddFGLine.
' cmdAdjustAS_Click walks the fgEdit grid and moves each item's remaining stock into off-shelf or
' adjustment, then recalculates totals and sets mvUpdateFlag, which the print routine clears. Both
' routines send errors to ErrorProc and leave through the ExitProc label.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports AxVSPrinter8Lib
Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

	
	''' <summary>
	''' pvSCDate goes through goFC.QuotDate for the query, but is printed unformatted in the heading
	''' line.
	''' </summary>
	Public Sub PrintPRODRPT2(ByVal pvSCDate As Object)
		
		Dim rs As FitsRS
		Dim vItemName As Object
		Dim vPrice As Object
		Dim vBBQty As Object
		Dim vQty As Object
		Dim vInQty As Object
		Dim vOutQty As Object
		Dim vGQty As Object
		Dim vTQty As Object
		Dim vODQty As Object
		Dim vSaleQty As Object
		Dim vPCQty As Object
		Dim vOAmt As Object
		Dim vSaleAmt As Object
		Dim vPCAmt As Object
		Dim vAdjustQty As Object
		Dim vBBAmt As Object
		Dim vQtyAmt As Object
		Dim vInAmt As Object
		Dim vOutAmt As Object
		Dim vGAmt As Object
		Dim vTAmt As Object
		Dim vODAmt As Object
		Dim vAdjustAmt As Object
		Dim vTotBBAmt As Object
		Dim vTotQtyAmt As Object
		Dim vTotInAmt As Object
		Dim vTotOutAmt As Object
		Dim vTotGAmt As Object
		Dim vTotTAmt As Object
		Dim vTotODAmt As Object
		Dim vTotSaleAmt As Object
		Dim vTotPCAmt As Object
		Dim vTotAdjustAmt As Object
		Dim vTotOAmt As Object
		Dim vStr As Object
		Dim vHeader As Object
        Dim GridInfo As Object
		
		
		' Any error jumps to ErrHand, which reports through ErrorProc and resumes at ExitProc, so
		' the print form is still disposed.
		On Error GoTo ErrHand
		
        Dim vPrint As New frmPrint

        mvUpdateFlag = False
        vPrint.fvHeader = _T("生產進銷存日報表", "")
        vPrint.fvProgID = "AP401"
		vSQL = " SELECT  *  "
		vSQL = vSQL & " FROM PRODRPT "
		vSQL = vSQL & " Where PRODDate = " & goFC.QuotDate(pvSCDate)
		vSQL = vSQL & "  Order By RNo "
		' Rows come back ordered by RNo, which sets the printed order.
		rs = goFC.Execute(vSQL, 0)
		'每日總金額-------------------------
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
		With vPrint.vsp
            ' The page is reset before StartDoc so that the heading and table go into a fresh
            ' document.
            vPrint.ResetPage(FGCOL_Remark)
            .StartDoc()
			.CurrentY = .CurrentY + 200
			' With "#" as column separator and ";" as row end, every GridInfo string below must
			' carry exactly 15 "#"-separated cells ending in ";".
			.TableSep = "#;"
			.TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .Paragraph = "  " & _T("生產日期", "") & ": " & pvSCDate
            vPrint.AddFGLine("  " & _T("生產日期", "") & ": " & pvSCDate)
			.CurrentY = .CurrentY + 200
			.TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
			' There are 15 column specs, where "<" is left-aligned and ">" right-aligned, each
			' followed by a width; the last column (Remark) has width 1.
			vStr = "<2100#>600#>650#>550#>550#>550#>550#>550#>650#>800#>800#>650#>800#>550#1;"
            vHeader = _T("項目名稱#上期#生產#轉入#轉出#贈送#試吃#下架#銷售#原價#實售額#庫存#金額#盤差#Remark;", "")

            ' For SELVELOR the stock column (12th), the difference column (14th) and Remark are
            ' shrunk to width 1, which hides them while keeping 15 columns.
            If gvCustApp = "SELVELOR" Then
                vStr = "<2100#>600#>650#>550#>550#>550#>550#>550#>650#>800#>800#1#>800#1#1;"
            End If
			
			GridInfo = vHeader
            vPrint.AddFGLine(GridInfo)

            ' The header row is added once before the data rows.
            .AddTable(vStr, "", GridInfo, "", Color.Yellow, False)
			Do While Not rs.EOF
				
				vItemName = rs("ItemName") & ""
				
				' Appending "" turns a Null field into an empty string before ValFS converts it.
				vPrice = ValFS(rs("Price") & "")
				
				vBBQty = ValFS(rs("BBQty") & "")
				
				vQty = ValFS(rs("Qty") & "")
				
				vInQty = ValFS(rs("InQty") & "")
				
				vOutQty = ValFS(rs("OutQty") & "")
				
				vGQty = ValFS(rs("GQty") & "")
				
				vTQty = ValFS(rs("TQty") & "")
				
				vODQty = ValFS(rs("ODQty") & "")
				
				vSaleQty = ValFS(rs("SaleQty") & "")
				
				vPCQty = ValFS(rs("PCQty") & "")
				
				' This is the list-price value of sales, e.g. SaleQty 5 at Price 30 gives 150,
				' while the actual sales amount is read from SaleAmt below.
				vOAmt = vSaleQty * vPrice
				'如果是整個項目異常人員不想看就設定此總開關跳過明列不看
                If chkPrintSkip.Checked = True Then
                    If vSaleQty = 0 And vQty = 0 And vPCQty = 0 Then
                        If vBBQty = 0 And vGQty = 0 And vTQty = 0 And vODQty = 0 Then
                            If vInQty = 0 And vOutQty = 0 Then
                                GoTo NextRecord
                            End If
                        End If
                    End If
                End If

                vSaleAmt = ValFS(rs("SaleAmt") & "")

                vPCAmt = ValFS(rs("PCAmt") & "")

                vAdjustQty = ValFS(rs("AdjustQty") & "")

                ' Each amount is quantity times unit price, e.g. BBQty 4 at Price 25 adds 100 to
                ' vTotBBAmt.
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
				
				vTotSaleAmt = vTotSaleAmt + vSaleAmt
				
				vTotPCAmt = vTotPCAmt + vPCAmt
				
				vTotAdjustAmt = vTotAdjustAmt + vAdjustAmt

                vTotOAmt = vTotOAmt + vOAmt

                ' Zeros become "" only after the totals are summed, so the cells print blank
                ' without upsetting the arithmetic. PCQty is not blanked.
                If vBBQty = 0 Then
                    vBBQty = ""
                End If

                If vQty = 0 Then
                    vQty = ""
                End If
				
				If vInQty = 0 Then
					vInQty = ""
				End If
				
				If vOutQty = 0 Then
					vOutQty = ""
				End If
				
				If vTQty = 0 Then
					vTQty = ""
				End If
				
				If vODQty = 0 Then
					vODQty = ""
				End If
				
				If vGQty = 0 Then
					vGQty = ""
				End If
				
				If vSaleQty = 0 Then
					vSaleQty = ""
				End If
				
				If vAdjustQty = 0 Then
					vAdjustQty = ""
				End If

                If vOAmt = 0 Then
                    vOAmt = ""
                End If

                If vSaleAmt = 0 Then
                    vSaleAmt = ""
                End If
                GridInfo = ""
                GridInfo = GridInfo & rs("ItemName") & "" & "#"
                GridInfo = GridInfo & vBBQty & "#"
                GridInfo = GridInfo & vQty & "#"
                GridInfo = GridInfo & vInQty & "#"
                GridInfo = GridInfo & vOutQty & "#"
                GridInfo = GridInfo & vGQty & "#"
                GridInfo = GridInfo & vTQty & "#"
                GridInfo = GridInfo & vODQty & "#"
                GridInfo = GridInfo & vSaleQty & "#"
                GridInfo = GridInfo & vOAmt & "#"            '原價
                GridInfo = GridInfo & vSaleAmt & "#"         '實售額
                ' Stock quantity and amount are re-read from the record, so a zero prints as 0
                ' rather than blank.
                GridInfo = GridInfo & ValFS(rs("PCQty") & "") & "#"
                GridInfo = GridInfo & ValFS(rs("PCAmt") & "") & "#"
                ' AdjustQty is shown blank when zero, like the other quantities.
                If ValFS(rs("AdjustQty")) = 0 Then
                    GridInfo = GridInfo & "#"               '盤差數量不顯示
                Else
                    GridInfo = GridInfo & ValFS(rs("AdjustQty")) & "#"         '盤差數量
                End If
                GridInfo = GridInfo & rs("Remark") & ";"                  'remark

                .AddTable(vStr, vHeader, GridInfo, Color.Yellow, "", True)

                ' The same row text goes to the print form's grid lines, matching what the table
                ' shows.
                vPrint.AddFGLine(GridInfo)
NextRecord:
                rs.MoveNext()
Loop
            ' The totals row carries amounts only. The sales-quantity and stock-quantity cells are
            ' left empty, and the difference column holds vTotAdjustAmt rather than a quantity.
            GridInfo = ""
            GridInfo = GridInfo & _T("每日總金額", "") & "#"
            GridInfo = GridInfo & vTotBBAmt & "#"        '上期
            GridInfo = GridInfo & vTotQtyAmt & "#"       '生產
            GridInfo = GridInfo & vTotInAmt & "#"        '轉入
            GridInfo = GridInfo & vTotOutAmt & "#"       '轉出
            GridInfo = GridInfo & vTotGAmt & "#"         '贈送
            GridInfo = GridInfo & vTotTAmt & "#"         '試吃
            GridInfo = GridInfo & vTotODAmt & "#"        '下架
            GridInfo = GridInfo & "#"                    '銷售
            GridInfo = GridInfo & vTotOAmt & "#"         '原價
            GridInfo = GridInfo & vTotSaleAmt & "#"      '實售額
            GridInfo = GridInfo & "#"                    '庫存
            GridInfo = GridInfo & vTotPCAmt & "#"        '庫存金額
            GridInfo = GridInfo & vTotAdjustAmt & "#"    '盤差
            GridInfo = GridInfo & ";"                    'remark
            .AddTable(vStr, vHeader, GridInfo, Color.Yellow, "", True)
            vPrint.AddFGLine(GridInfo)
			'---------------------------------------
			.FontSize = 10
			.EndDoc()
		End With
		' The dialog is modal, so Dispose at ExitProc runs only after the user closes it.
		vPrint.ShowDialog()
		
ExitProc: 
		On Error Resume Next
		vPrint.Dispose()
		Exit Sub
ErrHand: 
		ErrorProc("PrintPRODRPT")
		Resume ExitProc
		Resume Next
	End Sub

	'請公司內部自行下架的
	Private Sub cmdAdjustAS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdjustAS.Click
		
		Dim rs As FitsRS
		Dim vMsg As String = ""
		Dim vCnt As String = ""
		Dim vRow As Object
		Dim vName As Object
		Dim vODQty As Object
		Dim vType As Object
		Dim vRemark As Object
		Dim vPCQty As Object
        Dim vSumPCQty As Object

		
		' Errors are reported through ErrorProc, and any grid changes made before the failure
		' remain.
		On Error GoTo ErrHand
		
        vMsg = _T("不要自動下架的項目請在MENU檔中備註欄設:NAS", "")
		DisplblMsg(lblMsg, vMsg, 0)
        vSumPCQty = 0
		
		' Row 0 is not processed; the loop covers rows 1 to Rows - 1.
		For vRow = 1 To fgEdit.Rows - 1
			fgEdit.Row = vRow
			vName = fgEdit(vRow, FGCOL_ItemName)
			vODQty = ValFS(fgEdit(vRow, FGCOL_ODQty))
			vPCQty = ValFS(fgEdit(vRow, FGCOL_PCQty))
			' The item is looked up by name among rows with TypeNo below 900. If none matches,
			' Remark and ItemType stay empty and the row is adjusted.
			vSQL = "select Remark, ItemType From MenuItem "
			vSQL = vSQL & " Where ItemName = " & QuotStr(vName, False)
			vSQL = vSQL & "   And TypeNo < 900 "
			rs = goFC.Execute(vSQL, 0)
			
			vRemark = ""
			vType = ""
			If Not rs.EOF Then
				vRemark = rs("Remark") & ""
				vType = rs("ItemType") & ""
			End If
			' Rows whose remark starts with NAS or whose type is BP are left untouched.
			If LeftFS(vRemark, 3) = "NAS" Or vType = "BP" Then
				GoTo Nextrow
			End If
			
			' Stock left over is booked as off-shelf. For example, remaining 3 with off-shelf 10 gives
			' off-shelf 13 and stock 0. Negative remaining stock, which is more than expected, becomes
			' a positive adjustment instead, and off-shelf stays as it is. For example, -2 gives an
			' adjustment of 2.
			If vPCQty < 0 Then '多出的不會下架
				fgEdit(vRow, FGCOL_AdjustQty) = vPCQty * -1 '盤差數為-1*多出的部份!
			Else
				fgEdit(vRow, FGCOL_ODQty) = vPCQty + vODQty '將不同的部份加入到下架數
			End If
            ' Every processed row ends with zero stock quantity and amount, whatever the sign of
            ' PCQty.
            fgEdit(vRow, FGCOL_PCQty) = 0
			fgEdit(vRow, FGCOL_PCAmt) = 0
			' The Remark cell is overwritten with the off-shelf label and the signed stock figure.
			' vSumPCQty sums signed values, so rows with 3 and -2 log 1.
			If vPCQty <> 0 Then
                fgEdit(vRow, FGCOL_Remark) = _T("下架:", "") & vPCQty
                vSumPCQty = vSumPCQty + vPCQty
            End If
			
			
Nextrow: 
            ' DoEvents lets the form repaint and respond during the per-row queries.
            DoEvents()
		Next vRow
		' The totals are recalculated once after all rows have changed.
		Call CalcPCAmtTotal(fgEdit)
		mvUpdateFlag = True

        vMsg = _T("不要自動下架的項目請在MENU檔中備註欄設:NAS", "")
        DisplblMsg(lblMsg, vMsg, 0)
        vMsg = _T("自動下架數", "") & ":" & vSumPCQty
        ' The logged message carries the signed sum of the stock that was moved.
        WriteAPLog(App.EXEName, _T("自動下架", ""), vMsg, Nothing)
		
ExitProc: 
		On Error Resume Next
		Exit Sub
ErrHand: 
		ErrorProc("cmdAdjustAS_Click")
		Resume ExitProc
		Resume Next
	End Sub
End Class
