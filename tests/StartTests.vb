''' <summary>
''' Checks the first view of the main window: today's date, the Windows user name, the version text,
''' the operation date read from PARAMS and the two tab titles.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsDatesUserVersionAndTwoTabs()
        Dim frm As fmAP401 = StartForm()
        Assert.Equal(Format(Now, "yyyy/MM/dd"), frm.lblDate.Text)
        Assert.Equal(Environment.UserName, frm.lblMode.Text)
        Assert.Equal("U.220929", frm.lblMsg.Text)
        Assert.Equal(OPDATE, frm.txtProdDate.Text)
        Assert.Equal({"作業", "選項設定"}, CType(frm.TabPage, TabControl).TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray())
        frm.Close()
    End Sub

End Class
