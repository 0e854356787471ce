' Runs the built program as users do, as a child process with HOME set to a new temporary folder.
Public Class ProgramTests
    ''' <summary>
    ''' Runs the built program from the test output folder; removing XDG_CONFIG_HOME leaves HOME to
    ''' decide where the program's pictures folder lies.
    ''' </summary>
    Private Shared Function Start(home As String) As Process
        Dim info As New ProcessStartInfo("dotnet", "Win8ImageContinuousDisplay.dll") With {
            .WorkingDirectory = AppContext.BaseDirectory,
            .RedirectStandardInput = True,
            .RedirectStandardOutput = True,
            .StandardOutputEncoding = Text.Encoding.UTF8}
        info.Environment("HOME") = home
        info.Environment.Remove("XDG_CONFIG_HOME")
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Waits at most the given number of seconds for one output line and fails the test if none
    ''' arrives in that time.
    ''' </summary>
    Private Shared Function ReadLine(program As Process, seconds As Integer) As String
        Dim line = program.StandardOutput.ReadLineAsync()
        Assert.True(line.Wait(TimeSpan.FromSeconds(seconds)), "no line printed")
        Return line.Result
    End Function

    ''' <summary>
    ''' The empty line ends the host's wait on standard input, which suspends the app; the process
    ''' must then exit with code 0 within five seconds.
    ''' </summary>
    Private Shared Sub Suspend(program As Process)
        program.StandardInput.WriteLine()
        Assert.True(program.WaitForExit(5000), "still running after Enter")
        Assert.Equal(0, program.ExitCode)
    End Sub

    <Fact>
    Public Sub EmptyFolderIsCreatedAndReported()
        Dim home = Directory.CreateTempSubdirectory().FullName
        Using program = Start(home)
            ' The folder does not exist before the run, so the program must create it and report
            ' that it has nothing to show.
            Assert.Equal("表示するファイルがありません", ReadLine(program, 10))
            Assert.True(Directory.Exists(Path.Combine(home, "Pictures", "ageRecords")))
            Suspend(program)
        End Using
    End Sub

    <Fact>
    Public Sub PicturesAreShownInTurnAndWrapAfterTheLast()
        Dim home = Directory.CreateTempSubdirectory().FullName
        Dim folder = Directory.CreateDirectory(Path.Combine(home, "Pictures", "ageRecords")).FullName
        ' The files are written out of name order, yet they must be shown as a, b, c, and then a
        ' again after the last one.
        For Each name In {"c.png", "a.png", "b.png"}
            File.WriteAllBytes(Path.Combine(folder, name), {137, 80, 78, 71})
        Next
        Using program = Start(home)
            For Each name In {"a.png", "b.png", "c.png", "a.png"}
                Assert.Equal(Path.Combine(folder, name), ReadLine(program, 5))
            Next
            Suspend(program)
        End Using
    End Sub
End Class
