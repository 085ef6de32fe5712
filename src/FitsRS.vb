Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Globalization

''' <summary>
''' The rows of one query, read whole, with a current-record cursor. Values read as strings:
''' "" for NULL and for a field the query did not return, dates as yyyy/MM/dd and timestamps as
''' yyyy/MM/dd HH:mm:ss.
''' </summary>
Public Class FitsRS
    Implements IRecordSetBase

    ''' <summary>
    ''' Field names in query order. Their count is FieldCount, and IndexOf searches them ignoring
    ''' case.
    ''' </summary>
    Private mNames As New List(Of String)
    Private mTypes As New List(Of Type)
    ''' <summary>
    ''' Each row is stored already converted by ToText, so no later read goes back to the data
    ''' reader.
    ''' </summary>
    Private mRows As New List(Of String())
    ''' <summary>
    ''' Cursor into mRows. It starts at 0, the first row, and can step one place past either end (-1
    ''' or mRows.Count), where EOF is True.
    ''' </summary>
    Private mPos As Integer
    ''' <summary>
    ''' True only when the reader had no columns at all. A query that has columns but returns no
    ''' rows leaves it False.
    ''' </summary>
    Private mIsNull As Boolean

    ''' <summary>
    ''' Reads every row up front, because FitsConnection.ExecuteCommand disposes the reader as soon
    ''' as this constructor returns.
    ''' </summary>
    Public Sub New(ByVal dr As System.Data.IDataReader)
        Dim i As Integer
        mIsNull = (dr.FieldCount = 0)
        For i = 0 To dr.FieldCount - 1
            mNames.Add(dr.GetName(i))
            mTypes.Add(dr.GetFieldType(i))
        Next
        Do While dr.Read()
            Dim vRow(dr.FieldCount - 1) As String
            For i = 0 To dr.FieldCount - 1
                vRow(i) = ToText(dr.GetValue(i))
            Next
            mRows.Add(vRow)
        Loop
    End Sub

    Private Shared Function ToText(ByVal pvValue As Object) As String
        If IsDBNull(pvValue) Then Return ""
        If TypeOf pvValue Is Date Then
            ' The backslash makes the slash a literal, so the separator stays "/" whatever the
            ' culture's date separator is. A value at exactly midnight keeps only the date part.
            If CDate(pvValue).TimeOfDay.Ticks = 0 Then Return CDate(pvValue).ToString("yyyy\/MM\/dd")
            Return CDate(pvValue).ToString("yyyy\/MM\/dd HH:mm:ss")
        End If
        ' Invariant culture keeps the decimal point as "." for every number.
        Return Convert.ToString(pvValue, CultureInfo.InvariantCulture)
    End Function

    Default Public ReadOnly Property Item(ByVal FieldName As String) As String Implements IRecordSetBase.Item
        Get
            ' An unknown name gives index -1, which the next property turns into "".
            Return Item(IndexOf(FieldName))
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As String Implements IRecordSetBase.Item
        Get
            ' A cursor at EOF or an index out of range returns "" instead of throwing.
            If EOF OrElse Index < 0 OrElse Index >= mNames.Count Then Return ""
            Return mRows(mPos)(Index)
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean Implements IRecordSetBase.EOF
        Get
            Return mPos < 0 OrElse mPos >= mRows.Count
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IRecordSetBase.MoveNext
        ' Stops at mRows.Count, so repeated calls at the end stay at EOF. From -1 it moves back
        ' onto the first row.
        If mPos < mRows.Count Then mPos += 1
        Return Not EOF
    End Function

    Public Function MovePrevious() As Boolean Implements IRecordSetBase.MovePrevious
        ' Stops at -1, mirroring MoveNext.
        If mPos >= 0 Then mPos -= 1
        Return Not EOF
    End Function

    Public Function MoveLast() As Boolean Implements IRecordSetBase.MoveLast
        ' With no rows this sets -1, so it returns False.
        mPos = mRows.Count - 1
        Return Not EOF
    End Function

    Public Function MoveFirst() As Boolean Implements IRecordSetBase.MoveFirst
        mPos = 0
        Return Not EOF
    End Function

    Public ReadOnly Property FieldCount() As Integer Implements IRecordSetBase.FieldCount
        Get
            Return mNames.Count
        End Get
    End Property

    Public ReadOnly Property DataType(ByVal Index As Integer) As FitsDataType Implements IRecordSetBase.DataType
        Get
            ' Any other type, such as Boolean, maps to Unknown. An Index outside the field list
            ' throws from the List indexer.
            Select Case Type.GetTypeCode(mTypes(Index))
                Case TypeCode.String, TypeCode.Char
                    Return FitsDataType.Text
                Case TypeCode.DateTime
                    Return FitsDataType.DateTime
                Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return FitsDataType.Numeric
                Case Else
                    Return FitsDataType.Unknown
            End Select
        End Get
    End Property

    Public ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer Implements IRecordSetBase.IndexOf
        Get
            ' Returns -1 when no name matches. If names differ only by case, the first one wins.
            Return mNames.FindIndex(Function(s) String.Equals(s, psFieldName, StringComparison.OrdinalIgnoreCase))
        End Get
    End Property

    Public ReadOnly Property IsNull() As Boolean Implements IRecordSetBase.IsNull
        Get
            Return mIsNull
        End Get
    End Property

    Public Sub Close()
        ' Field names are kept, so FieldCount is unchanged. With no rows, position 0 reads as EOF.
        mRows.Clear()
        mPos = 0
    End Sub

    Public Function WriteToFile(ByVal psFileName As String, _
                                Optional ByVal psTableName As String = "", _
                                Optional ByVal pbAppend As Boolean = False, _
                                Optional ByVal pbQuot As Boolean = True, _
                                Optional ByVal psSeparator As String = ",") As Boolean Implements IRecordSetBase.WriteToFile
        Return WriteToFile(psFileName, Encoding.UTF8, psTableName, pbAppend, pbQuot, psSeparator)
    End Function

    Public Function WriteToFile(ByVal psFileName As String, _
                                ByVal pEncoding As Encoding, _
                                Optional ByVal psTableName As String = "", _
                                Optional ByVal pbAppend As Boolean = False, _
                                Optional ByVal pbQuot As Boolean = True, _
                                Optional ByVal psSeparator As String = ",") As Boolean Implements IRecordSetBase.WriteToFile
        ' Writes every row whatever the cursor position. When pbAppend is False, an existing file
        ' is overwritten.
        Using sw As New StreamWriter(psFileName, pbAppend, pEncoding)
            For Each vRow As String() In mRows
                ' The table name leads each line unquoted. DailyTXNbackup relies on this to tell
                ' PRODI, ORDERI and PRODRPT lines apart in one file.
                If psTableName <> "" Then sw.Write(psTableName & psSeparator)
                sw.WriteLine(JoinRow(vRow, pbQuot, psSeparator))
            Next
        End Using
        Return True
    End Function

    ''' <summary>
    ''' The current record as one line.
    ''' </summary>
    Public Function WriteToLine(Optional ByVal pbQuot As Boolean = True, _
                                Optional ByVal psSeparator As String = ",") As String Implements IRecordSetBase.WriteToLine
        If EOF Then Return ""
        ' Uses the same join as WriteToFile. FGLoad calls it with pbQuot False and a tab, so each
        ' field lands in its own grid column.
        Return JoinRow(mRows(mPos), pbQuot, psSeparator)
    End Function

    Private Shared Function JoinRow(ByVal pvRow As String(), ByVal pbQuot As Boolean, ByVal psSeparator As String) As String
        If Not pbQuot Then Return String.Join(psSeparator, pvRow)
        ' With quoting, {"A","1"} and "," give 'A','1'. Without it they give A,1.
        Return "'" & String.Join("'" & psSeparator & "'", pvRow) & "'"
    End Function

    ''' <summary>
    ''' All records as CSV: a line of field names, then a line a record, fields in double quotes.
    ''' </summary>
    Public Function WriteToCSV(ByVal psFileName As String _
                               , Optional ByVal psTableName As String = "" _
                               , Optional ByVal pbAppend As Boolean = False) As Boolean Implements IRecordSetBase.WriteToCSV
        Using sw As New StreamWriter(psFileName, pbAppend, Encoding.UTF8)
            If psTableName <> "" Then sw.WriteLine(CSVLine({psTableName}))
            ' The field-name line is written for every call, even when there are no rows.
            sw.WriteLine(CSVLine(mNames.ToArray()))
            For Each vRow As String() In mRows
                sw.WriteLine(CSVLine(vRow))
            Next
        End Using
        Return True
    End Function

    Private Shared Function CSVLine(ByVal pvRow As String()) As String
        ' A double quote inside a field is doubled, so He said "hi" is written as "He said
        ' ""hi""". Fields are joined as "a","b".
        Return """" & String.Join(""",""", Array.ConvertAll(pvRow, Function(s) s.Replace("""", """"""))) & """"
    End Function

End Class
