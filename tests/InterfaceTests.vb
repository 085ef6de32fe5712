Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports System.Text

''' <summary>App and the data interfaces, and the rules of FitsRS the jobs rest on.</summary>
Public Class InterfaceTests

    <Fact>
    Public Sub App_DescribesTheProgramAndLabelsItsDate()
        Dim frm As fmAP401 = StartForm()
        Assert.Equal("AP401", App.EXEName)
        Assert.Equal("1.0.0.0", App.Version)
        Assert.Equal("生產日報表", App.Title)
        Assert.Equal(Application.StartupPath, App.Path)
        ' UpdateDate must be a full yyyy-MM-dd HH:mm:ss stamp, because the same text is expected
        ' as the tooltip of lblProgID.
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$", App.UpdateDate)
        Assert.False(App.PrevInstance)
        ' The tooltip is found through the label's non-public event list: the first MouseEnter
        ' handler whose target is a ToolTip.
        Dim events As ComponentModel.EventHandlerList = CType(GetType(Component).GetProperty("Events", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm.lblProgID), ComponentModel.EventHandlerList)
        Dim key As Object = GetType(Control).GetField("MouseEnterEvent", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim tip As ToolTip = events(key).GetInvocationList().Select(Function(d) d.Target).OfType(Of ToolTip)().First()
        Assert.Equal(App.UpdateDate, tip.GetToolTip(frm.lblProgID))
        frm.Close()
    End Sub

    Private Function Query() As IRecordSetBase
        Dim frm As fmAP401 = StartForm()
        frm.Close()
        ' The rows cover a comma inside a name, a fraction and a NULL in Amt and in FileDate;
        ' ORDER BY ItemName puts 'A,1' first and 'B' second.
        Sql("INSERT INTO ORDERI (OrderDate, ItemName, Qty, Amt, FileDate) VALUES ('2026/12/14', 'A,1', 2.5, NULL, '2026-12-14 17:40:00'), ('2026/12/14', 'B', 3, 45, NULL)")
        Dim conn As IConnection = goFC
        Return conn.Execute("SELECT ItemName, Qty, Amt, OrderDate, FileDate FROM ORDERI ORDER BY ItemName")
    End Function

    <Fact>
    Public Sub RecordSet_ReadsFieldsAsText_NullAndAbsentAsEmpty()
        Dim rs As IRecordSetBase = Query()
        Assert.Equal(5, rs.FieldCount)
        Assert.False(rs.IsNull)
        ' Field names match regardless of case; a NULL and a field the query never selected both
        ' read as empty, and IndexOf gives -1 only for the absent one.
        Assert.Equal("A,1", rs("itemname"))
        Assert.Equal("2.5", rs(1))
        Assert.Equal("", rs("Amt"))
        Assert.Equal("", rs("PriceCap"))
        Assert.Equal(-1, rs.IndexOf("PriceCap"))
        Assert.Equal(2, rs.IndexOf("AMT"))
        ' Dates read as yyyy/MM/dd text, and timestamps add HH:mm:ss after a space.
        Assert.Equal("2026/12/14", rs("OrderDate"))
        Assert.Equal("2026/12/14 17:40:00", rs("FileDate"))
        Assert.Equal({FitsDataType.Text, FitsDataType.Numeric, FitsDataType.DateTime}, {rs.DataType(0), rs.DataType(1), rs.DataType(3)})
        Dim n As Integer
        ' A statement without rows yields a null record set, and the ByRef count gets the rows
        ' deleted, here both inserted ones.
        Assert.True(goFC.Execute("DELETE FROM ORDERI", n).IsNull)
        Assert.Equal(2, n)
    End Sub

    <Fact>
    Public Sub RecordSet_MovesStopAtEitherEnd()
        Dim rs As IRecordSetBase = Query()
        Assert.True(rs.MoveNext())
        Assert.Equal("B", rs(0))
        ' Past the last row MoveNext fails, EOF is set and fields read empty; MovePrevious then
        ' returns to the last row, and moving before the first row also sets EOF.
        Assert.False(rs.MoveNext())
        Assert.True(rs.EOF)
        Assert.Equal("", rs(0))
        Assert.False(rs.MoveNext())
        Assert.True(rs.MovePrevious())
        Assert.Equal("B", rs(0))
        Assert.True(rs.MoveFirst())
        Assert.False(rs.MovePrevious())
        Assert.True(rs.EOF)
        Assert.True(rs.MoveLast())
        Assert.Equal("B", rs(0))
    End Sub

    <Fact>
    Public Sub RecordSet_WritesFilesLinesAndCSV()
        Dim rs As IRecordSetBase = Query()
        Dim f As String = Path.GetTempFileName()
        ' WriteToLine gives the current row: single-quoted and comma-joined by default, bare
        ' values joined by the separator when passed False.
        Assert.Equal("'A,1','2.5','','2026/12/14','2026/12/14 17:40:00'", rs.WriteToLine())
        Assert.Equal("A,1|2.5||2026/12/14|2026/12/14 17:40:00", rs.WriteToLine(False, "|"))
        Assert.True(rs.WriteToFile(f, "ORDERI"))
        ' This call adds unquoted lines joined by ';' under the prefix X without replacing the
        ' first write, so the file holds both rows twice.
        Assert.True(rs.WriteToFile(f, Encoding.UTF8, "X", True, False, ";"))
        Assert.Equal({"ORDERI,'A,1','2.5','','2026/12/14','2026/12/14 17:40:00'", "ORDERI,'B','3','45','2026/12/14',''",
                      "X;A,1;2.5;;2026/12/14;2026/12/14 17:40:00", "X;B;3;45;2026/12/14;"}, File.ReadAllLines(f))
        ' WriteToCSV replaces the file: the prefix on its own line, then lower-case field names,
        ' then the rows, every value double-quoted.
        Assert.True(rs.WriteToCSV(f, "ORDERI"))
        Assert.Equal({"""ORDERI""", """itemname"",""qty"",""amt"",""orderdate"",""filedate""",
                      """A,1"",""2.5"","""",""2026/12/14"",""2026/12/14 17:40:00""", """B"",""3"",""45"",""2026/12/14"","""""}, File.ReadAllLines(f))
        File.Delete(f)
    End Sub

End Class
