Option Strict Off
Option Explicit On
Imports System.IO
Imports Npgsql

''' <summary>
''' The program's database layer: one PostgreSQL connection (goFC) shared by every form, the
''' params table and the grid and backup helpers built on it.
''' </summary>
Public Module FitsDB

    Public goFC As FitsConnection

    ''' <summary>
    ''' Store a param, replacing its old value.
    ''' </summary>
    Public Function SetParamValue(ByVal psName As String, ByVal pvValue As Object) As Boolean
        goFC.ExecuteParams("INSERT INTO PARAMS (ParamName, ParamValue) VALUES (@p0, @p1) " & _
                           "ON CONFLICT (ParamName) DO UPDATE SET ParamValue = EXCLUDED.ParamValue", psName, CStr(pvValue))
        Return True
    End Function

    ''' <summary>
    ''' Run the SQL and put its rows under the grid's header row, a column per field.
    ''' </summary>
    Public Sub FGLoad(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal psSQL As String)
        Dim rs As FitsRS = goFC.Execute(psSQL)
        pFG.Rows = 1
        If pFG.Cols < rs.FieldCount Then pFG.Cols = rs.FieldCount
        Do While Not rs.EOF
            pFG.AddItem(rs.WriteToLine(False, vbTab))
            rs.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Write the day's transactions (PRODI and ORDERI of that OPDate, PRODRPT of that date) into
    ''' one text file, each line led by its table name.
    ''' </summary>
    Public Function DailyTXNbackup(ByVal pvDate As Object, ByVal psFile As String) As Boolean
        On Error GoTo ErrHand
        Dim vDate As Date = CVDate(pvDate)
        Directory.CreateDirectory(Path.GetDirectoryName(psFile))
        goFC.ExecuteParams("SELECT * FROM PRODI WHERE OPDate = @p0 ORDER BY RNo", vDate).WriteToFile(psFile, "PRODI", True)
        goFC.ExecuteParams("SELECT * FROM ORDERI WHERE OPDate = @p0 ORDER BY RNo", vDate).WriteToFile(psFile, "ORDERI", True)
        goFC.ExecuteParams("SELECT * FROM PRODRPT WHERE ProdDate = @p0 ORDER BY RNo", vDate).WriteToFile(psFile, "PRODRPT", True)
        Return True
ErrHand:
        WriteLog("DailyTXNbackup: " & Err.Description)
        Return False
    End Function

End Module

''' <summary>
''' The connection behind goFC: runs SQL on PostgreSQL and hands back the rows as a FitsRS.
''' </summary>
Public Class FitsConnection
    Implements IConnection

    Private mConn As NpgsqlConnection
    Private mTrans As NpgsqlTransaction

    Public Sub New(ByVal psConnectionString As String)
        mConn = New NpgsqlConnection(psConnectionString)
        mConn.Open()
    End Sub

    ''' <summary>
    ''' Run the SQL; piRecAffected gets the number of rows a DELETE, INSERT or UPDATE touched.
    ''' </summary>
    Public Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As FitsRS
        Return ExecuteCommand(NewCommand(psSQL), piRecAffected)
    End Function

    Private Function IConnection_Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase Implements IConnection.Execute
        Return Execute(psSQL, piRecAffected)
    End Function

    ''' <summary>
    ''' Run SQL whose values are given as parameters @p0, @p1, ... in order.
    ''' </summary>
    Public Function ExecuteParams(ByVal psSQL As String, ByVal ParamArray pvValues() As Object) As FitsRS
        Dim cmd As NpgsqlCommand = NewCommand(psSQL)
        For i As Integer = 0 To pvValues.Length - 1
            cmd.Parameters.AddWithValue("p" & i, If(pvValues(i), DBNull.Value))
        Next
        Return ExecuteCommand(cmd, 0)
    End Function

    Private Function NewCommand(ByVal psSQL As String) As NpgsqlCommand
        Return New NpgsqlCommand(psSQL, mConn, mTrans)
    End Function

    Private Function ExecuteCommand(ByVal cmd As NpgsqlCommand, ByRef piRecAffected As Integer) As FitsRS
        Using cmd
            Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                Dim rs As New FitsRS(dr)
                piRecAffected = dr.RecordsAffected
                Return rs
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A quoted date literal for the SQL, from a Date or a date string.
    ''' </summary>
    Public Function QuotDate(ByVal pvDate As Object) As String
        Return "'" & Format(CVDate(pvDate), "yyyy-MM-dd") & "'"
    End Function

    Public Sub BeginTrans()
        mTrans = mConn.BeginTransaction()
    End Sub

    Public Sub CommitTrans()
        mTrans.Commit()
        mTrans = Nothing
    End Sub

    Public Sub RollbackTrans()
        mTrans.Rollback()
        mTrans = Nothing
    End Sub

    ''' <summary>
    ''' Read a param; False when the params table has no such name.
    ''' </summary>
    Public Function GetParamValue(ByVal psName As String, ByRef pvValue As Object) As Boolean
        Dim rs As FitsRS = ExecuteParams("SELECT ParamValue FROM PARAMS WHERE ParamName = @p0", psName)
        If rs.EOF Then Return False
        pvValue = rs("ParamValue")
        Return True
    End Function

End Class
