Option Strict Off
Option Explicit On

''' <summary>
''' The frame of the pick dialogs: OK and Cancel at the bottom, the content docked above them.
''' </summary>
Public Class frmPickBase
    Inherits System.Windows.Forms.Form

    Protected cmdOK As New Button With {.Name = "cmdOK", .Text = "確定", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
    Protected cmdCancel As New Button With {.Name = "cmdCancel", .Text = "取消", .Height = 40, .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange(New Control() {cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Protected Sub AddContent(ByVal psFontSize As Single, ByVal pSize As Size, ByVal ParamArray pControls() As Control)
        Font = New Font(Font.FontFamily, psFontSize)
        Size = pSize
        For Each c As Control In pControls
            Controls.Add(c)
            c.BringToFront()
        Next
        ' The content comes first in the tab order, so it has the focus when the dialog opens.
        cmdOK.TabIndex = Controls.Count
        cmdCancel.TabIndex = Controls.Count + 1
    End Sub

    ' The content takes the focus each time the dialog is shown, not only the first time.
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then SelectNextControl(cmdCancel, True, True, True, True)
    End Sub

End Class
