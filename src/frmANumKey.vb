Option Strict Off
Option Explicit On

''' <summary>
''' Asks the user for a code.
''' </summary>
Public Class frmANumKey
    Inherits frmPickBase

    ''' <summary>
    ''' Label and box are brought to the front in turn, so with both docked at the top the label
    ''' sits above the box.
    ''' </summary>
    Private lblPrompt As New Label With {.Name = "lblPrompt", .Height = 30, .Dock = DockStyle.Top}
    Private txtInput As New TextBox With {.Name = "txtInput", .Dock = DockStyle.Top}

    Public Sub New()
        AddContent(14, New Size(400, 200), lblPrompt, txtInput)
    End Sub

    ''' <summary>
    ''' Shows the dialog modally with psPrompt above a box prefilled with psDefault. psText is
    ''' written only on OK, so after Cancel or a close the caller's variable keeps its value and
    ''' False is returned.
    ''' </summary>
    Public Function ShowInput2(ByRef psText As String, ByVal psPrompt As String, ByVal psDefault As String) As Boolean
        lblPrompt.Text = psPrompt
        txtInput.Text = psDefault
        If ShowDialog() <> DialogResult.OK Then Return False
        psText = txtInput.Text
        Return True
    End Function

End Class
