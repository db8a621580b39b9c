''' <summary>
''' Runs a timed upload service on a form. The constructor calls initForm, which builds the
''' three-column log grid, logs the host's IPv4 addresses and the executable's path and date,
''' restores the last upload window from saved settings, reads CycleTime and arms TimerStart. Twenty
''' seconds later TimerStart clicks cmdExec, which runs DownLoadMenu and LoadDALBEZOMenu and then
''' enables the one-second Timer1. Every miCycleTime ticks, Timer1 calls ExportData for the span
''' from the previous check time to now. The visibility of cmdExec doubles as the stopped flag,
''' which cmdReImport checks before it runs.
''' </summary>
Public Class fmMain

    ''' <summary>
    ''' Number of Timer1 ticks between upload checks; it stays 0 until initForm reads CycleTime,
    ''' which happens before Timer1 can be enabled.
    ''' </summary>
    Private miCycleTime As Integer = 0

    Private Sub cmdReImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReImport.Click
        On Error GoTo err_

        Dim bRtn As Boolean
        Dim sDir1, sMsg, sDate As String
        sMsg = ""
        bRtn = False

        ' cmdExec is visible only while Timer1 is off, so a manual re-export cannot overlap the
        ' timed export.
        If Not cmdExec.Visible Then
            sMsg = "請先停止服務"
            Call frmMsg.ShowMsg(sMsg, App.Title, False)
            Exit Sub
        End If
        ' Cancelling the date picker leaves the button visible and changes nothing.
        If Not frmDate.PickDate("", "請選擇營業日") Then Exit Sub

        ' Hiding the button blocks repeat clicks until exit_ restores it, and the error path also
        ' passes through exit_.
        cmdReImport.Visible = False

        sDir1 = getIni("DALBEZODir1")
        ' A missing DALBEZODir1 folder ends the call silently.
        If Not DirExists(sDir1) Then
            GoTo exit_
        End If
        sDate = frmDate.DatePicked

        bRtn = ExportData(sDate)
        If bRtn Then
            sMsg = sDate & "已上傳"
        Else
            sMsg = sDate & "上傳失敗"
        End If
        Call frmMsg.ShowMsg(sMsg, App.Title, False)
exit_:
        On Error Resume Next
        cmdReImport.Visible = True
        Exit Sub
err_:
        Call ErrorProc("cmdReImport_Click")
        GoTo exit_
        Resume Next
    End Sub

    Private Sub TimerStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerStart.Tick
        Try
            ' Disabling the timer first makes it a one-shot, so the automatic start happens once
            ' per launch.
            TimerStart.Enabled = False
            cmdExec.PerformClick()
        Catch ex As Exception
            ErrorProc("TimerStart")
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error GoTo err_

        ' Static keeps the count across ticks, and cmdStop does not reset it, so a restart resumes
        ' a partial count.
        Static iTickCount As Integer
        Dim bRtn As Boolean
        Dim sMsg, sStartTime, sEndTime As String
        sMsg = ""
        bRtn = False
        sEndTime = Format(Now, "HH:mm:ss")
        lblMode.Text = sEndTime

        ' With CycleTime 30, an upload runs every 30 ticks.
        iTickCount = iTickCount + 1
        If iTickCount >= miCycleTime Then
            iTickCount = 0

            sMsg = "檢查資料"
            Call DisplblMsg(lblMsg, sMsg, 0)
            Call DoEvents()

            ' The window starts at the last successful end. On failure the tags stay put, so the
            ' window widens: a start of 10:00:00 that fails at 10:00:30 is retried as 10:00:00 to
            ' 10:01:00.
            sStartTime = lblCheckTime.Tag
            sEndTime = FormatFS(Now, "yyyy-MM-dd HH:mm:ss")

            bRtn = ExportData(sStartTime, sEndTime)
            If Not bRtn Then
                sMsg = "上傳交易資料失敗.."
                Call writeFG("上傳資料", sMsg)
            Else
                lblLastTime.Tag = sStartTime
                lblLastTime.Text = "上次檢查時間 : " & sStartTime
                lblCheckTime.Tag = sEndTime
                lblCheckTime.Text = "本次檢查時間 : " & sEndTime
                ' Persisting both times lets initForm restore the window after a restart; on the
                ' first run both are empty strings.
                SaveSetting("AP7", App.EXEName, "LastTime", sStartTime)
                SaveSetting("AP7", App.EXEName, "CheckTime", sEndTime)
                lblMsg.Text = ""
                DoEvents()
            End If
        End If

exit_:
        On Error Resume Next
        ' This runs on every tick, including after errors, and trims the grid back to its header
        ' once it passes 1000 rows.
        If fgList.Rows > 1000 Then
            fgList.Rows = 1
        End If
        Exit Sub
err_:
        Call ErrorProc("Timer1_Tick")
        GoTo exit_
    End Sub

    Private Sub initForm()
        On Error GoTo err_

        Dim tpToolTip As New ToolTip
        Dim fiExec As System.IO.FileInfo
        tpToolTip.SetToolTip(lblProgID, App.UpdateDate)
        Cursor = Cursors.WaitCursor

        fgList.Rows = 1
        fgList.Cols = 3
        fgList.TextMatrix(0, 0) = " Time"
        fgList.TextMatrix(0, 1) = " Type"
        fgList.TextMatrix(0, 2) = " Message"
        fgList.ColWidth(0) = 180
        fgList.ColWidth(1) = 120
        fgList.ColWidth(2) = 420

        Dim sExecPath, sExecFile, sExecName As String
        Dim sLastWriteTime As Object

        Dim sMsg As String
        Dim iphostentry As System.Net.IPHostEntry
        iphostentry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
        ' Only IPv4 addresses are logged; other address families are skipped.
        For Each ipaddress As System.Net.IPAddress In iphostentry.AddressList
            If ipaddress.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                sMsg = ipaddress.ToString
                Call writeFG(_T("本機 IP ", ""), sMsg)
            End If
        Next

        sExecPath = Application.StartupPath
        sExecFile = Reflection.Assembly.GetExecutingAssembly.Location
        sExecName = IO.Path.GetFileName(sExecFile)

        fiExec = My.Computer.FileSystem.GetFileInfo(sExecPath & "\" & sExecName)
        sLastWriteTime = fiExec.LastWriteTime
        Call writeFG(_T("執行路徑", ""), sExecPath & "\" & sExecName)
        Call writeFG(_T("程式日期", ""), sLastWriteTime)

        cmdStop.Visible = False
        cmdExec.Visible = True
        ' TimerStart gives a 20-second automatic start, while Timer1 stays off until cmdExec_Click
        ' enables it.
        TimerStart.Interval = 20000
        TimerStart.Enabled = True
        Timer1.Interval = 1000
        Timer1.Enabled = False

        initCaption(Me)
        pag1.Text = _T("作業", "")
        pag2.Text = _T("設定", "")

        Dim sLastTime, sCheckTime As String
        sLastTime = GetSetting("AP7", App.EXEName, "LastTime", "")
        sCheckTime = GetSetting("AP7", App.EXEName, "CheckTime", "")

        lblLastTime.Tag = sLastTime
        lblLastTime.Text = "上次檢查時間 : " & sLastTime
        lblCheckTime.Tag = sCheckTime
        lblCheckTime.Text = "本次檢查時間 : " & sCheckTime

        Dim sCycleTime As String
        sCycleTime = getIni("CycleTime")
        ' A missing setting falls back to 30. Because Timer1 ticks each second, the value counts
        ' seconds.
        If sCycleTime = "" Then
            sCycleTime = "30"   '秒
        End If
        miCycleTime = Convert.ToInt32(ValFS(sCycleTime))
        Call writeFG("CycleTime", "每" & miCycleTime & "秒檢查上傳")
exit_:
        On Error Resume Next
        Cursor = Cursors.Default
        Exit Sub
err_:
        Call ErrorProc("initForm")
        GoTo exit_
        Resume Next
    End Sub

    Private Sub writeFG(ByVal psType As String, ByVal psMessage As String)
        On Error GoTo err_
        ' The pair "-","-" acts as a sentinel that clears the grid to its header instead of
        ' logging a row.
        If psType = "-" And psMessage = "-" Then
            fgList.Rows = 1
            Exit Sub
        End If
        Dim sTmp As String
        sTmp = Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & psType & vbTab & psMessage
        fgList.AddItem(sTmp)
        Call WriteLog(psType & ":" & psMessage)
        ' Selecting the last row keeps the newest entry current.
        fgList.Row = fgList.Rows - 1
exit_:
        On Error Resume Next
        Exit Sub
err_:
        Call ErrorProc("writeFG")
        GoTo exit_
        Resume Next
    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        On Error GoTo err_

        cmdExec.Visible = False
        ' DoEvents lets the form repaint the hidden button before the menu loads run.
        DoEvents()
        Call DownLoadMenu()
        Call LoadDALBEZOMenu()

exit_:
        On Error Resume Next
        ' Because err_ jumps here, Timer1 starts even when a menu load raises an error.
        cmdStop.Visible = True
        Timer1.Enabled = True
        Exit Sub
err_:
        Call ErrorProc("cmdExec_Click")
        GoTo exit_
        Resume Next
    End Sub

    Private Sub cmdStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdStop.Click
        ' Stopping only disables Timer1 and swaps the buttons; the tick count and the saved window
        ' are kept.
        Timer1.Enabled = False
        cmdStop.Visible = False
        cmdExec.Visible = True
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewLog.Click
        ' If the log file is missing, nothing happens.
        If FileExists(gLOGFile) Then
            Call StartDoc(gLOGFile, AppWinStyle.NormalFocus)
        End If
    End Sub

    Public Sub New()

        ' 此為設計工具所需呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        Call initForm()
    End Sub

    ''' <summary>
    ''' The End statement ends the process at once, without the form's closing events.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

End Class
