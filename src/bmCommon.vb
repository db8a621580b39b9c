''' <summary>
''' Holds the state and helpers the whole program shares. Main refuses a second running copy, points
''' gLOGFile at a log beside the program, opens goFC from the LOCALDB setting and then runs the main
''' window. Settings are Key=Value lines in VeldeTia.ini, and getIni and putIni reread the whole
''' file on every call, so a putIni is seen by the next getIni. WriteLog appends timestamped lines
''' to gLOGFile, and WriteAPLog, ErrorSave and ErrorProc all end in it.
''' </summary>
Module bmCommon
Public goFC As FitsConnection
Public vSQL As String
Public gLOGFile As String


    Public Sub Main()
        If App.PrevInstance Then Exit Sub
        gLOGFile = App.Path & "\" & App.EXEName & ".log"
        ' FitsConnection catches and logs its own open failure, so the window still opens when the
        ' database is unreachable; callers find out through IsOpen or the error that Execute
        ' raises.
        goFC = New FitsConnection(getIni("LOCALDB"))
        Application.Run(New fmMain)
    End Sub

    ' No translation table exists: the text comes back as it is.
    Public Function _T(ByVal psText As String, ByVal psKey As String) As String
        _T = psText
    End Function

    ' VeldeTia.ini beside the program holds Key=Value lines.
    Private Function IniFile() As String
        IniFile = App.Path & "\VeldeTia.ini"
    End Function

    Private Function ReadIni() As List(Of String)
        ReadIni = New List(Of String)
        If FileExists(IniFile()) Then ReadIni.AddRange(System.IO.File.ReadAllLines(IniFile(), System.Text.Encoding.Default))
    End Function

    Private Function IniLine(ByVal pLines As List(Of String), ByVal psKey As String) As Integer
        For lInx As Integer = 0 To pLines.Count - 1
            ' A key is the text before the first =, trimmed and compared without case, so the line
            ' " LocalDB = x" matches LOCALDB; a line with no = is compared whole, and the first
            ' match wins.
            If StrComp(Trim(Split(pLines(lInx), "=")(0)), psKey, CompareMethod.Text) = 0 Then Return lInx
        Next
        Return -1
    End Function

    Public Function getIni(ByVal psKey As String) As String
        Dim lLines As List(Of String) = ReadIni()
        Dim lInx As Integer = IniLine(lLines, psKey)
        getIni = ""
        ' The value is everything after the first =, trimmed: "A = b=c" gives "b=c", and a missing
        ' key gives "".
        If lInx >= 0 Then getIni = Trim(Mid(lLines(lInx), InStr(lLines(lInx), "=") + 1))
    End Function

    Public Sub putIni(ByVal psKey As String, ByVal psValue As String)
        Dim lLines As List(Of String) = ReadIni()
        Dim lInx As Integer = IniLine(lLines, psKey)
        ' A new key is added at the end; an existing line is replaced in place, with the key
        ' spelled as psKey, and every other line is written back unchanged.
        If lInx < 0 Then
            lLines.Add(psKey & "=" & psValue)
        Else
            lLines(lInx) = psKey & "=" & psValue
        End If
        System.IO.File.WriteAllLines(IniFile(), lLines, System.Text.Encoding.Default)
    End Sub

    Public Sub WriteLog(ByVal psMsg As String)
        Try
            ' Any failure to write, including a log path that is not yet set, is swallowed, so
            ' logging never raises an error into its caller.
            System.IO.File.AppendAllText(gLOGFile, FormatFS(Now, "yyyy-MM-dd HH:mm:ss") & " " & psMsg & vbCrLf, System.Text.Encoding.Default)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub WriteAPLog(ByVal psProg As String, ByVal psAction As String, ByVal psMsg As String, ByVal pData As Object)
        WriteLog(psProg & ":" & psAction & ":" & psMsg & IIf(pData Is Nothing, "", ":" & Convert.ToString(pData)))
    End Sub

    ' Logs the current error only.
    Public Sub ErrorSave(ByVal psProc As String)
        WriteLog(psProc & " Error " & Err.Number & ":" & Err.Description)
    End Sub

    ' Logs the current error and tells the user.
    Public Sub ErrorProc(ByVal psProc As String)
        Dim lsMsg As String = psProc & " Error " & Err.Number & ":" & Err.Description
        WriteLog(lsMsg)
        MsgBox(lsMsg, MsgBoxStyle.Critical, App.Title)
    End Sub

    Public Function QuotStr(ByVal psText As String, ByVal pbEmptyIsNull As Boolean) As String
        ' With pbEmptyIsNull, empty text becomes the bare keyword NULL; otherwise quotes are
        ' doubled inside the literal, so O'Neil gives 'O''Neil' and Nothing gives ''.
        If pbEmptyIsNull And psText = "" Then Return "NULL"
        QuotStr = "'" & Replace(psText & "", "'", "''") & "'"
    End Function

    Public Function FormatFS(ByVal pValue As Object, ByVal psFormat As String) As String
        FormatFS = Format(pValue, psFormat)
    End Function

    Public Function LeftFS(ByVal psText As String, ByVal piLen As Integer) As String
        LeftFS = Left(psText & "", piLen)
    End Function

    Public Function ValFS(ByVal psText As String) As Double
        ' Val reads only the leading number: "12.5kg" gives 12.5, and empty text or Nothing gives
        ' 0.
        ValFS = Val(psText & "")
    End Function

    ' Waits the given seconds while the window keeps working.
    Public Sub Pause(ByVal pdSeconds As Double)
        Dim ldEnd As Date = Now.AddSeconds(pdSeconds)
        ' Messages are handled every 20 ms, so the window's clicks and timers run during this wait
        ' and can re-enter the caller's code.
        Do While Now < ldEnd
            DoEvents()
            System.Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Function FileExists(ByVal psFile As String) As Boolean
        FileExists = System.IO.File.Exists(psFile)
    End Function

    Public Function DirExists(ByVal psDir As String) As Boolean
        DirExists = System.IO.Directory.Exists(psDir)
    End Function

    ' piLevel 0 shows a plain message, any other level shows it in red.
    Public Sub DisplblMsg(ByVal pLabel As Label, ByVal psMsg As String, ByVal piLevel As Integer)
        pLabel.ForeColor = IIf(piLevel = 0, SystemColors.ControlText, Color.Red)
        pLabel.Text = psMsg
        pLabel.Refresh()
    End Sub

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

    ' The window's caption, and today's date in its lblDate.
    Public Sub initCaption(ByVal pForm As Form)
        pForm.Text = _T(App.Title, "") & " " & App.Version
        For Each lCtl As Control In pForm.Controls.Find("lblDate", True)
            lCtl.Text = FormatFS(Now, "yyyy-MM-dd")
        Next
    End Sub

    ' Opens a file with the system's viewer for its kind; the viewer decides how its window shows.
    Public Sub StartDoc(ByVal psFile As String, ByVal pShowCmd As AppWinStyle)
        On Error GoTo ErrorHandler
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Mono opens no document by itself; xdg-open is the desktop's viewer there.
            Process.Start("xdg-open", """" & Replace(psFile, "\", "/") & """")
        Else
            Process.Start(psFile)
        End If
        Exit Sub
ErrorHandler:
        ErrorProc("StartDoc")
    End Sub
End Module
