Imports System.IO
Imports System.Reflection

''' <summary>The date box, the options, the logs and the type list.</summary>
Public Class WindowJobTests

    <Fact>
    Public Sub PickDate_PutsThePickInTheDateBox_CancelKeepsIt()
        Dim frm As fmAP401 = StartForm()
        ' Double-clicking the date box opens a modal window with a DateTimePicker named dtpDate;
        ' OK writes its date back as yyyy/MM/dd, and Cancel leaves the box as it was.
        Answer(Sub() Raise(frm.txtProdDate, "DoubleClick"), Sub(f)
                                                                 Ctl(Of DateTimePicker)(f, "dtpDate").Value = #12/10/2026#
                                                                 f.DialogResult = DialogResult.OK
                                                             End Sub)
        Assert.Equal("2026/12/10", frm.txtProdDate.Text)
        Answer(Sub() Raise(frm.txtProdDate, "DoubleClick"), Sub(f) f.DialogResult = DialogResult.Cancel)
        Assert.Equal("2026/12/10", frm.txtProdDate.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Options_AreKeptForTheNextStartAndChangeTheCalculation()
        Dim frm As fmAP401 = StartForm()
        LoadDay()
        Sql("INSERT INTO MENUITEM VALUES ('奶茶', 'B01', 1, 1, 'B', '', '', 40, '')")
        frm.chkNoKPTypeB.Checked = False
        frm.txtProdDate.Text = DAY
        Click(frm, frm.cmdEXEC)
        ' Four grid rows: the three items of LoadDay plus 奶茶, whose MENUITEM row is marked B.
        Assert.Equal(4, frm.fgEdit.Rows - 1)
        frm.chkNoKPTypeB.Checked = True
        frm.Close()
        ' The option's state outlives the window: a new window has it checked before Show, and the
        ' calculation then leaves out the B-marked 奶茶.
        frm = New fmAP401
        Try
            Assert.True(frm.chkNoKPTypeB.Checked)
            frm.Show()
            frm.txtProdDate.Text = DAY
            Click(frm, frm.cmdEXEC)
            Assert.Equal(-1, frm.fgEdit.FindRow("奶茶", 1, 1))
        Finally
            frm.chkNoKPTypeB.Checked = False
            frm.Close()
        End Try
        ' Unchecked is stored under AP7/AP401 as an empty string rather than left absent, since
        ' the default '?' is not returned.
        Assert.Equal("", GetSetting("AP7", "AP401", "chkNoKPTypeB", "?"))
    End Sub

    <Fact>
    Public Sub Logs_ShowTheLogFile_OrTheMissingPath()
        Dim frm As fmAP401 = StartForm()
        ' Double-clicking the date label shows a log text naming the program and its version.
        Assert.Contains("AP401: U.220929", Shown(Sub() Raise(frm.lblDate, "DoubleClick"))(0))
        If File.Exists(gERRFile) Then File.Delete(gERRFile)
        ' Without the log file, double-clicking the mode label opens no window and puts the
        ' missing path in lblMsg.
        Assert.Empty(Shown(Sub() Raise(frm.lblMode, "DoubleClick")))
        Assert.Equal("沒找到檔案:" & gERRFile, frm.lblMsg.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TypeList_ShowsThePickAsCodeAndName()
        Dim frm As fmAP401 = StartForm()
        LoadDay()
        Dim said As String = ""
        ' Clicking the title opens a frmSelect list. Picking row 1 and confirming leads to a
        ' second window whose private msgbox_text holds the pick as code-name, 1-麵包 from MENUTYPE.
        Answer(Sub() Raise(frm.lblTitle, "Click"), Sub(f)
                                                        If TypeOf f Is frmSelect Then
                                                            Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(f, "fgList").Row = 1
                                                        Else
                                                            said = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                                        End If
                                                        f.DialogResult = DialogResult.OK
                                                    End Sub)
        Assert.Equal("1-麵包", said)
        frm.Close()
    End Sub

End Class
