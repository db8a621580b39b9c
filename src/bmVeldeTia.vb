''' <summary>
''' Copies the local database's checks, orders, invoices and InvE rows to a store database named by
''' the STOREDB setting, and brings the store's menu tables back down through a text file. The
''' public ExportData overloads pick check numbers from the local connection goFC and pass them to
''' the private ExportData, which writes each check's rows into goFC_Store. DownLoadMenu connects,
''' checks for menu changes since the time kept under DownLoadTime, writes MENUTYPE, MENUITEM and
''' MENUNOTE to DALBEZOMenu.temp and renames it to DALBEZOMenu.txt. LoadDALBEZOMenu later replaces
''' the local menu tables from that file inside one transaction. goFC_Store is shared state:
''' ConnectStore must run before any store query, and ExportData and DownLoadMenu close it when they
''' finish.
''' </summary>
Module bmVeldeTia
''' <summary>
''' Store connection set by ConnectStore. Each ConnectStore call replaces it, and both the private
''' ExportData and DownLoadMenu close it on every exit path, so it stays open only for the length of
''' one such call.
''' </summary>
Public goFC_Store As FitsConnection
Public goFC_StoreMenu As FitsConnection


    ''' <summary>
    ''' Makes sure table InvE exists on pFC. It returns True when the table is already there or was
    ''' just created, and False only when creation fails. Errors are trapped inline with Err.Number
    ''' checks rather than by jumping to a handler.
    ''' </summary>
    Public Function Create_Store_InvE(ByRef pFC As FitsConnection) As Boolean
        On Error Resume Next
        Dim lS As String
        Dim lsMsg As String
        Dim lRS As FitsRS
        lsMsg = ""
        Create_Store_InvE = False
        ' The condition can never be true, so the query returns no rows. It raises an error only
        ' when InvE is missing, which makes the query a cheap existence test.
        lS = "Select * from InvE "
        lS = lS & " where 1 <> 1 "
        Err.Number = 0
        lRS = pFC.Execute(lS, 0)
        If Err.Number = 0 Then
            Create_Store_InvE = True
            Exit Function
        End If
        ' The column DDL is chosen by dialect. Postgres gets a serial key, and the other branch
        ' gets an IDENTITY column with a named primary key constraint.
        If pFC.Dscp = DBType.Postgres Then
            lS = "CREATE TABLE InvE ("
            lS = lS & " RNo serial PRIMARY KEY  ,"
            lS = lS & " OPDate date NULL   ,"
            lS = lS & " InvNo varchar (10) NULL  ,"
            lS = lS & " ListNo integer NULL ,"
            lS = lS & " LineType varchar (15) NULL  ,"
            lS = lS & " LineText varchar (125)  NULL ,"
            lS = lS & " Remark varchar (40)  NULL ,"
            lS = lS & " POSID varchar (20)  NULL ,"
            lS = lS & " StoreID varchar (20)  NULL ,"
            lS = lS & " FileDate timestamp NULL )"
        Else
            lS = "CREATE TABLE InvE ("
            lS = lS & " RNo int IDENTITY (1, 1) NOT NULL ,"
            lS = lS & " OPDate datetime NULL  ,"
            lS = lS & " InvNo nvarchar (10)  NULL ,"
            lS = lS & " ListNo int NULL ,"
            lS = lS & " LineType nvarchar (15)  NULL ,"
            lS = lS & " LineText nvarchar (125)  NULL ,"
            lS = lS & " POSID nvarchar (20)  NULL ,"
            lS = lS & " Remark nvarchar (40)  NULL ,"
            lS = lS & " StoreID nvarchar (12)  NULL ,"
            lS = lS & " FileDate datetime NULL ,"
            lS = lS & " CONSTRAINT [PKey_InvE] PRIMARY KEY ([RNo]))"
        End If
        ' If the create fails, the function logs it and returns False without trying the indexes.
        Err.Number = 0
        pFC.Execute(lS, 0)
        If Err.Number <> 0 Then
            lsMsg = _T("無法建立InvE,電子發票開立作業有問題", "")
            Call WriteAPLog("InvE", _T("建立Table", ""), lsMsg, Nothing)
            Exit Function
        End If
        ' Resume Next is still in force, so a failed CREATE INDEX is skipped silently and the
        ' result stays True once the table exists.
        lS = " CREATE INDEX idx_InvE_01 ON InvE (InvNo) "
        pFC.Execute(lS, 0)
        lS = " CREATE INDEX idx_InvE_02 ON InvE (InvNo , ListNo) "
        pFC.Execute(lS, 0)
        lS = " CREATE INDEX idx_InvE_03 ON InvE (InvNo , LineType) "
        pFC.Execute(lS, 0)
        lS = " CREATE INDEX idx_InvE_04 ON InvE (OPDate) "
        pFC.Execute(lS, 0)
        lS = " CREATE INDEX idx_InvE_05 ON InvE (OPDate,StoreID) "
        pFC.Execute(lS, 0)
        lS = " CREATE INDEX idx_InvE_06 ON InvE (LineType) "
        pFC.Execute(lS, 0)
        Create_Store_InvE = True

ReturnHandler:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorSave("Create_Store_InvE")
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function


    ''' <summary>
    ''' Opens goFC_Store from the STOREDB ini value. It returns False when the setting is empty or
    ''' the connection does not report IsOpen.
    ''' </summary>
    Public Function ConnectStore() As Boolean
        On Error GoTo ErrorHandler
        Dim lsStoreDB As String
        ConnectStore = False

        lsStoreDB = getIni("STOREDB")
        If lsStoreDB = "" Then Exit Function
        ' Every call builds a fresh connection. This is what lets callers reconnect after the
        ' export and download routines have closed the previous one.
        goFC_Store = New FitsConnection(lsStoreDB)

        If goFC_Store.IsOpen = False Then Exit Function
        ConnectStore = True

ReturnHandler:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorProc("ConnectStore")
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function


    ''' <summary>
    ''' Exports every check whose opdate equals psOPDate. The check numbers come from the local
    ''' goFC, and the rows are written to the store.
    ''' </summary>
    Public Function ExportData(ByVal psOPDate As String) As Boolean
        On Error GoTo ErrorHandler
        Dim lRS As FitsRS
        ExportData = False
        If ConnectStore() = False Then Exit Function
        ' DISTINCT keeps a check that has several ocheck rows from being exported more than once
        ' by the private ExportData.
        goFC.SQL = " select distinct checkno from ocheck where opdate = " & goFC.QuotDate(psOPDate)
        lRS = goFC.Execute("", 0)
        If ExportData(lRS) = False Then Exit Function
        ExportData = True

ReturnHandler:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorProc("ExportData")
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function


    ''' <summary>
    ''' Exports checks by FileDate window. An empty psLastTime or psExportTime drops that bound, so
    ''' with both empty every check is exported.
    ''' </summary>
    Public Function ExportData(ByVal psLastTime As String, ByVal psExportTime As String) As Boolean
        On Error GoTo ErrorHandler
        Dim lRS As FitsRS
        ExportData = False
        If ConnectStore() = False Then Exit Function

        ' The always-true 1 = 1 lets each optional filter be appended with "and". The window is
        ' half-open (>= last, < export). For example, with times 10:00 and 11:00, a row stamped
        ' exactly 11:00 is left for the next run that starts from 11:00.
        goFC.SQL = " select distinct checkno from ocheck where 1 = 1 "
        If psLastTime <> "" Then
            goFC.SQL = goFC.SQL & " and filedate >= " & goFC.QuotDate(psLastTime)
        End If

        If psExportTime <> "" Then
            goFC.SQL = goFC.SQL & " and FileDate < " & goFC.QuotDate(psExportTime)
        End If
        lRS = goFC.Execute("", 0)
        Pause(1)
        If lRS.EOF = False Then WriteLog("有找到資料")
        If ExportData(lRS) = False Then
            WriteLog("轉出資料錯誤")
            Exit Function
        End If
        ExportData = True

ReturnHandler:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorProc("ExportData")
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function
      
    ''' <summary>
    ''' For each check number in pRS, copies its ocheck, orderh, orderi, invoice and matching InvE
    ''' rows from goFC into goFC_Store through each record class's AddNew. It returns True only when
    ''' the whole loop finishes.
    ''' </summary>
    Private Function ExportData(ByVal pRS As FitsRS) As Boolean
        On Error GoTo ErrorHandler
        ExportData = False
        Dim lRS As FitsRS
        Dim lsCheckNo As String
        Dim lCheck As OCHECK
        Dim lOrderH As ORDERH
        Dim lOrderI As ORDERI
        Dim lInvoice As INVOICE
        Dim lInvE As InvE
        Dim lRSE As FitsRS
        Dim llHasInvE As Boolean


        ' The InvE lookup is decided once for the run, so a local database without that table
        ' still exports everything else.
        llHasInvE = goFC.TableExists("InvE")
        Do While pRS.EOF = False
            lsCheckNo = pRS("CheckNo") & ""
            WriteLog("轉入帳單" & lsCheckNo)
            'OCheck 轉出
            goFC.SQL = "select * from ocheck where checkno = " & QuotStr(lsCheckNo, False)
            lRS = goFC.Execute("", 0)

            ' Only the first ocheck row for the check number is copied.
            If lRS.EOF = False Then
                lCheck = New OCHECK(lRS)
                ' Every copied record type gets the same default: a blank OPDate becomes today's
                ' date as yyyy-MM-dd before the insert.
                If lCheck.OPDate = "" Then lCheck.OPDate = FormatFS(Now(), "yyyy-MM-dd")
                Call lCheck.AddNew(goFC_Store)
            End If
            lRS.Close()


            'OrderH 轉出
            goFC.SQL = "select * from orderh where checkno = " & QuotStr(lsCheckNo, False)
            lRS = goFC.Execute("", 0)

            Do While lRS.EOF = False
                lOrderH = New ORDERH(lRS)
                If lOrderH.OPDate = "" Then lOrderH.OPDate = FormatFS(Now(), "yyyy-MM-dd")
                Call lOrderH.AddNew(goFC_Store)
                lRS.MoveNext()
            Loop
            lRS.Close()


            'OrderI 轉出
            goFC.SQL = "select * from orderi where refcheckno = " & QuotStr(lsCheckNo, False)
            lRS = goFC.Execute("", 0)
            Do While lRS.EOF = False
                lOrderI = New ORDERI(lRS)
                If lOrderI.OPDate = "" Then lOrderI.OPDate = FormatFS(Now(), "yyyy-MM-dd")
                Call lOrderI.AddNew(goFC_Store)
                lRS.MoveNext()
            Loop
            lRS.Close()


            'Invoice 轉出
            goFC.SQL = "select * from invoice where checkno = " & QuotStr(lsCheckNo, False)
            lRS = goFC.Execute("", 0)
            Do While lRS.EOF = False
                lInvoice = New INVOICE(lRS)
                If lInvoice.OPDate = "" Then lInvoice.OPDate = FormatFS(Now(), "yyyy-MM-dd")
                Call lInvoice.AddNew(goFC_Store)
                If llHasInvE = True Then
                    ' InvE rows are fetched per invoice row by its InvNo. An invoice therefore
                    ' carries along all of its InvE lines.
                    goFC.SQL = "select * from  inve where invno = " & QuotStr(lInvoice.InvNo, False)
                    lRSE = goFC.Execute("", 0)
                    Do While lRSE.EOF = False
                        lInvE = New InvE(lRSE)
                        If lInvE.OPDate = "" Then lInvE.OPDate = FormatFS(Now(), "yyyy-MM-dd")
                        Call lInvE.AddNew(goFC_Store)
                        lRSE.MoveNext()
                    Loop
                    lRSE.Close()
                End If
                lRS.MoveNext()
            Loop
            lRS.Close()

            pRS.MoveNext()
        Loop

        ' pRS belongs to the caller but is closed here. goFC_Store is closed in ReturnHandler on
        ' both success and error, so the next export must call ConnectStore again.
        pRS.Close()
        ExportData = True

