Option Strict Off
Option Explicit On

''' <summary>
''' The program's start: connect, set the globals, run the main window.
''' </summary>
Public Module modMain

    Public Sub Main()
        Application.EnableVisualStyles()
        If Not InitApp() Then Exit Sub
        Application.Run(New fmAP401)
    End Sub

    ''' <summary>
    ''' Open goFC from the settings and set the globals from the params table.
    ''' </summary>
    Public Function InitApp() As Boolean
        On Error GoTo ErrHand
        Dim v As Object = Nothing
        gCalendar = "yyyy/MM/dd"
        gAmtFmt = "#,##0"
        gUserID = Environment.UserName
        gLOGFile = App.Path & "\LOG\" & App.EXEName & ".LOG"
        gERRFile = App.Path & "\LOG\" & App.EXEName & ".ERR"
        goFC = New FitsConnection(My.Settings.ConnectionString)
        If Not goFC.GetParamValue("OPDate", v) Then v = Today
        gOPDate = FormatFS(v, "YYYY/MM/DD")
        v = ""
        goFC.GetParamValue("StoreID", v)
        gStoreID = v
        v = ""
        goFC.GetParamValue("CustApp", v)
        gvCustApp = v
        Return True
ErrHand:
        ErrorProc("InitApp")
        Return False
    End Function

End Module
