Option Explicit On
Option Strict On

Imports System.Text
Imports System.Runtime.InteropServices.Marshal

''' <summary>
''' Expose RecordSet (ADO) methods and define methods, properties.
''' </summary>
Public Interface IRecordSetBase

#Region "IRecordSet"
    '
    'this section expose RecordSet (old ADO version 2.0 , 2.5) methods, do not edit code in this section.
    'When need new method: Edit original code send back.
    '---------------------------------------------------------------------
    ''' <summary>
    ''' Return the field's Value with the <paramref name="FieldName">field name</paramref>
    ''' </summary>
    ''' <param name="FieldName">field name to return the Value</param>
    ''' <returns>Value of field with FieldName</returns>
    Default ReadOnly Property Item(ByVal FieldName As String) As String
    ''' <summary>
    ''' Return the field's Value with the <paramref name="Index"><i>0 Based</i> field index</paramref>
    ''' </summary>
    ''' <param name="Index"><i>0 Based</i> field index</param>
    ''' <returns>Value of field with field index</returns>
    Default ReadOnly Property Item(ByVal Index As Integer) As String
    ''' <summary>
    ''' Act with RecordSet.EOF property.
    ''' <para>Return <c>True </c>when: before first record or after last record.</para>
    ''' Use MoveFirst,MoveLast, MoveNext, MovePrevious for change the EOF.
    ''' </summary>
    ReadOnly Property EOF() As Boolean
    'Do not change the order of methods
    Function MoveNext() As Boolean
    Function MovePrevious() As Boolean
    Function MoveLast() As Boolean
    Function MoveFirst() As Boolean

    ''' <summary>
    ''' Return number of fields in RecordSet
    ''' </summary>
    ''' <returns>Positive integer, number of fields in RecordSet</returns>
    ReadOnly Property FieldCount() As Integer
#End Region

#Region "IRecordSetInfo"
    '
    'This section define new methods use specific for RecordSet. 
    'Do not change method name. Add new method in this section. Remember add method in the IRecordSetBase.vb file.
    '----------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Return field data type (time, text, numeric) for supporting convert to other data type.
    ''' </summary>
    ''' <param name="Index"><i>0 Based</i> field index</param>
    ''' <returns>FitsDataType: the field data type.</returns>
    ReadOnly Property DataType(ByVal Index As Integer) As FitsDataType
    ''' <summary>
    ''' Return <i>0 Based</i> index of field in RecordSet.
    ''' </summary>
    ''' <param name="psFieldName">Name of need get index field</param>
    ''' <returns><i>0 Based</i> index of field, if Not<c> -1</c>, else return <c>-1</c></returns>
    ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer
#End Region

#Region "IAdd-ons functions"
    ''' <summary>
    ''' Check RecordSet is nothing
    ''' </summary>
    ''' <returns>Return True when RecordSet is Nothing</returns>
    ''' <remarks>When RecordSet is Nothing RecordSet has another property is Nothing</remarks>
    ReadOnly Property IsNull() As Boolean

    ''' <summary>
    ''' Write all RecordSet data to Text File
    ''' </summary>
    ''' <param name="psFileName">Path File name save data</param>
    ''' <param name="psTableName">Name of table for store data in   </param>
    ''' <param name="pbQuot">If set <c>True</c> add ' to value to avoid value double type change to numeric, if <c>False</c> not add</param>
    ''' <param name="psSeparator">Separate string</param>
    ''' <returns>True if write complete, Or throw error</returns>
    Function WriteToFile(ByVal psFileName As String, _
                         Optional ByVal psTableName As String = "", _
                         Optional ByVal pbAppend As Boolean = False, _
                         Optional ByVal pbQuot As Boolean = True, _
                         Optional ByVal psSeparator As String = ",") As Boolean

    ''' <summary>
    ''' Write all RecordSet data to Text File
    ''' </summary>
    ''' <param name="psFileName">Path File name save data</param>
    ''' <param name="pEncoding">Define the text line Encoding</param>
    ''' <param name="psTableName">Name of table for store data in   </param>
    ''' <param name="pbQuot">If set <c>True</c> add ' to value to avoid value double type change to numeric, if <c>False</c> not add</param>
    ''' <param name="psSeparator">Separate string</param>
    ''' <returns>True if write complete, Or throw error</returns>
    Function WriteToFile(ByVal psFileName As String, _
                         ByVal pEncoding As Encoding, _
                         Optional ByVal psTableName As String = "", _
                         Optional ByVal pbAppend As Boolean = False, _
                         Optional ByVal pbQuot As Boolean = True, _
                         Optional ByVal psSeparator As String = ",") As Boolean

    ''' <summary>
    ''' Write all RecordSet data to a line in String
    ''' </summary>
    ''' <param name="psSeparator">Separate string</param>
    ''' <returns>Line holding the RecordSet data</returns>
    Function WriteToLine( _
                         Optional ByVal pbQuot As Boolean = True, _
                         Optional ByVal psSeparator As String = ",") As String

#End Region

#Region "CSV"
    Function WriteToCSV(ByVal psFileName As String _
                         , Optional ByVal psTableName As String = "" _
                         , Optional ByVal pbAppend As Boolean = False) As Boolean
#End Region
End Interface
