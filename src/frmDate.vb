Option Strict Off
Option Explicit On

''' <summary>
''' A calendar to pick a date; DatePicked holds the pick as yyyy/MM/dd.
''' </summary>
Public Class frmDate
    Inherits System.Windows.Forms.Form

    Private cal As New MonthCalendar With {.Name = "cal", .MaxSelectionCount = 1, .Dock = DockStyle.Top}
    Private cmdOK As New Button With {.Name = "cmdOK", .Text = "確定", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
    Private cmdCancel As New Button With {.Name = "cmdCancel", .Text = "取消", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public DatePicked As String = ""

    Public Sub New()
        Size = New Size(300, 300)
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange(New Control() {cal, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Public Function PickDate(ByVal pvDate As Object, ByVal psTitle As String) As Boolean
        If IsDate(pvDate) Then cal.SetDate(CVDate(pvDate))
        Text = psTitle
        If ShowDialog() <> DialogResult.OK Then Return False
        DatePicked = Format(cal.SelectionStart, "yyyy/MM/dd")
        Return True
    End Function

End Class
