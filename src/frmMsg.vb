Option Strict Off
Option Explicit On

''' <summary>
''' A modal message with an OK button; the text can be long (OpenTxtFile shows a whole file).
''' </summary>
Public Class frmMsg
    Inherits System.Windows.Forms.Form

    Protected txtMsg As New TextBox With {.Name = "txtMsg", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
    Protected cmdOK As New Button With {.Name = "cmdOK", .Text = "確定", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Font = New Font(Font.FontFamily, 12)
        Size = New Size(600, 360)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(txtMsg)
        Controls.Add(cmdOK)
        AcceptButton = cmdOK
    End Sub

    Public Sub ShowMsg(ByVal psMsg As String, Optional ByVal psTitle As String = "", Optional ByVal pbFlag As Boolean = False)
        txtMsg.Text = psMsg
        Text = psTitle
        ShowDialog()
    End Sub

End Class