ReturnHandler:
        On Error Resume Next
        goFC_Store.Close()
        Exit Function
ErrorHandler:
        ErrorSave("ExportData")
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function

    ''' <summary>
    ''' Reports whether any store menu table changed after psCheckTime. It reads goFC_Store, so
    ''' ConnectStore must have run first.
    ''' </summary>
    Private Function CheckUpdate(ByVal psCheckTime As String) As Boolean
        On Error GoTo ErrorHandler
        Dim lRS As FitsRS
        CheckUpdate = False
        ' An empty check time, as on the first run, counts as changed so that the whole menu is
        ' downloaded.
        If psCheckTime = "" Then
            CheckUpdate = True
            Exit Function
        End If

        ' A row counts as changed when either FileDate or UpdDate is later than the check time.
        ' The first table with any such row ends the check as True.
        goFC_Store.SQL = "select * from menutype where filedate  > " & goFC_Store.QuotDate(psCheckTime) & " or UpdDate > " & goFC_Store.QuotDate(psCheckTime)
        lRS = goFC_Store.Execute("", 0)
        If lRS.EOF = False Then
            CheckUpdate = True
            Exit Function
        End If
        goFC_Store.SQL = "select * from menuitem where filedate  > " & goFC_Store.QuotDate(psCheckTime) & " or UpdDate > " & goFC_Store.QuotDate(psCheckTime)
        lRS = goFC_Store.Execute("", 0)
        If lRS.EOF = False Then
            CheckUpdate = True
            Exit Function
        End If

        goFC_Store.SQL = "select * from menunote where filedate  > " & goFC_Store.QuotDate(psCheckTime) & " or UpdDate > " & goFC_Store.QuotDate(psCheckTime)
        lRS = goFC_Store.Execute("", 0)
        If lRS.EOF = False Then
            CheckUpdate = True
            Exit Function
        End If
        CheckUpdate = False

