Option Strict Off
Option Explicit On

''' <summary>
''' Asks the user for a code.
''' </summary>
Public Class frmANumKey
    Inherits System.Windows.Forms.Form

    Private lblPrompt As New Label With {.Name = "lblPrompt", .Height = 30, .Dock = DockStyle.Top}
    Private txtInput As New TextBox With {.Name = "txtInput", .Dock = DockStyle.Top}
    Private cmdOK As New Button With {.Name = "cmdOK", .Text = "確定", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
    Private cmdCancel As New Button With {.Name = "cmdCancel", .Text = "取消", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Font = New Font(Font.FontFamily, 14)
        Size = New Size(400, 200)
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange(New Control() {txtInput, lblPrompt, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Public Function ShowInput2(ByRef psText As String, ByVal psPrompt As String, ByVal psDefault As String) As Boolean
        lblPrompt.Text = psPrompt
        txtInput.Text = psDefault
        If ShowDialog() <> DialogResult.OK Then Return False
        psText = txtInput.Text
        Return True
    End Function

End Class
