' Reports facts about the running program: its startup folder, assembly name, version, title, its
' executable's last-write time, and whether another process shares its name. Each property is
' recomputed on every read, and UpdateDate and PrevInstance build on Path and EXEName.
Imports System
Imports System.IO
Imports System.Windows.Forms


Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Return Application.StartupPath
        End Get
    End Property

	Public Shared ReadOnly Property EXEName() As String
		Get
			Return My.Application.Info.AssemblyName
		End Get
	End Property

    Public Shared ReadOnly Property Version() As String
        Get
			Return My.Application.Info.Version.ToString
        End Get
    End Property

    Public Shared ReadOnly Property Title() As String
        Get
			Return My.Application.Info.Title
        End Get
    End Property

    Public Shared ReadOnly Property UpdateDate() As String
        Get
            Dim sPath As String
            ' Assumes the executable is in the startup folder and named after the assembly plus
            ' ".exe".
            sPath = Path & "\" & EXEName & ".exe"
            Dim f As New FileInfo(sPath)
            ' Gives a sortable timestamp with a 24-hour clock.
            Return Format(f.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property

    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim proclist() As System.Diagnostics.Process
            Dim sEXEName As String

            sEXEName = EXEName
            proclist = System.Diagnostics.Process.GetProcessesByName(sEXEName)
            ' The current process is in this list too, so only a count above one means another
            ' copy is running.
            Return (proclist.Length > 1)
        End Get
    End Property

End Class
