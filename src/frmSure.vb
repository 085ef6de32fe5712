Option Strict Off
Option Explicit On

''' <summary>
''' A Yes/No question (Sure), or a plain message (ShowMsg).
''' </summary>
Public Class frmSure
    Inherits frmMsg

    Private cmdNo As New Button With {.Name = "cmdNo", .Text = "否", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.No, .Visible = False}

    Public Sub New()
        Controls.Add(cmdNo)
    End Sub

    ''' <summary>
    ''' Turns OK into Yes and shows No for this call only, then restores both, so a later ShowMsg on
    ''' the same form shows a single OK. The result is True only when Yes closed the dialog.
    ''' </summary>
    Public Function Sure(ByVal psMsg As String) As Boolean
        cmdOK.Text = "是"
        cmdNo.Visible = True
        ShowMsg(psMsg, "", False)
        cmdOK.Text = "確定"
        cmdNo.Visible = False
        Return DialogResult = DialogResult.OK
    End Function

End Class
