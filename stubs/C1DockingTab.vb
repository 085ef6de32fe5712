' Stand-in for ComponentOne C1Command's C1DockingTab / C1DockingTabPage: a TabControl whose pages can
' hide their tab (TabVisible). TabPages(i) and SelectedIndex count every page in the order added,
' hidden or not; a hidden page is simply taken out of the underlying TabControl.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    Public Enum TabStyleEnum
        Office2007
    End Enum

    Public Enum VisualStyle
        Office2007Blue
    End Enum

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Private ReadOnly mAll As New List(Of C1DockingTabPage)

        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyleBase As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Page by its position among all pages, hidden ones included.</summary>
        Public Shadows ReadOnly Property TabPages(index As Integer) As C1DockingTabPage
            Get
                Return mAll(index)
            End Get
        End Property

        ''' <summary>Position of the selected page among all pages; setting it selects a shown page.</summary>
        Public Shadows Property SelectedIndex As Integer
            Get
                Return mAll.IndexOf(TryCast(SelectedTab, C1DockingTabPage))
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < mAll.Count AndAlso MyBase.TabPages.Contains(mAll(value)) Then
                    SelectedTab = mAll(value)
                End If
            End Set
        End Property

        Friend ReadOnly Property AllPages As List(Of C1DockingTabPage)
            Get
                Return mAll
            End Get
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page = TryCast(e.Control, C1DockingTabPage)
            If page IsNot Nothing AndAlso Not mAll.Contains(page) Then
                mAll.Add(page)
                page.Owner = Me
            End If
        End Sub

        Friend Sub ShowPage(page As C1DockingTabPage, show As Boolean)
            If show = MyBase.TabPages.Contains(page) Then Return
            Dim sel = SelectedTab
            If show Then
                Dim pos = 0
                For i = 0 To mAll.IndexOf(page) - 1
                    If mAll(i).TabVisible Then pos += 1
                Next
                MyBase.TabPages.Insert(pos, page)
            Else
                MyBase.TabPages.Remove(page)
            End If
            ' Mono keeps the old selected index when pages move; selecting the page again puts it right.
            If sel IsNot Nothing AndAlso sel IsNot page Then SelectedTab = sel
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        Friend Owner As C1DockingTab
        Private mTabVisible As Boolean = True

        ''' <summary>False hides the page's tab (and the page); True shows it again in its place.</summary>
        Public Property TabVisible As Boolean
            Get
                Return mTabVisible
            End Get
            Set(value As Boolean)
                mTabVisible = value
                If Owner IsNot Nothing Then Owner.ShowPage(Me, value)
            End Set
        End Property
    End Class

End Namespace
