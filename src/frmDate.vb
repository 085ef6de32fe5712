Option Strict Off
Option Explicit On

''' <summary>
''' A date box to pick a date; DatePicked holds the pick as yyyy/MM/dd.
''' </summary>
Public Class frmDate
    Inherits frmPickBase

    Private dtpDate As New DateTimePicker With {.Name = "dtpDate", .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy/MM/dd", .Dock = DockStyle.Top}

    Public DatePicked As String = ""

    Public Sub New()
        AddContent(14, New Size(300, 160), dtpDate)
    End Sub

    Public Function PickDate(ByVal pvDate As Object, ByVal psTitle As String) As Boolean
        If IsDate(pvDate) Then dtpDate.Value = CVDate(pvDate)
        Text = psTitle
        If ShowDialog() <> DialogResult.OK Then Return False
        DatePicked = Format(dtpDate.Value, "yyyy/MM/dd")
        Return True
    End Function

End Class
