' Stand-in for ComponentOne C1SizerLight: a component that, while Enabled, keeps a form's controls in
' proportion when the form is resized, scaling their positions and sizes by the ratio of the new client
' size to the last one. Docked controls and tab pages are left to their parents' layout; fonts are not
' resized (ResizeFonts is only kept).
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace C1.Win.C1Sizer

    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize

        Private mForm As Form
        Private mLast As Drawing.Size

        Public Property ResizeFonts As Boolean
        Public Property Enabled As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub SetAutoResize(form As Form, value As Boolean)
            If mForm IsNot Nothing Then RemoveHandler mForm.Resize, AddressOf Form_Resize
            mForm = If(value, form, Nothing)
            If mForm Is Nothing Then Return
            AddHandler mForm.Resize, AddressOf Form_Resize
            mLast = mForm.ClientSize
        End Sub

        ' Size changes before the form's window exists (the designer's ClientSize, and the form's own
        ' font auto-scaling, which moves the controls itself) are only followed, not applied.
        Private Sub Form_Resize(sender As Object, e As EventArgs)
            Dim now = mForm.ClientSize
            If now.Width <= 0 OrElse now.Height <= 0 Then Return
            If Enabled AndAlso mForm.IsHandleCreated AndAlso mLast.Width > 0 AndAlso mLast.Height > 0 AndAlso now <> mLast Then
                ScaleControls(mForm.Controls, now.Width / mLast.Width, now.Height / mLast.Height)
            End If
            mLast = now
        End Sub

        Private Shared Sub ScaleControls(controls As IEnumerable, fx As Double, fy As Double)
            For Each c As Control In controls
                If c.Dock = DockStyle.None AndAlso Not TypeOf c Is TabPage Then
                    c.SetBounds(CInt(c.Left * fx), CInt(c.Top * fy), CInt(c.Width * fx), CInt(c.Height * fy))
                End If
                If TypeOf c Is C1Command.C1DockingTab Then
                    For Each page In DirectCast(c, C1Command.C1DockingTab).AllPages
                        ScaleControls(page.Controls, fx, fy)
                    Next
                ElseIf TypeOf c Is Panel OrElse TypeOf c Is GroupBox OrElse TypeOf c Is TabControl Then
                    ScaleControls(c.Controls, fx, fy)
                End If
            Next
        End Sub
    End Class

End Namespace