ReturnHandler:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorProc("CheckUpdate")
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function

    ''' <summary>
    ''' Writes the three store menu tables in full, ordered by their keys, into DALBEZOMenu.temp.
    ''' LoadDALBEZOMenu reads this layout back section by section, each section starting with a
    ''' TABLECSV line that carries the table name.
    ''' </summary>
    Private Function DownloadMenuData(ByVal psCheckTime As String) As Boolean
        On Error GoTo ErrorHandler
        Dim lRS As FitsRS
        Dim lsTempFile As String
        Dim lsTable As String
        DownloadMenuData = False
        lsTempFile = App.Path & "\DALBEZOMenu.temp"
        ' Removing an old temp file keeps leftovers from an earlier run out of this run's output.
        If FileExists(lsTempFile) = True Then System.IO.File.Delete(lsTempFile)

        lsTable = "MENUTYPE"
        vSQL = "SELECT TypeNo, TypeName, Price1Cap, "
        vSQL = vSQL & " Price2Cap , Price3Cap, Discount, Remark"
        vSQL = vSQL & " FROM MENUTYPE ORDER BY TypeNo"
        lRS = goFC_Store.Execute(vSQL, 0)
        ' An empty table writes no section. The loader then leaves the local copy of that table
        ' untouched, because it deletes rows only for tables named in the file.
        If lRS.EOF = False Then
            lRS.WriteToFile(lsTempFile, System.Text.Encoding.Default, lsTable, True, True, ",")
        End If
        ' From here an error skips only the failing statement, so once MENUTYPE has been read the
        ' function returns True.
        On Error Resume Next
        Err.Number = 0


        lsTable = "MENUITEM"
        vSQL = "SELECT TypeNo, ItemNo, ItemName, ItemCode, "
        vSQL = vSQL & " ItemType, Price1, Price2, Price3,"
        vSQL = vSQL & " KPtype , OpenCode, ImgFile, Remark "
        vSQL = vSQL & " , CtrlFlag, AvailTime "
        vSQL = vSQL & " FROM MENUITEM  ORDER BY TypeNo, ItemNo "
        lRS = goFC_Store.Execute(vSQL, 0)
        If lRS.EOF = False Then
            lRS.WriteToFile(lsTempFile, System.Text.Encoding.Default, lsTable, True, True, ",")
        End If

        lsTable = "MENUNOTE"
        vSQL = "SELECT TypeNo, ListNo, ItemNote, Remark"
        vSQL = vSQL & " FROM MENUNOTE ORDER BY TypeNo, ListNo"
        lRS = goFC_Store.Execute(vSQL, 0)
        If lRS.EOF = False Then
            lRS.WriteToFile(lsTempFile, System.Text.Encoding.Default, lsTable, True, True, ",")
        End If

        DownloadMenuData = True

ReturnHandler:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorProc("DownloadMenu")
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function
    ''' <summary>
    ''' Entry point for the menu download. Connect, ensure InvE exists on the store, flag
    ''' UseDALBEZO, check for changes, download, then publish the file and record the time.
    ''' </summary>
    Public Sub DownLoadMenu()
        On Error GoTo ErrorHandler
        Dim lsLastTime As String
        Dim lsBackUp As String
        Dim lsTempFile As String

        lsLastTime = getIni("DownLoadTime")
        Call WriteLog("上次檢查時間:" & lsLastTime)
        If ConnectStore() = False Then
            Call WriteLog("連接BKSQL失敗")
            GoTo ReturnHandler
        End If
        ' The result is not checked, so a failure to create InvE does not stop the menu download.
        Call Create_Store_InvE(goFC_Store)
        goFC_Store.SetParamValue("UseDALBEZO", "Y")


        If CheckUpdate(lsLastTime) = False Then
            Call WriteLog("沒有新資料不必下載")
            GoTo ReturnHandler
        End If
        Call WriteLog("發現有新資料進行下載")

        If DownloadMenuData(lsLastTime) = False Then
            WriteLog("資料下載失敗")
            GoTo ReturnHandler
        End If
        Call WriteLog("資料下載成功")
        ' The temp file is renamed to DALBEZOMenu.txt only after a successful download, replacing
        ' any file that was not yet loaded. This is the file LoadDALBEZOMenu picks up.
        lsTempFile = App.Path & "\DALBEZOMenu.temp"
        lsBackUp = "DALBEZOMenu.txt"
        If FileExists(App.Path & "\" & lsBackUp) = True Then System.IO.File.Delete(App.Path & "\" & lsBackUp)
        My.Computer.FileSystem.RenameFile(lsTempFile, lsBackUp)
        ' The time is saved only on success. A failed or empty run leaves DownLoadTime as it was,
        ' so the next call checks from the same point.
        putIni("DownLoadTime", FormatFS(Now(), "yyyy-MM-dd HH:mm:ss"))
        Call WriteLog(lsBackUp)
ReturnHandler:
        On Error Resume Next
        ' Runs on every path, including the early exits above, so the store connection never stays
        ' open after this call.
        goFC_Store.Close()
        Exit Sub
ErrorHandler:
        ErrorSave("LoadMenu")
        Resume ReturnHandler

        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Replaces local menu tables from DALBEZOMenu.txt through goFC. It returns False when the file
    ''' is missing or any step fails.
    ''' </summary>
    Public Function LoadDALBEZOMenu() As Boolean
        On Error GoTo ErrorHandler
        LoadDALBEZOMenu = False


        Dim lsImportFile As String
        Dim lsLoadFile As String
        lsImportFile = App.Path & "\DALBEZOMenu.txt"
        lsLoadFile = "DALBEZOMenu.Load"


        If FileExists(lsImportFile) = False Then
            Call WriteLog("")
            GoTo ReturnHandler
        End If
        ' The file is renamed to .Load before reading, so the same .txt is not loaded twice. Any
        ' stale .Load from an earlier run is deleted first.
        If FileExists(App.Path & "\" & lsLoadFile) = True Then System.IO.File.Delete(App.Path & "\" & lsLoadFile)
        My.Computer.FileSystem.RenameFile(lsImportFile, lsLoadFile)

        Dim lRdr As System.IO.StreamReader
        lRdr = New System.IO.StreamReader(App.Path & "\" & lsLoadFile, System.Text.Encoding.Default)
        Dim lsData As String
        Dim laData() As String
        Dim lInx As Integer
        Dim lLineNo As Integer = 0
        Dim lsTableName As String
        Dim lsFields As String
        Dim lsValues As String
        Dim lsSql As String
        lsSql = ""
        lsTableName = ""
        lsFields = ""
        lsValues = ""
        ' The old menu stays until the whole file is in.
        goFC.Execute("BEGIN TRANSACTION", 0)
        Do While lRdr.EndOfStream = False
            lsData = lRdr.ReadLine
            lLineNo = lLineNo + 1
            ' A section line is "TABLECSV" plus one separator character, with the table name from
            ' position 10. For example, "TABLECSV,MENUITEM" gives MENUITEM. That table is emptied,
            ' the next line supplies the column list, and the line after it is read as the first
            ' data row.
            If LeftFS(lsData, 8) = "TABLECSV" Then
                lsTableName = Mid(lsData, 10)
                goFC.SQL = "Delete from " & lsTableName
                goFC.Execute("", 0)
                lsData = lRdr.ReadLine
                lLineNo = lLineNo + 1
                ' An empty column line ends the loop. The commit below then keeps the deletes and
                ' inserts made so far.
                If Len(lsData) < 1 Then
                    Exit Do
                End If
                laData = Split(lsData, ",")
                For lInx = 0 To UBound(laData)
                    If lInx = 0 Then
                        lsFields = laData(0)
                    Else
                        lsFields = lsFields & "," & laData(lInx)
                    End If
                Next
                lsData = lRdr.ReadLine
                lLineNo = lLineNo + 1
            End If
            ' Splits at the commas outside #...#; a # inside a value is written ##.
            laData = System.Text.RegularExpressions.Regex.Split(lsData, ",(?=(?:[^#]*#[^#]*#)*[^#]*$)")
            ' Example: the line A01,#Beef, rare#,120 splits into A01, #Beef, rare# and 120. The
            ' middle field loses its outer # marks and becomes Beef, rare, and a value written
            ' #5##x# becomes 5#x.
            For lInx = 0 To UBound(laData)
                ' An empty field is passed as Nothing rather than as an empty string.
                If Len(laData(lInx)) < 1 Then laData(lInx) = Nothing
                If LeftFS(laData(lInx), 1) = "#" Then
                    laData(lInx) = Replace(Mid(laData(lInx), 2, Len(laData(lInx)) - 2), "##", "#")
                End If
                ' Placeholders @p0 to @pN are matched by position to the columns from the
                ' section's column line, so each data row must have as many fields as that line
                ' has names.
                If lInx = 0 Then
                    lsValues = "@p0"
                Else
                    lsValues = lsValues & ",@p" & lInx
                End If
            Next

            lsSql = "INSERT INTO " & lsTableName
            lsSql = lsSql & " ( " & lsFields & " ) "
            lsSql = lsSql & " Values ( " & lsValues & " ) "
            goFC.Execute(lsSql, 0, laData)

        Loop
        ' The commit is reached only after every line has been inserted. Any error before it takes
        ' the ROLLBACK path in ReturnHandler.
        goFC.Execute("COMMIT TRANSACTION", 0)
        Call WriteLog("LoadMenuOK")

        LoadDALBEZOMenu = True
ReturnHandler:
        On Error Resume Next
        lRdr.Close()
        ' A load that failed once the file was open leaves the menu as it was and the file for the next start.
        If LoadDALBEZOMenu = False And lRdr IsNot Nothing Then
            goFC.Execute("ROLLBACK TRANSACTION", 0)
            My.Computer.FileSystem.RenameFile(App.Path & "\" & lsLoadFile, "DALBEZOMenu.txt")
        End If
        Exit Function
ErrorHandler:
        ErrorSave("LoadDALBEZOMenu")
        ' When the error happened before any INSERT was built, only ErrorSave records it.
        ' Otherwise the line number and the last INSERT text are logged to locate the bad row.
        If lsSql = "" Then Resume ReturnHandler
        Call WriteLog("lineNo=" & lLineNo & ":" & lsSql)
        Resume ReturnHandler

        Exit Function
        Resume Next
    End Function
End Module
