Imports VeldeTia.Tests.ProgramFixture

''' <summary>
''' The "Program" collection keeps these tests from running in parallel, since they share saved
''' settings, the ini values, the store and the default form instances under My.MyProject.Forms.
''' </summary>
<Collection("Program")>
Public Class WindowTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Reset runs before every test and nothing is
    ''' carried over from an earlier one.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub Start_ShowsTheGridAndTheSavedCheckTimes()
        ' Both times are saved before the form is built, so the form can read them when it loads;
        ' the check time ends up in the label's Tag, not its text.
        SaveSetting("AP7", App.EXEName, "LastTime", "2026-12-01 08:00:00")
        SaveSetting("AP7", App.EXEName, "CheckTime", "2026-12-01 08:00:30")
        Using lForm As New fmMain
            lForm.Show()
            Dim lGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = lForm.fgList
            Assert.Equal({" Time", " Type", " Message"}, {lGrid.TextMatrix(0, 0), lGrid.TextMatrix(0, 1), lGrid.TextMatrix(0, 2)})
            Assert.Equal("本機 IP ", lGrid.TextMatrix(1, 1))
            ' The last row is found through Rows, so the assertion holds however many rows come
            ' before the cycle message.
            Assert.Equal("每30秒檢查上傳", lGrid.TextMatrix(lGrid.Rows - 1, 2))
            Assert.Equal("上次檢查時間 : 2026-12-01 08:00:00", lForm.lblLastTime.Text)
            Assert.Equal("2026-12-01 08:00:30", lForm.lblCheckTime.Tag)
            Assert.Equal(FormatFS(Today, "yyyy-MM-dd"), lForm.lblDate.Text)
            Assert.True(lForm.cmdExec.Visible)
            ' Show alone leaves the timer off; the service only starts when cmdExec is clicked.
            Assert.False(lForm.Timer1.Enabled)
        End Using
        ' The log is read after Using has disposed the form.
        Assert.Contains("CycleTime:每30秒檢查上傳", IO.File.ReadAllText(gLOGFile))
    End Sub

    <Fact>
    Public Sub Service_UploadsEachCycleRefusesReUploadAndStops()
        ' The check window opens five minutes ago: F1 falls one minute inside it and F0 one minute
        ' before it, so only F1 should reach ocheck.
        Dim ldStart As Date = Now.AddMinutes(-5)
        SaveSetting("AP7", App.EXEName, "CheckTime", FormatFS(ldStart, "yyyy-MM-dd HH:mm:ss"))
        putIni("CycleTime", "1")
        AddCheck("F1", Today, ldStart.AddMinutes(1))
        AddCheck("F0", Today, ldStart.AddMinutes(-1))
        Using lForm As New fmMain
            lForm.WindowState = FormWindowState.Normal
            lForm.Show()
            lForm.cmdExec.PerformClick()
            Assert.True(lForm.Timer1.Enabled)
            Assert.True(Store.TableExists("InvE"))

            ' After a successful cycle, the old check time moves into lblLastTime.Tag, and the new
            ' one is written back to the saved CheckTime setting.
            Assert.True(WaitFor(Function() lForm.lblLastTime.Tag = FormatFS(ldStart, "yyyy-MM-dd HH:mm:ss")))
            Assert.Equal("F1", Values(Store, "select checkno as v from ocheck"))
            Assert.Equal(lForm.lblCheckTime.Tag, GetSetting("AP7", App.EXEName, "CheckTime"))

            ' A failed cycle says so and keeps its window for the next one.
            Dim lsCheckTime As String = lForm.lblCheckTime.Tag
            ' Blanking STOREDB in the ini makes the following cycle fail.
            putIni("STOREDB", "")
            Assert.True(WaitFor(Function() lForm.fgList.TextMatrix(lForm.fgList.Rows - 1, 2) = "上傳交易資料失敗.."))
            Assert.Equal(lsCheckTime, lForm.lblCheckTime.Tag)

            ' Re-import is refused while the timer runs; the shared frmMsg is closed so later
            ' steps start with it hidden.
            lForm.cmdReImport.PerformClick()
            Assert.Equal("請先停止服務", Global.VeldeTia.My.MyProject.Forms.frmMsg.lblMsg.Text)
            Assert.True(Global.VeldeTia.My.MyProject.Forms.frmMsg.Visible)
            Global.VeldeTia.My.MyProject.Forms.frmMsg.Close()

            lForm.cmdStop.PerformClick()
            Assert.False(lForm.Timer1.Enabled)
            Assert.True(lForm.cmdExec.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ReUpload_PicksADateSaysUploadedAndOffersTheButtonAgain()
        Create_Store_InvE(Store)
        AddCheck("G1", Today, Now)
        Dim lDate As frmDate = Global.VeldeTia.My.MyProject.Forms.frmDate
        Using lForm As New fmMain, lTimer As New Timer With {.Interval = 200, .Enabled = True}
            ' frmDate is shown modally, so PerformClick blocks; this timer ticks every 200 ms
            ' inside the dialog's message loop and accepts whatever date the dialog offers.
            AddHandler lTimer.Tick, Sub() If lDate.Visible Then lDate.DialogResult = DialogResult.OK
            lForm.Show()
            lForm.cmdReImport.PerformClick()
            Assert.Equal(FormatFS(Today, "yyyy-MM-dd") & "已上傳", Global.VeldeTia.My.MyProject.Forms.frmMsg.lblMsg.Text)
            Assert.Equal("G1", Values(Store, "select checkno as v from ocheck"))
            Assert.True(lForm.cmdReImport.Visible)

            ' With DALBEZODir1 pointing nowhere, the re-upload fails, yet the button must still
            ' come back visible.
            putIni("DALBEZODir1", "/missing")
            lForm.cmdReImport.PerformClick()
            Assert.True(lForm.cmdReImport.Visible)
            Global.VeldeTia.My.MyProject.Forms.frmMsg.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ViewLog_OpensTheLogWithTheViewer()
        Dim lsDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "veldetia-viewer")
        Dim lsPath As String = Environment.GetEnvironmentVariable("PATH")
        IO.Directory.CreateDirectory(lsDir)
        IO.File.WriteAllText(lsDir & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" > " & lsDir & "/opened" & vbLf)
        Process.Start("chmod", "+x " & lsDir & "/xdg-open").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", lsDir & ":" & lsPath)
        Try
            Using lForm As New fmMain
                lForm.Show()
                lForm.cmdViewLog.PerformClick()
                Assert.True(WaitFor(Function() FileExists(lsDir & "/opened")))
                ' The expected path is the log path with backslashes turned into slashes.
                Assert.Equal(Replace(gLOGFile, "\", "/"), IO.File.ReadAllText(lsDir & "/opened").Trim())
            End Using
        Finally
            ' PATH is restored and the script directory is removed even when an assertion fails.
            Environment.SetEnvironmentVariable("PATH", lsPath)
            IO.Directory.Delete(lsDir, True)
        End Try
    End Sub
End Class
