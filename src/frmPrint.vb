Option Strict Off
Option Explicit On

''' <summary>
''' A report's print preview: the report goes to vsp, and its lines (cells split at '#', ';' ends a
''' row) are kept in a grid as well.
''' </summary>
Public Class frmPrint
    Inherits System.Windows.Forms.Form

    Public fvHeader As String = ""
    Public fvProgID As String = ""
    Public vsp As New AxVSPrinter8Lib.AxVSPrinter With {.Name = "vsp", .Dock = DockStyle.Fill}
    Public fg As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "fg", .Visible = False}

    Public Sub New()
        Size = New Size(900, 700)
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange(New Control() {vsp, fg})
    End Sub

    Public Sub ResetPage(ByVal piCols As Integer, Optional ByVal psPaper As String = "")
        fg.Rows = 0
        fg.Cols = piCols
    End Sub

    Public Sub AddFGLine(ByVal psLine As String)
        Dim v() As String = psLine.TrimEnd(";"c).Split("#"c)
        If fg.Cols < v.Length Then fg.Cols = v.Length
        fg.AddItem(String.Join(vbTab, v))
    End Sub

    Private Sub frmPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Text = fvProgID & " " & fvHeader
    End Sub

End Class
