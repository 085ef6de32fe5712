Option Strict Off
Option Explicit On

''' <summary>
''' Lists the rows of a query under the given titles; PickCode and PickDscp are the chosen row's
''' first two fields.
''' </summary>
Public Class frmSelect
    Inherits frmPickBase

    Private WithEvents fgList As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "fgList", .Dock = DockStyle.Fill}

    Public PickCode As String = ""
    Public PickDscp As String = ""

    Public Sub New()
        AddContent(12, New Size(800, 500), fgList)
    End Sub

    Public Function PickList(ByVal psSQL As String, ByVal psTitles As String, Optional ByVal psTitle As String = "", Optional ByVal pbFlag As Boolean = False) As Boolean
        Text = psTitle
        ' Cutting the grid back to the header row drops any earlier pick's rows before the new
        ' query is loaded.
        fgList.Rows = 1
        FGSetHeader(fgList, psTitles)
        FGLoad(fgList, psSQL)
        fgList.AutoSize(0, fgList.Cols - 1)
        ' Row 0 is the header and -1 means no current row, so OK with no data row chosen returns
        ' False. In that case PickCode and PickDscp keep their old values.
        If ShowDialog() <> DialogResult.OK OrElse fgList.Row < 1 Then Return False
        PickCode = fgList(fgList.Row, 0)
        PickDscp = fgList(fgList.Row, 1)
        Return True
    End Function

    ''' <summary>
    ''' Setting DialogResult on the modal form closes it, so a double-click acts as OK on the
    ''' current row.
    ''' </summary>
    Private Sub fgList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fgList.DoubleClick
        DialogResult = DialogResult.OK
    End Sub

End Class
