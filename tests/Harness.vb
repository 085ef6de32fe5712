Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as Sub Main does, against the tests' own database, and answers the modal
''' windows that a job opens.
''' </summary>
Public Module Harness

    Public Const OPDATE As String = "2026/12/15"
    Public Const DAY As String = "2026/12/14"
    Public Const CONNECTION As String = "Host=localhost;Database=ap401test;Username=ap401;Password=ap401"

    ''' <summary>Empty the tables, set the params and open the main window.</summary>
    Public Function StartForm(Optional ByVal psOPDate As String = OPDATE) As fmAP401
        Global.AP401.My.MySettings.Default("ConnectionString") = CONNECTION
        If goFC Is Nothing Then Assert.True(InitApp())
        For Each t In {"PARAMS", "PRODRPT", "MENUITEM", "MENUTYPE", "ORDERI", "PRODI", "XXCODE", "MATLIST"}
            Sql("DELETE FROM " & t)
        Next
        Sql("INSERT INTO PARAMS VALUES ('OPDate', @p0), ('StoreID', 'S01'), ('CustApp', '')", psOPDate)
        Assert.True(InitApp())
        Dim frm As New fmAP401
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Public Function Sql(ByVal psSQL As String, ParamArray pvValues() As Object) As FitsRS
        Return goFC.ExecuteParams(psSQL, pvValues)
    End Function

    ''' <summary>
    ''' A shop's day: two items of type 1 (one sold below list price), one item of another
    ''' department, production, sales and yesterday's closing stock.
    ''' </summary>
    Public Sub LoadDay()
        Sql("INSERT INTO MENUTYPE VALUES (1, '麵包', '')")
        Sql("INSERT INTO MENUITEM VALUES ('紅豆麵包', 'A01', 1, 1, 'P', '', '', 30, ''), ('菠蘿麵包', 'A02', 2, 1, 'P', '', '', 25, ''), ('咖啡', 'C01', 3, 2, '', '', '', 50, '')")
        Sql("INSERT INTO PRODRPT (ProdDate, ItemName, Price, PCQty) VALUES ('2026/12/13', '紅豆麵包', 30, 2)")
        Sql("INSERT INTO PRODI (OPDate, ItemName, Qty, PriceType, Remark) VALUES (@p0, '紅豆麵包', 10, '1', ''), (@p0, '菠蘿麵包', 6, '1', ''), (@p0, '菠蘿麵包', 1, '4', '')", CDate(DAY))
        Sql("INSERT INTO ORDERI (OrderDate, OPDate, ItemName, Qty, Price, Amt, DelMark, PriceType, PriceCap, RefKPType, FileDate) VALUES " & _
            "(@p0, @p0, '紅豆麵包', 9, 30, 270, '', '1', 'A', 'P', '2026-12-14 10:15:00'), " & _
            "(@p0, @p0, '紅豆麵包', 3, 30, 90, '', '1', 'B', 'P', '2026-12-14 17:40:00'), " & _
            "(@p0, @p0, '菠蘿麵包', 3, 25, 75, '', '1', 'A', 'P', '2026-12-14 11:00:00'), " & _
            "(@p0, @p0, '菠蘿麵包', 1, 15, 15, '', '1', 'C', 'P', '2026-12-14 19:00:00'), " & _
            "(@p0, @p0, '咖啡', 2, 50, 100, '', '1', 'A', '', '2026-12-14 12:00:00')", CDate(DAY))
    End Sub

    ''' <summary>The window after 日生產銷存計算 of the day; psItems are more MENUITEM rows.</summary>
    Public Function Calculated(ParamArray psItems() As String) As fmAP401
        Dim frm As fmAP401 = StartForm()
        LoadDay()
        For Each s As String In psItems
            Sql("INSERT INTO MENUITEM VALUES " & s)
        Next
        frm.txtProdDate.Text = DAY
        Click(frm, frm.cmdEXEC)
        Return frm
    End Function

    ''' <summary>A saved report of the day: one row that balances, one that does not.</summary>
    Public Sub SaveDay(ByVal psDate As String)
        Sql("INSERT INTO PRODRPT (ProdDate, ItemName, Price, BBQty, Qty, ODQty, SaleQty, SaleAmt, PCQty, PCAmt, AdjustQty, Remark) VALUES " & _
            "(@p0, '紅豆麵包', 30, 2, 10, 0, 12, 360, 0, 0, 0, ''), (@p0, '菠蘿麵包', 25, 0, 6, 1, 4, 90, 1, 25, 1, 'x')", CDate(psDate))
    End Sub

    Public Function SavedDay() As fmAP401
        Dim frm As fmAP401 = StartForm()
        LoadDay()
        SaveDay(DAY)
        frm.txtProdDate.Text = DAY
        Return frm
    End Function

    ''' <summary>The saved day loaded back by 日生產進銷存記錄查詢修改.</summary>
    Public Function Queried() As fmAP401
        Dim frm As fmAP401 = SavedDay()
        Answer(Sub() Click(frm, frm.cmdQryProdData), Sub(f) f.DialogResult = DialogResult.OK)
        Return frm
    End Function

    ''' <summary>Run pRun; every modal window that opens meanwhile goes to pAnswer, which closes it.</summary>
    Public Sub Answer(ByVal pRun As Action, ByVal pAnswer As Action(Of Form))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                    If f.Visible AndAlso f.Modal Then
                                        tm.Stop()
                                        pAnswer(f)
                                        tm.Start()
                                    End If
                                Next
                            End Sub
        tm.Start()
        Try
            pRun()
        Finally
            tm.Dispose()
        End Try
    End Sub

    ''' <summary>Run pRun, close each modal window with OK and give back the texts they showed.</summary>
    Public Function Shown(ByVal pRun As Action) As List(Of String)
        Dim texts As New List(Of String)
        Answer(pRun, Sub(f)
                         texts.Add(TextOf(f))
                         f.DialogResult = DialogResult.OK
                     End Sub)
        Return texts
    End Function

    ''' <summary>What a window shows: a message's text, a report preview's lines.</summary>
    Public Function TextOf(ByVal f As Form) As String
        If TypeOf f Is frmPrint Then Return String.Join(vbLf, CType(f, frmPrint).vsp.Lines)
        Dim c As Control() = f.Controls.Find("txtMsg", True)
        If c.Length > 0 Then Return c(0).Text
        Return f.Text
    End Function

    Public Function Ctl(Of T As Control)(ByVal f As Form, ByVal psName As String) As T
        Return CType(f.Controls.Find(psName, True)(0), T)
    End Function

    ''' <summary>A user's click on a button of the page that shows it.</summary>
    Public Sub Click(ByVal frm As fmAP401, ByVal cmd As Button)
        Dim pag As Control = cmd.Parent
        frm.TabPage.SelectedIndex = Array.IndexOf(New Control() {frm.pag1, frm.pag2, frm.pag3, frm.pag4, frm.pag5}, pag)
        Application.DoEvents()
        Assert.True(cmd.Visible AndAlso cmd.Enabled, cmd.Name & " can't be clicked")
        cmd.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Raise a control's event as the user would, e.g. "DoubleClick".</summary>
    Public Sub Raise(ByVal c As Control, ByVal psEvent As String)
        c.GetType().GetMethod("On" & psEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>The report preview left open by a job, closed after reading.</summary>
    Public Function OpenReport() As String
        Dim f As frmPrint = Application.OpenForms.OfType(Of frmPrint)().Last()
        Dim s As String = TextOf(f)
        f.Close()
        Return s
    End Function

    ''' <summary>Grid rows as tab-joined lines, from row 1.</summary>
    Public Function GridLines(ByVal fg As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByVal piCols As Integer = 16) As List(Of String)
        Dim v As New List(Of String)
        For r As Integer = 1 To fg.Rows - 1
            Dim row As Integer = r
            v.Add(String.Join("|", Enumerable.Range(0, piCols).Select(Function(c) CStr(fg(row, c)))))
        Next
        Return v
    End Function

End Module
