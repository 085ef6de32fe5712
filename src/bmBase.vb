Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Globalization

''' <summary>
''' The program's shared helpers: conversions, SQL quoting, messages, logs, files and the
''' language layer, with the globals that the start sets.
''' </summary>
Public Module bmBase

    Public gCalendar As String
    Public gUserID As String
    Public gOPDate As String
    Public gvCustApp As String
    Public gAmtFmt As String
    Public gStoreID As String
    Public gLOGFile As String
    Public gERRFile As String
    Public vSQL As String
    Public vMsg As String

    Private mLanguage As Dictionary(Of String, String)

    Public Function CVDate(ByVal pvValue As Object) As Date
        Return CDate(pvValue)
    End Function

    ''' <summary>
    ''' The number in a cell or field: "", Nothing and DBNull give 0, "1,234" gives 1234.
    ''' </summary>
    Public Function ValFS(ByVal pvValue As Object) As Decimal
        Dim d As Decimal
        If pvValue Is Nothing OrElse IsDBNull(pvValue) Then Return 0
        If Not TypeOf pvValue Is String AndAlso IsNumeric(pvValue) Then Return CDec(pvValue)
        If Decimal.TryParse(CStr(pvValue), NumberStyles.Any, CultureInfo.InvariantCulture, d) Then Return d
        Return 0
    End Function

    ''' <summary>
    ''' Format with the VB6-style patterns of the code: YYYY/MM/DD and YYYYMMDD on dates, HH:mm on
    ''' a time string, number patterns such as gAmtFmt on numbers.
    ''' </summary>
    Public Function FormatFS(ByVal pvValue As Object, ByVal psFmt As String) As String
        Dim sFmt As String = psFmt.Replace("YYYY", "yyyy").Replace("DD", "dd")
        If TypeOf pvValue Is Date OrElse (TypeOf pvValue Is String AndAlso IsDate(pvValue)) Then
            Return Format(CVDate(pvValue), sFmt)
        End If
        Return Format(ValFS(pvValue), sFmt)
    End Function

    ''' <summary>
    ''' A quoted SQL string literal.
    ''' </summary>
    Public Function QuotStr(ByVal pvValue As Object, Optional ByVal pbFlag As Boolean = True) As String
        Return "'" & Replace(pvValue & "", "'", "''") & "'"
    End Function

    Public Function LeftFS(ByVal pvValue As Object, ByVal piLen As Integer) As String
        Return Left(pvValue & "", piLen)
    End Function

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

    Public Sub DisplblMsg(ByVal plblMsg As Label, ByVal psMsg As String, Optional ByVal piFlag As Integer = 0)
        plblMsg.Text = psMsg
        plblMsg.Refresh()
    End Sub

    ''' <summary>
    ''' Write the current error with the procedure's name to gERRFile and show it.
    ''' </summary>
    Public Sub ErrorProc(ByVal psProcName As String)
        Dim s As String = psProcName & " Error " & Err.Number & ": " & Err.Description
        AppendLine(gERRFile, s)
        frmMsg.ShowMsg(s, psProcName, False)
    End Sub

    Public Sub WriteLog(ByVal psMsg As String)
        AppendLine(gLOGFile, psMsg)
    End Sub

    Public Sub WriteAPLog(ByVal psProgID As String, ByVal psTitle As String, ByVal psMsg As String, Optional ByVal pvFlag As Object = Nothing)
        WriteLog(psProgID & " " & psTitle & ": " & psMsg)
    End Sub

    ''' <summary>
    ''' Append a line led by the date and time.
    ''' </summary>
    Private Sub AppendLine(ByVal psFile As String, ByVal psLine As String)
        Directory.CreateDirectory(Path.GetDirectoryName(psFile))
        File.AppendAllText(psFile, Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & psLine & vbCrLf)
    End Sub

    ''' <summary>
    ''' Show a text file to the user.
    ''' </summary>
    Public Sub OpenTxtFile(ByVal psFile As String)
        frmMsg.ShowMsg(File.ReadAllText(psFile), psFile, False)
    End Sub

    Public Function FileExists(ByVal psFile As String) As Boolean
        Return File.Exists(psFile)
    End Function

    Public Function DirExists(ByVal psDir As String) As Boolean
        Return Directory.Exists(psDir)
    End Function

    Public Function AddBackslash(ByVal psDir As String, ByVal psSlash As String) As String
        If psDir.EndsWith(psSlash) Then Return psDir
        Return psDir & psSlash
    End Function

    ''' <summary>
    ''' The text padded with spaces or cut to piLen characters.
    ''' </summary>
    Public Function FixLenLeft(ByVal pvValue As Object, ByVal piLen As Integer) As String
        Return Left(pvValue & Space(piLen), piLen)
    End Function

    ''' <summary>
    ''' Start the program and wait for it to end, at most piTimeout milliseconds when above 0.
    ''' </summary>
    Public Sub ShellAndWait(ByVal psFile As String, ByVal piStyle As Integer, ByVal piTimeout As Integer)
        Dim p As Process = Process.Start(psFile)
        If piTimeout > 0 Then p.WaitForExit(piTimeout) Else p.WaitForExit()
    End Sub

    ''' <summary>
    ''' Set the grid's columns and header row from "a|>b|&lt;c": &lt; and &gt; align a column
    ''' left or right.
    ''' </summary>
    Public Sub FGSetHeader(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal psTitle As String)
        Dim vTitles() As String = psTitle.Split("|"c)
        Dim i As Integer
        pFG.Cols = vTitles.Length
        If pFG.Rows < 1 Then pFG.Rows = 1
        For i = 0 To vTitles.Length - 1
            Select Case Left(vTitles(i), 1)
                Case "<"
                    pFG.ColAlignment(i) = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    vTitles(i) = Mid(vTitles(i), 2)
                Case ">"
                    pFG.ColAlignment(i) = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    vTitles(i) = Mid(vTitles(i), 2)
            End Select
            pFG(0, i) = vTitles(i)
        Next
    End Sub

    ''' <summary>
    ''' The text in the current language: its translation from the file AP401.lng beside the
    ''' program (lines of source TAB translation), or the text itself.
    ''' </summary>
    Public Function _T(ByVal psText As String, Optional ByVal psKey As String = "") As String
        Dim s As String = Nothing
        If mLanguage Is Nothing Then
            mLanguage = New Dictionary(Of String, String)
            Dim sFile As String = App.Path & "\" & App.EXEName & ".lng"
            If File.Exists(sFile) Then
                For Each sLine As String In File.ReadAllLines(sFile)
                    Dim v() As String = sLine.Split(vbTab)
                    If v.Length > 1 Then mLanguage(v(0)) = v(1)
                Next
            End If
        End If
        If mLanguage.TryGetValue(psText, s) Then Return s
        Return psText
    End Function

    ''' <summary>
    ''' Pass the form's and every control's text through _T.
    ''' </summary>
    Public Sub initCaption(ByVal pCtl As Control)
        pCtl.Text = _T(pCtl.Text)
        For Each c As Control In pCtl.Controls
            initCaption(c)
        Next
    End Sub

End Module
