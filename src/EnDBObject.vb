Option Strict Off
Option Explicit On

''' <summary>
''' Enum describe data field type support for converting values
''' </summary>
Public Enum FitsDataType As Integer
    ''' <summary>
    ''' An unset FitsDataType is 0, which is Text.
    ''' </summary>
    Text
    Numeric
    DateTime
    Unknown
End Enum
''' <summary>
''' Enum describe database type
''' </summary>
Public Enum DBType As Integer
    ''' <summary>
    ''' Values run MSSQL 1 to Oracle 5; Unknow is 0, so an unset DBType reads as Unknow.
    ''' </summary>
    MSSQL = 1
    Access
    Postgres
    SQLite
    Oracle
    Unknow = 0
End Enum
''' <summary>
''' Enum describe form working mode.
''' </summary>
Public Enum FormMode As Integer
    AddNew
    Update
    Delete
    Browse
    Print
    Init
End Enum
