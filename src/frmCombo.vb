Option Strict Off
Option Explicit On

''' <summary>
''' A drop-down of a record set's rows; the pick is the chosen row's first field.
''' </summary>
Public Class frmCombo
    Inherits frmPickBase

    Private cboList As New ComboBox With {.Name = "cboList", .DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}

    Public Sub New()
        AddContent(14, New Size(400, 200), cboList)
    End Sub

    Public Function PickRST(ByVal pRS As FitsRS, ByRef pvValue As Object, ByVal pvDefault As Object, ByVal psTitle As String, ByVal psSep As String) As Boolean
        ' Holds each row's first field at the same index as that row's line in the list, so the
        ' selected index maps straight back to a code.
        Dim vCodes As New List(Of String)
        Text = psTitle
        cboList.Items.Clear()
        ' Rewinds first, because the loop reads the record set from its current position and
        ' leaves it at EOF.
        pRS.MoveFirst()
        Do While Not pRS.EOF
            vCodes.Add(pRS(0))
            cboList.Items.Add(pRS.WriteToLine(False, psSep))
            pRS.MoveNext()
        Loop
        ' Selects the row whose code matches pvDefault as text, with Nothing turned into an empty
        ' string, and otherwise the first row. For example, with codes A, B and C, a default of B
        ' selects index 1 and a default of Z selects index 0.
        cboList.SelectedIndex = Math.Max(vCodes.IndexOf(pvDefault & ""), 0)
        If ShowDialog() <> DialogResult.OK OrElse cboList.SelectedIndex < 0 Then Return False
        pvValue = vCodes(cboList.SelectedIndex)
        Return True
    End Function

End Class
