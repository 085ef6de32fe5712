' Stand-in for the VSPrinter 8 ActiveX control (AxVSPrinter8Lib.AxVSPrinter and the VSPrinter8Lib
' enums). Nothing is printed: the control records what is sent to it as text lines, readable through
' Lines, and shows them in a list. Layout properties (fonts, margins, alignment, ...) are only kept.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace VSPrinter8Lib

    Public Enum TextAlignSettings
        taLeftTop = 0
        taCenterTop = 1
        taJustTop = 3
        taCenterBottom = 5
        taJustBottom = 7
        taRightMiddle = 10
        taJustMiddle = 11
    End Enum

    Public Enum OrientationSettings
        orPortrait
        orLandscape
    End Enum

End Namespace

Namespace AxVSPrinter8Lib

    Public Class AxVSPrinter
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly mList As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False,
                                                    .HorizontalScrollbar = True}
        Private mParagraph As String = ""

        Public Sub New()
            Controls.Add(mList)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Everything recorded since StartDoc, one entry per line (table cells joined by tabs).</summary>
        Public ReadOnly Property Lines As New List(Of String)

        Public Property TableSep As String = "|;"
        Public Property TextAlign As VSPrinter8Lib.TextAlignSettings
        Public Property FontSize As Double = 10
        Public Property FontBold As Boolean
        Public Property CurrentY As Double
        Public Property Columns As Integer = 1
        Public Property MarginLeft As Double
        Public Property MarginRight As Double
        Public Property MarginTop As Double
        Public Property Orientation As VSPrinter8Lib.OrientationSettings
        Public Property Device As String = ""

        ''' <summary>Page width in twips: letter paper, 12240 portrait, 15840 landscape.</summary>
        Public ReadOnly Property PageWidth As Double
            Get
                Return If(Orientation = VSPrinter8Lib.OrientationSettings.orLandscape, 15840, 12240)
            End Get
        End Property

        ''' <summary>Clears the recorded lines.</summary>
        Public Sub StartDoc()
            Lines.Clear()
            mList.Items.Clear()
            CurrentY = MarginTop
        End Sub

        Public Sub EndDoc()
        End Sub

        ''' <summary>Setting it records one line.</summary>
        Public Property Paragraph As String
            Get
                Return mParagraph
            End Get
            Set(value As String)
                mParagraph = If(value, "")
                AddLine(mParagraph)
            End Set
        End Property

        ''' <summary>Records each row of Body as a line. Body rows end with TableSep's second character and
        ''' cells are split at its first; the format, header and shading arguments are not used.</summary>
        Public Sub AddTable(Format As String, Header As String, Body As String, Optional HeaderShade As Object = Nothing,
                            Optional BodyShade As Object = Nothing, Optional HeaderOnly As Object = Nothing)
            Dim ts = If(TableSep, "")
            Dim cellSep = If(ts.Length > 0, ts(0), "|"c), rowSep = If(ts.Length > 1, ts(1), ";"c)
            Dim rows = If(Body, "").Split(rowSep)
            Dim n = rows.Length
            If n > 0 AndAlso rows(n - 1) = "" Then n -= 1
            For i = 0 To n - 1
                AddLine(String.Join(ControlChars.Tab, rows(i).Split(cellSep)))
            Next
        End Sub

        Private Sub AddLine(text As String)
            Lines.Add(text)
            mList.Items.Add(text)
        End Sub
    End Class

End Namespace
