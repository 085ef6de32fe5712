Option Strict Off
Option Explicit On

''' <summary>
''' A calendar to pick a date; DatePicked holds the pick as yyyy/MM/dd.
''' </summary>
Public Class frmDate
    Inherits frmPickBase

    Private cal As New MonthCalendar With {.Name = "cal", .MaxSelectionCount = 1, .Dock = DockStyle.Top}

    Public DatePicked As String = ""

    Public Sub New()
        AddContent(9, New Size(300, 300), cal)
    End Sub

    Public Function PickDate(ByVal pvDate As Object, ByVal psTitle As String) As Boolean
        If IsDate(pvDate) Then cal.SetDate(CVDate(pvDate))
        Text = psTitle
        If ShowDialog() <> DialogResult.OK Then Return False
        DatePicked = Format(cal.SelectionStart, "yyyy/MM/dd")
        Return True
    End Function

End Class
