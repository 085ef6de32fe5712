Imports System.IO

''' <summary>結束 ends the program, started as its own process from its own start.</summary>
Public Class ExitTests

    <Fact>
    Public Sub Exit_EndsTheProgram()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ap401exit")
        Directory.CreateDirectory(dir)
        ' The program runs from a temporary folder holding copies of its exe and every dll, with
        ' its own config beside it.
        For Each f As String In Directory.GetFiles(bin, "*.dll").Concat({Path.Combine(bin, "AP401.exe")})
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)), True)
        Next
        ' The copied config points the program at the test database instead of the live one.
        File.WriteAllText(Path.Combine(dir, "AP401.exe.config"), File.ReadAllText(Path.Combine(bin, "AP401.exe.config")).Replace("Database=ap401;", "Database=ap401test;"))
        Dim psi As New ProcessStartInfo("mono", "AP401.exe") With {.WorkingDirectory = dir, .UseShellExecute = False}
        Using p As Process = Process.Start(psi)
            Try
                ' Click 結束 (found by its window's name) until the program has ended.
                For i As Integer = 1 To 30
                    ' xdotool lists every visible window, since the quoted empty name matches all
                    ' of them, and clicks at 5,5 inside any window whose name is exactly 結束, which
                    ' is how the button is found.
                    Process.Start("bash", "-c 'for w in $(xdotool search --onlyvisible --name """"); do " & _
                        "[ ""$(xdotool getwindowname $w)"" = 結束 ] && xdotool mousemove --window $w 5 5 click 1; done'").WaitForExit()
                    ' At most 30 rounds of a click and a one-second wait, so the program has
                    ' roughly thirty seconds to end.
                    If p.WaitForExit(1000) Then Exit For
                Next
                Assert.True(p.HasExited)
                Assert.Equal(0, p.ExitCode)
            Finally
                ' Kills a program that did not end, so it does not outlive the test.
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

End Class
