' Stand-in for ComponentOne C1FlexGrid Classic (C1.Win.C1FlexGrid.Classic.C1FlexGridClassic and the
' C1.Win.C1FlexGrid enums/event args it uses). Written from the callers in src/ only: a grid whose
' cells hold text, kept in its own row/column lists and shown through a DataGridView docked inside.
' Row 0 is the fixed header row (FixedRows = 1) and is shown as the DataGridView column headers.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Enum AggregateEnum
        Sum
    End Enum

    Public Enum FocusRectEnum
        Solid
    End Enum

    Public Enum TextAlignEnum
        LeftCenter
        CenterCenter
        RightCenter
    End Enum

    Public Enum VisualStyle
        Office2010Blue
    End Enum

    ''' <summary>Arguments of BeforeEdit/AfterEdit: grid row (header included), column, and Cancel.</summary>
    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean

        Public Sub New(row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

    Public Enum CellPropertySettings
        flexcpBackColor
        flexcpAlignment
    End Enum

    Public Enum EditableSettings
        flexEDNone
        flexEDKbdMouse
    End Enum

    Public Enum SortSettings
        flexSortStringAscending = 1
    End Enum

    Public Enum ExplorerBarSettings
        SortShow = 1
    End Enum

    Public Enum SelModeSettings
        ByRow = 1           ' 0 (assigned as a plain number) means cell selection
    End Enum

    Public Class C1FlexGridClassic
        Inherits UserControl
        Implements ISupportInitialize

        Private Class GridRow
            Public Cells() As String
            Public Colors() As Color
            Public Aligns() As DataGridViewContentAlignment
            Public Data As Object
            Public Hidden As Boolean
        End Class

        Private Class GridCol
            Public Hidden As Boolean
            Public Width As Integer = 80
            Public Format As String = ""
            Public DataType As Type
            Public Align As DataGridViewContentAlignment
        End Class

        Private ReadOnly mView As New DataGridView()
        Private ReadOnly mRowList As New List(Of GridRow)
        Private ReadOnly mColList As New List(Of GridCol)
        Private mFixedRows As Integer = 1
        Private mFixedCols As Integer
        Private mRow As Integer = -1
        Private mCol As Integer = -1
        Private mSyncing As Boolean
        Private mEditable As EditableSettings = EditableSettings.flexEDNone
        Private mExtendLastCol As Boolean
        Private mSelectionMode As SelModeSettings
        Private mColumnInfo As String = ""
        Private mSort As SortSettings
        Private mSel() As Integer = {0, 0, Integer.MaxValue, 0}

        Public Event BeforeEdit(sender As Object, e As RowColEventArgs)
        Public Event AfterEdit(sender As Object, e As RowColEventArgs)

        Public Sub New()
            With mView
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .ReadOnly = True
            End With
            Controls.Add(mView)
            AddHandler mView.CellBeginEdit, AddressOf View_CellBeginEdit
            AddHandler mView.CellEndEdit, AddressOf View_CellEndEdit
            AddHandler mView.CellFormatting, AddressOf View_CellFormatting
            AddHandler mView.CurrentCellChanged, AddressOf View_CurrentCellChanged
            AddHandler mView.CellMouseDown, AddressOf View_CellMouseDown
            AddHandler mView.EditingControlShowing, AddressOf View_EditingControlShowing
            AddHandler mView.SizeChanged, Sub(s, e) ExtendLast()
            AddHandler mView.Click, Sub(s, e) OnClick(e)
            AddHandler mView.DoubleClick, Sub(s, e) OnDoubleClick(e)
            For c = 1 To 10
                mColList.Add(New GridCol())
            Next
            mRowList.Add(NewRow())
            RebuildView()
        End Sub

        ' ---- designer properties (kept; a few are applied to the display) ----
        Public Property StyleInfo As String = ""
        ''' <summary>
        ''' ExplorerBar is only kept. Clicking a column header never sorts here, since every column
        ''' is made not sortable. In the real grid, SortShow lets the user sort by clicking a
        ''' header.
        ''' </summary>
        Public Property ExplorerBar As ExplorerBarSettings
        Public Property GridColorFixed As Color
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer
        Public Property TreeColor As Color
        Public Property VisualStyle As VisualStyle
        Public Property FocusRect As FocusRectEnum
        Public Property TabBehavior As Integer

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Leading number (before the first comma) sets Cols; the rest is kept as given.</summary>
        Public Property ColumnInfo As String
            Get
                Return mColumnInfo
            End Get
            Set(value As String)
                mColumnInfo = If(value, "")
                Dim n As Integer
                If Integer.TryParse(mColumnInfo.Split(","c)(0).Trim(), n) Then Cols = n
            End Set
        End Property

        Public Property ExtendLastCol As Boolean
            Get
                Return mExtendLastCol
            End Get
            Set(value As Boolean)
                mExtendLastCol = value
                ApplyAllCols()
            End Set
        End Property

        Public Property RowHeightMin As Integer
            Get
                Return mView.RowTemplate.Height
            End Get
            Set(value As Integer)
                If value > 0 Then mView.RowTemplate.Height = value
            End Set
        End Property

        Public Property ScrollBars As System.Windows.Forms.ScrollBars
            Get
                Return mView.ScrollBars
            End Get
            Set(value As System.Windows.Forms.ScrollBars)
                mView.ScrollBars = value
            End Set
        End Property

        Public Property SelectionMode As SelModeSettings
            Get
                Return mSelectionMode
            End Get
            Set(value As SelModeSettings)
                mSelectionMode = value
                mView.SelectionMode = If(value = SelModeSettings.ByRow, DataGridViewSelectionMode.FullRowSelect,
                                         DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        Public Property Editable As EditableSettings
            Get
                Return mEditable
            End Get
            Set(value As EditableSettings)
                mEditable = value
                mView.ReadOnly = (value = EditableSettings.flexEDNone)
            End Set
        End Property

        ' Only a colour set on the grid itself reaches the cells (not one inherited from the parent).
        Public Overrides Property BackColor As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(value As Color)
                MyBase.BackColor = value
                mView.BackgroundColor = value
                mView.DefaultCellStyle.BackColor = value
            End Set
        End Property

        ' ---- size and cells ----
        Public ReadOnly Property FixedRows As Integer
            Get
                ' FixedRows is read-only in this stub and starts at 1; it only drops when Rows is
                ' set below it. In the real grid, FixedRows can be set directly.
                Return mFixedRows
            End Get
        End Property

        ''' <summary>
        ''' Fixed columns here only get the control colour and refuse edits, and they scroll with
        ''' the other columns. In the real grid, fixed columns stay in place while the rest scroll.
        ''' </summary>
        Public Property FixedCols As Integer
            Get
                Return mFixedCols
            End Get
            Set(value As Integer)
                mFixedCols = Math.Max(0, value)
                ApplyAllCols()
            End Set
        End Property

        ''' <summary>Row count including the fixed row. Below FixedRows, FixedRows drops to the new count.</summary>
        Public Property Rows As Integer
            Get
                Return mRowList.Count
            End Get
            Set(value As Integer)
                value = Math.Max(0, value)
                If value < mRowList.Count Then mRowList.RemoveRange(value, mRowList.Count - value)
                Do While mRowList.Count < value
                    mRowList.Add(NewRow())
                Loop
                If mRow >= value Then mRow = -1
                If value < mFixedRows Then
                    mFixedRows = value
                    RebuildView()
                Else
                    SyncRowCount()
                End If
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return mColList.Count
            End Get
            Set(value As Integer)
                value = Math.Max(0, value)
                If value < mColList.Count Then mColList.RemoveRange(value, mColList.Count - value)
                Do While mColList.Count < value
                    mColList.Add(New GridCol())
                Loop
                For Each gr In mRowList
                    Dim old = gr.Cells.Length
                    ReDim Preserve gr.Cells(value - 1)
                    ReDim Preserve gr.Colors(value - 1)
                    ReDim Preserve gr.Aligns(value - 1)
                    For c = old To value - 1
                        gr.Cells(c) = ""
                    Next
                Next
                If mCol >= value Then mCol = -1
                RebuildView()
            End Set
        End Property

        ''' <summary>Cell text. A value set is stored as CStr(value) (Nothing/DBNull as "").</summary>
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return mRowList(row).Cells(col)
            End Get
            Set(value As Object)
                Dim s As String = If(value Is Nothing OrElse TypeOf value Is DBNull, "", CStr(value))
                mRowList(row).Cells(col) = s
                If row < mFixedRows Then
                    mView.Columns(col).HeaderText = s
                ElseIf row - mFixedRows < mView.Rows.Count Then
                    Quiet(Sub() mView.Rows(row - mFixedRows).Cells(col).Value = s)
                End If
            End Set
        End Property

        ''' <summary>Appends a row whose cells come from the tab-separated line.</summary>
        Public Sub AddItem(line As String)
            Dim gr = NewRow()
            Dim parts = If(line, "").Split(ControlChars.Tab)
            For c = 0 To Math.Min(parts.Length, gr.Cells.Length) - 1
                gr.Cells(c) = parts(c)
            Next
            mRowList.Add(gr)
            If mRowList.Count > mFixedRows Then Quiet(Sub() AddViewRow(gr))
        End Sub

        Public Property RowData(row As Integer) As Object
            Get
                Return mRowList(row).Data
            End Get
            Set(value As Object)
                mRowList(row).Data = value
            End Set
        End Property

        Public Property RowHidden(row As Integer) As Boolean
            Get
                Return mRowList(row).Hidden
            End Get
            Set(value As Boolean)
                mRowList(row).Hidden = value
                Dim vr = row - mFixedRows
                If vr >= 0 AndAlso vr < mView.Rows.Count Then Quiet(Sub() mView.Rows(vr).Visible = Not value)
            End Set
        End Property

        Public Property ColHidden(col As Integer) As Boolean
            Get
                Return mColList(col).Hidden
            End Get
            Set(value As Boolean)
                mColList(col).Hidden = value
                ApplyCol(col)
            End Set
        End Property

        ''' <summary>Column width in pixels.</summary>
        Public Property ColWidth(col As Integer) As Integer
            Get
                Return mColList(col).Width
            End Get
            Set(value As Integer)
                mColList(col).Width = Math.Max(1, value)
                ApplyCol(col)
            End Set
        End Property

        ''' <summary>Display format (VB Format) for numeric cell text; the stored text is unchanged.</summary>
        Public Property ColFormat(col As Integer) As String
            Get
                Return mColList(col).Format
            End Get
            Set(value As String)
                mColList(col).Format = If(value, "")
                If col < mView.Columns.Count Then mView.InvalidateColumn(col)
            End Set
        End Property

        Public Property ColAlignment(col As Integer) As TextAlignEnum
            Get
                Return CType(Math.Max(0, Array.IndexOf(mAligns, mColList(col).Align)), TextAlignEnum)
            End Get
            Set(value As TextAlignEnum)
                mColList(col).Align = ToAlignment(value)
                ApplyCol(col)
            End Set
        End Property

        ''' <summary>
        ''' The data type is only stored, and cells always stay text. The real grid converts cell
        ''' values to the column's data type.
        ''' </summary>
        Public Property ColDataType(col As Integer) As Type
            Get
                Return mColList(col).DataType
            End Get
            Set(value As Type)
                mColList(col).DataType = value
            End Set
        End Property

        ''' <summary>Sets a cell property over the range: a Color for flexcpBackColor, a TextAlignEnum for flexcpAlignment.</summary>
        Public WriteOnly Property Cell(setting As CellPropertySettings, row1 As Integer, col1 As Integer,
                                       row2 As Integer, col2 As Integer) As Object
            Set(value As Object)
                Dim align = If(TypeOf value Is TextAlignEnum, ToAlignment(CType(value, TextAlignEnum)), DataGridViewContentAlignment.NotSet)
                For r = Math.Max(0, Math.Min(row1, row2)) To Math.Min(Math.Max(row1, row2), mRowList.Count - 1)
                    For c = Math.Max(0, Math.Min(col1, col2)) To Math.Min(Math.Max(col1, col2), mColList.Count - 1)
                        If setting = CellPropertySettings.flexcpBackColor Then
                            mRowList(r).Colors(c) = CType(value, Color)
                        Else
                            mRowList(r).Aligns(c) = align
                        End If
                    Next
                    If r < mFixedRows Then
                        ApplyAllCols()
                    ElseIf r - mFixedRows < mView.Rows.Count Then
                        Dim gr = mRowList(r), vr = r - mFixedRows
                        Quiet(Sub() ApplyRow(vr, gr))
                    End If
                Next
            End Set
        End Property

        ''' <summary>Sizes columns col1..col2 to their widest visible text.</summary>
        Public Shadows Sub AutoSize(col1 As Integer, col2 As Integer)
            For c = Math.Max(0, col1) To Math.Min(col2, mColList.Count - 1)
                Dim w = 20
                For Each gr In mRowList
                    If Not gr.Hidden Then w = Math.Max(w, TextRenderer.MeasureText(FormatText(c, gr.Cells(c)), mView.Font).Width + 10)
                Next
                ColWidth(c) = w
            Next
            ' Mono keeps its old horizontal scroll position when columns get narrower; moving the
            ' current cell to the first visible column and back scrolls the grid home.
            Dim cur = mView.CurrentCell
            Dim col = Enumerable.Range(0, mView.Columns.Count).Where(Function(i) mView.Columns(i).Visible).DefaultIfEmpty(-1).First()
            Dim row = Enumerable.Range(0, mView.Rows.Count).Where(Function(i) mView.Rows(i).Visible).DefaultIfEmpty(-1).First()
            If cur IsNot Nothing Then row = cur.RowIndex
            If col >= 0 AndAlso row >= 0 Then
                Quiet(Sub()
                          mView.CurrentCell = mView.Rows(row).Cells(col)
                          mView.CurrentCell = cur
                      End Sub)
            End If
        End Sub

        ' ---- current cell and scrolling ----
        ''' <summary>Current row (-1 for none). Setting a data row makes it current and visible in the display.</summary>
        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(value As Integer)
                mRow = value
                ShowCurrent()
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mCol
            End Get
            Set(value As Integer)
                mCol = value
                ShowCurrent()
            End Set
        End Property

        Public Property TopRow As Integer
            Get
                Return Math.Max(mView.FirstDisplayedScrollingRowIndex, 0) + mFixedRows
            End Get
            Set(value As Integer)
                Dim vr = value - mFixedRows
                If vr >= 0 AndAlso vr < mView.Rows.Count AndAlso mView.Rows(vr).Visible Then
                    Quiet(Sub() mView.FirstDisplayedScrollingRowIndex = vr)
                End If
            End Set
        End Property

        ' ---- searching, summing, sorting ----
        ''' <summary>First row >= startRow whose cell text in col equals text; -1 when none.</summary>
        Public Function FindRow(text As String, startRow As Integer, col As Integer) As Integer
            For r = Math.Max(0, startRow) To mRowList.Count - 1
                If String.Equals(mRowList(r).Cells(col), If(text, "")) Then Return r
            Next
            Return -1
        End Function

        ''' <summary>First row >= startRow whose cell text in col matches the regular expression; -1 when none.
        ''' The Boolean argument is accepted and has no effect.</summary>
        Public Function FindRowRegex(pattern As String, startRow As Integer, col As Integer, flag As Boolean) As Integer
            Dim rx As New Regex(If(pattern, ""))
            For r = Math.Max(0, startRow) To mRowList.Count - 1
                If rx.IsMatch(mRowList(r).Cells(col)) Then Return r
            Next
            Return -1
        End Function

        ''' <summary>Sum of the numeric cell text in the range ("1,234" counts 1234; other text counts 0).</summary>
        Public Function Aggregate(func As AggregateEnum, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As Double
            Dim total As Double
            For r = Math.Max(0, Math.Min(row1, row2)) To Math.Min(Math.Max(row1, row2), mRowList.Count - 1)
                For c = Math.Max(0, Math.Min(col1, col2)) To Math.Min(Math.Max(col1, col2), mColList.Count - 1)
                    Dim d As Double
                    If Double.TryParse(mRowList(r).Cells(c), NumberStyles.Any, CultureInfo.InvariantCulture, d) Then total += d
                Next
            Next
            Return total
        End Function

        ''' <summary>Remembers the range that Sort works on (rows row1..row2, keyed on col1).</summary>
        Public Overloads Sub [Select](row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            mSel = {Math.Min(row1, row2), Math.Min(col1, col2), Math.Max(row1, row2), Math.Max(col1, col2)}
        End Sub

        ''' <summary>flexSortStringAscending sorts the selected rows (ordinal, stable) by the selection's first column.</summary>
        Public Property Sort As SortSettings
            Get
                Return mSort
            End Get
            Set(value As SortSettings)
                mSort = value
                If value <> SortSettings.flexSortStringAscending Then Return
                Dim r1 = Math.Max(mSel(0), mFixedRows), r2 = Math.Min(mSel(2), mRowList.Count - 1), key = mSel(1)
                If r2 <= r1 OrElse key >= mColList.Count Then Return
                Dim sorted = mRowList.GetRange(r1, r2 - r1 + 1).OrderBy(Function(g) g.Cells(key), StringComparer.Ordinal).ToList()
                For i = 0 To sorted.Count - 1
                    mRowList(r1 + i) = sorted(i)
                Next
                Quiet(Sub()
                          For r = r1 To r2
                              ApplyRow(r - mFixedRows, mRowList(r))
                          Next
                      End Sub)
            End Set
        End Property

        ' ---- display (DataGridView) ----
        Private Function NewRow() As GridRow
            Dim n = mColList.Count
            Dim gr As New GridRow With {.Cells = New String(n - 1) {}, .Colors = New Color(n - 1) {},
                                        .Aligns = New DataGridViewContentAlignment(n - 1) {}}
            For c = 0 To n - 1
                gr.Cells(c) = ""
            Next
            Return gr
        End Function

        ' Runs a change to the DataGridView without taking its current-cell moves as the user's.
        Private Sub Quiet(action As Action)
            Dim was = mSyncing
            mSyncing = True
            Try
                action()
            Finally
                mSyncing = was
            End Try
        End Sub

        Private Sub RebuildView()
            Quiet(Sub()
                      mView.Rows.Clear()
                      mView.Columns.Clear()
                      For c = 0 To mColList.Count - 1
                          mView.Columns.Add(New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable})
                      Next
                      ApplyAllCols()
                      mView.ColumnHeadersVisible = mFixedRows > 0
                  End Sub)
            SyncRowCount()
        End Sub

        Private Sub SyncRowCount()
            If mView.Columns.Count = 0 Then Return
            Dim want = mRowList.Count - mFixedRows
            Quiet(Sub()
                      If want <= 0 Then mView.Rows.Clear()
                      Do While mView.Rows.Count > want
                          mView.Rows.RemoveAt(mView.Rows.Count - 1)
                      Loop
                      Do While mView.Rows.Count < want
                          AddViewRow(mRowList(mView.Rows.Count + mFixedRows))
                      Loop
                  End Sub)
        End Sub

        Private Sub AddViewRow(gr As GridRow)
            If mView.Columns.Count = 0 Then Return
            Dim i = mView.Rows.Add()
            ApplyRow(i, gr)
        End Sub

        Private Sub ApplyRow(vr As Integer, gr As GridRow)
            Dim row = mView.Rows(vr)
            For c = 0 To Math.Min(gr.Cells.Length, mView.Columns.Count) - 1
                row.Cells(c).Value = gr.Cells(c)
                row.Cells(c).Style.BackColor = gr.Colors(c)
                row.Cells(c).Style.Alignment = gr.Aligns(c)
            Next
            If row.Visible = gr.Hidden Then row.Visible = Not gr.Hidden
        End Sub

        Private Sub ApplyAllCols()
            For c = 0 To mView.Columns.Count - 1
                ApplyCol(c)
            Next
        End Sub

        Private Sub ApplyCol(c As Integer)
            If c >= mView.Columns.Count Then Return
            Dim gc = mColList(c), vc = mView.Columns(c)
            Dim hasHeader = mFixedRows > 0 AndAlso mRowList.Count > 0
            vc.HeaderText = If(hasHeader, mRowList(0).Cells(c), "")
            vc.HeaderCell.Style.Alignment = If(hasHeader, mRowList(0).Aligns(c), DataGridViewContentAlignment.NotSet)
            vc.Visible = Not gc.Hidden
            vc.Width = gc.Width
            vc.DefaultCellStyle.BackColor = If(c < mFixedCols, SystemColors.Control, Color.Empty)
            vc.DefaultCellStyle.Alignment = gc.Align
            ExtendLast()
        End Sub

        ' ExtendLastCol: the last visible column takes up the room left (Fill columns misbehave on Mono).
        Private Sub ExtendLast()
            Dim last = mView.Columns.Count - 1
            Do While last >= 0 AndAlso Not mView.Columns(last).Visible
                last -= 1
            Loop
            If Not mExtendLastCol OrElse last < 0 Then Return
            Dim room = mView.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 2
            For c = 0 To last - 1
                If mView.Columns(c).Visible Then room -= mView.Columns(c).Width
            Next
            mView.Columns(last).Width = Math.Max(mColList(last).Width, room)
        End Sub

        Private Shared ReadOnly mAligns() As DataGridViewContentAlignment =
            {DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight}

        Private Shared Function ToAlignment(value As TextAlignEnum) As DataGridViewContentAlignment
            Return If(value >= 0 AndAlso value < mAligns.Length, mAligns(value), DataGridViewContentAlignment.NotSet)
        End Function

        Private Function FormatText(col As Integer, text As String) As String
            Dim fmt = mColList(col).Format
            Dim d As Double
            If fmt <> "" AndAlso Double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, d) Then
                Return Microsoft.VisualBasic.Format(d, fmt)
            End If
            Return text
        End Function

        Private Sub ShowCurrent()
            Dim vr = mRow - mFixedRows
            Quiet(Sub()
                      If mRow < 0 Then
                          mView.CurrentCell = Nothing
                          Return
                      End If
                      If vr < 0 OrElse vr >= mView.Rows.Count OrElse Not mView.Rows(vr).Visible Then Return
                      Dim c = mCol
                      If c < 0 OrElse c >= mView.Columns.Count OrElse Not mView.Columns(c).Visible Then
                          c = -1
                          For i = 0 To mView.Columns.Count - 1
                              If mView.Columns(i).Visible Then c = i : Exit For
                          Next
                      End If
                      If c >= 0 Then mView.CurrentCell = mView.Rows(vr).Cells(c)
                  End Sub)
        End Sub

        Private Sub View_CurrentCellChanged(sender As Object, e As EventArgs)
            If mSyncing OrElse mView.CurrentCell Is Nothing Then Return
            mRow = mView.CurrentCell.RowIndex + mFixedRows
            mCol = mView.CurrentCell.ColumnIndex
        End Sub

        Private Sub View_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            mRow = e.RowIndex + mFixedRows
            mCol = e.ColumnIndex
        End Sub

        Private Sub View_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
            If mEditable = EditableSettings.flexEDNone OrElse e.ColumnIndex < mFixedCols Then
                e.Cancel = True
                Return
            End If
            Dim args As New RowColEventArgs(e.RowIndex + mFixedRows, e.ColumnIndex)
            RaiseEvent BeforeEdit(Me, args)
            e.Cancel = args.Cancel
        End Sub

        Private Sub View_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
            Dim r = e.RowIndex + mFixedRows
            If r >= mRowList.Count OrElse e.ColumnIndex >= mColList.Count Then Return
            Dim v = mView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            mRowList(r).Cells(e.ColumnIndex) = If(v Is Nothing OrElse TypeOf v Is DBNull, "", CStr(v))
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, e.ColumnIndex))
        End Sub

        ' Mono's DataGridView leaves Enter and Tab to the editing box, so they would not end the edit.
        Private Sub View_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
            RemoveHandler e.Control.KeyDown, AddressOf Editor_KeyDown
            AddHandler e.Control.KeyDown, AddressOf Editor_KeyDown
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter AndAlso e.KeyCode <> Keys.Tab Then Return
            e.Handled = True
            mView.EndEdit()
            If e.KeyCode <> Keys.Enter OrElse mView.CurrentCell Is Nothing Then Return
            Dim r = mView.CurrentCell.RowIndex + 1
            Do While r < mView.Rows.Count AndAlso Not mView.Rows(r).Visible
                r += 1
            Loop
            If r < mView.Rows.Count Then mView.CurrentCell = mView.Rows(r).Cells(mView.CurrentCell.ColumnIndex)
        End Sub

        Private Sub View_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.ColumnIndex < 0 OrElse e.ColumnIndex >= mColList.Count OrElse e.RowIndex < 0 Then Return
            If mColList(e.ColumnIndex).Format = "" OrElse e.Value Is Nothing Then Return
            e.Value = FormatText(e.ColumnIndex, CStr(e.Value))
            e.FormattingApplied = True
        End Sub

    End Class

End Namespace
