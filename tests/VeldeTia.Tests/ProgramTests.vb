Imports VeldeTia.Tests.ProgramFixture

''' <summary>The built program, started as its user starts it, under Mono in its own folder.</summary>
<Collection("Program")>
Public Class ProgramTests
    Public Sub New()
        Reset()
    End Sub

    Private Shared Function Run(ByVal psFile As String, ByVal psArgs As String) As Process
        Dim lInfo As New ProcessStartInfo(psFile, psArgs)
        lInfo.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        lInfo.UseShellExecute = False
        lInfo.RedirectStandardOutput = True
        Return Process.Start(lInfo)
    End Function

    Private Shared Function MainWindow() As String
        Using lProc As Process = Run("xdotool", "search --name ""^VeldeTia [0-9.]+$""")
            Return lProc.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    <Fact>
    Public Sub Program_RefusesASecondCopyStartsTheServiceByItselfAndExits()
        ' Mono's runtime under the program's name, as the README starts it.
        Dim lsRuntime As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VeldeTia")
        IO.File.Copy(Process.GetCurrentProcess().MainModule.FileName, lsRuntime, True)
        Using lFirst As Process = Run(lsRuntime, "VeldeTia.exe")
            Try
                Assert.True(WaitFor(Function() MainWindow() <> ""))
                Using lSecond As Process = Run(lsRuntime, "VeldeTia.exe")
                    Assert.True(lSecond.WaitForExit(15000))
                End Using

                ' TimerStart starts the service 20 seconds after the window is made.
                Assert.True(WaitFor(Function() Store.TableExists("InvE")))
                Assert.Equal("Y", Values(Store, "select paramvalue as v from sysparam"))

                ' 結束 (cmdExit) in the window's bottom panel.
                Run("xdotool", "mousemove --window " & MainWindow() & " 734 492 click 1").WaitForExit()
                Assert.True(lFirst.WaitForExit(10000))
            Finally
                If Not lFirst.HasExited Then lFirst.Kill()
            End Try
        End Using
    End Sub
End Class
