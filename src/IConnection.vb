Option Explicit On
Option Strict On

''' <summary>
''' piRecAffected is ByRef, so Execute hands the affected count back through it beside the
''' returned record set.
''' </summary>
Public Interface IConnection

    ''' <summary>
    ''' Execute query use comand  
    ''' </summary>
    ''' <param name="psSQL">SQLQuery or storeProcedure name. If psSQL is blank using  CommandText</param>
    ''' <param name="piRecAffected">Number record affected by query</param>
    ''' <returns>IRecordSetBase (New in every call)</returns>
    Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase

End Interface
