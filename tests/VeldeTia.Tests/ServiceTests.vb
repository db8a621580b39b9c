Imports VeldeTia.Tests.ProgramFixture

<Collection("Program")>
Public Class ServiceTests
    Public Sub New()
        ' Each test starts from the shipped settings, with no menu files and empty tables on both
        ' databases, because the whole collection shares the fixture's connections.
        Reset()
    End Sub

    Private Shared Sub AddStoreMenu(ByVal pdFileDate As Date)
        ' Type 02 has a NULL remark, and the second item name holds both the separator comma and
        ' the # quote mark, so the round trip through the menu file covers quoting and empty
        ' fields.
        Store.Execute("insert into menutype (typeno, typename, discount, remark, filedate) values ('01', 'Drinks', 0, 'cold', @p0), ('02', 'Snacks', 0.5, NULL, @p0)", 0, pdFileDate)
        Store.Execute("insert into menuitem (typeno, itemno, itemname, price1, filedate) values ('01', '0101', 'Tea', 25, @p0), ('01', '0102', 'O''Neil, #1', 40.5, @p0)", 0, pdFileDate)
        Store.Execute("insert into menunote (typeno, listno, itemnote, filedate) values ('01', 1, 'Less ice', @p0)", 0, pdFileDate)
    End Sub

    <Fact>
    Public Sub StartService_MakesTheStoreReadyAndReplacesTheLocalMenu()
        AddStoreMenu(Now)
        ' The store has no type 99, so its absence afterwards shows that the load replaces the
        ' local menu rather than merging into it.
        goFC.Execute("insert into menutype (typeno, typename) values ('99', 'old')", 0)
        ' Started from another folder, the files stay in the program's own.
        Environment.CurrentDirectory = IO.Path.GetTempPath()

        DownLoadMenu()
        Assert.True(Store.TableExists("InvE"))
        Assert.Equal("Y", Values(Store, "select paramvalue as v from sysparam where paramname = 'UseDALBEZO'"))
        Assert.NotEqual("", getIni("DownLoadTime"))
        Assert.True(FileExists(App.Path & "\DALBEZOMenu.txt"))

        ' A successful load is expected to delete the file, to bring 0.5 back as the numeric 0.50,
        ' and to keep the NULL remark NULL.
        Assert.True(LoadDALBEZOMenu())
        Environment.CurrentDirectory = App.Path
        Assert.False(FileExists(App.Path & "\DALBEZOMenu.txt"))
        Assert.Equal("01,02", Values(goFC, "select typeno as v from menutype order by typeno"))
        Assert.Equal("0.50", Values(goFC, "select discount as v from menutype where typeno = '02' and remark is null"))
        Assert.Equal("Tea|O'Neil, #1", Values(goFC, "select string_agg(itemname, '|' order by itemno) as v from menuitem"))
        Assert.Equal("Less ice", Values(goFC, "select itemnote as v from menunote"))
    End Sub

    <Fact>
    Public Sub StartService_KeepsTheMenuAndTheFileWhenTheLoadFails()
        goFC.Execute("insert into menutype (typeno, typename) values ('99', 'old')", 0)
        ' The second data row puts text into the numeric Discount column, so the load fails after
        ' one valid row. The old menu and the file must both survive that partial read.
        IO.File.WriteAllLines(App.Path & "\DALBEZOMenu.txt", {"TABLECSV,MENUTYPE", "TypeNo,Discount", "#01#,0", "#02#,#x#"})
        Assert.False(LoadDALBEZOMenu())
        Assert.Equal("99", Values(goFC, "select typeno as v from menutype"))
        Assert.True(FileExists(App.Path & "\DALBEZOMenu.txt"))
    End Sub

    <Fact>
    Public Sub StartService_DownloadsOnlyWhenTheMenuChangedSinceTheLastDownload()
        AddStoreMenu(Now.AddDays(-1))
        ' The menu is a day old and the last download was an hour ago, so nothing is newer and no
        ' file may appear. Moving one note's upddate to now must then be enough to trigger a
        ' download.
        putIni("DownLoadTime", FormatFS(Now.AddHours(-1), "yyyy-MM-dd HH:mm:ss"))
        DownLoadMenu()
        Assert.False(FileExists(App.Path & "\DALBEZOMenu.txt"))

        Store.Execute("update menunote set upddate = @p0", 0, Now)
        DownLoadMenu()
        Assert.True(FileExists(App.Path & "\DALBEZOMenu.txt"))
    End Sub

    <Fact>
    Public Sub Upload_CopiesTheChecksOfTheWindowWithTheirRows()
        Dim ldStart As Date = Now.AddMinutes(-10)
        ' It is called twice to show that preparing a store which already has InvE still answers
        ' True.
        Assert.True(Create_Store_InvE(Store))
        Assert.True(Create_Store_InvE(Store))
        AddCheck("A1", Today, ldStart)
        AddCheck("A2", Today, ldStart.AddMinutes(5))
        ' B1 is one second before the start and C1 falls exactly on the end, so the window
        ' includes its start and excludes its end.
        AddCheck("B1", Today, ldStart.AddSeconds(-1))
        AddCheck("C1", Today, ldStart.AddMinutes(10))

        Assert.True(ExportData(FormatFS(ldStart, "yyyy-MM-dd HH:mm:ss"), FormatFS(ldStart.AddMinutes(10), "yyyy-MM-dd HH:mm:ss")))
        Assert.Equal("A1,A2", Values(Store, "select checkno as v from ocheck order by checkno"))
        Assert.Equal("A1,A2", Values(Store, "select checkno as v from orderh order by checkno"))
        Assert.Equal("A1:1,A1:2,A2:1,A2:2", Values(Store, "select refcheckno || ':' || listno as v from orderi order by 1"))
        Assert.Equal("IA1,IA2", Values(Store, "select invno as v from invoice order by invno"))
        Assert.Equal("IA1,IA2", Values(Store, "select invno as v from inve order by invno"))
        ' The local rno values are offset by 100, yet the store numbers from 1, because InvE
        ' leaves rno out of its insert.
        Assert.Equal("1,2", Values(Store, "select rno as v from inve order by rno"))
        ' Each row keeps its business date; one that has none gets today's.
        Assert.Equal(FormatFS(Today, "yyyy-MM-dd"), Values(Store, "select distinct to_char(opdate, 'yyyy-mm-dd') as v from (select opdate from ocheck union all select opdate from orderh union all select opdate from orderi union all select opdate from invoice) d"))
    End Sub

    <Fact>
    Public Sub ReUpload_CopiesTheChecksOfThatBusinessDate()
        Create_Store_InvE(Store)
        ' D1's filedate is yesterday, yet it is still copied, so a re-upload picks checks by
        ' business date alone; D3 is left out because of its date.
        AddCheck("D1", #12/15/2026#, Now.AddDays(-1))
        AddCheck("D2", #12/15/2026#, Now)
        AddCheck("D3", #12/14/2026#, Now)

        Assert.True(ExportData("2026-12-15"))
        Assert.Equal("D1,D2", Values(Store, "select checkno as v from ocheck order by checkno"))
        Assert.Equal("ID1,ID2", Values(Store, "select invno as v from invoice order by invno"))
    End Sub

    <Fact>
    Public Sub Upload_AnswersFalseWithoutAStoreDatabase()
        AddCheck("E1", Today, Now)
        ' Both an empty STOREDB and a store on an unreachable port must answer False and leave the
        ' store's ocheck empty.
        putIni("STOREDB", "")
        Assert.False(ExportData(FormatFS(Today, "yyyy-MM-dd")))
        putIni("STOREDB", "Host=127.0.0.1;Port=1;Username=postgres;Database=veldetia_store")
        Assert.False(ExportData("", ""))
        Assert.Equal("", Values(Store, "select checkno as v from ocheck"))
    End Sub
End Class
