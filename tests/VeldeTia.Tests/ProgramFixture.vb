''' <summary>
''' Opens the local database as Sub Main does. Under the test host App.Path is the host's folder, so
''' the shipped VeldeTia.ini is copied there and the program's files are taken away again at the end.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public Shared Store As FitsConnection

    Public Sub New()
        Environment.CurrentDirectory = App.Path
        gLOGFile = App.Path & "\VeldeTia.log"
        Reset()
        goFC = New FitsConnection(getIni("LOCALDB"))
        Store = New FitsConnection(getIni("STOREDB"))
    End Sub

    ''' <summary>Fresh settings, no menu files, and empty tables on both databases.</summary>
    Public Shared Sub Reset()
        IO.File.Copy(AppDomain.CurrentDomain.BaseDirectory & "\VeldeTia.ini", App.Path & "\VeldeTia.ini", True)
        For Each lsFile As String In IO.Directory.GetFiles(App.Path, "DALBEZOMenu.*")
            IO.File.Delete(lsFile)
        Next
        For Each lFC As FitsConnection In {goFC, Store}
            If lFC Is Nothing Then Continue For
            For Each lsTable As String In {"ocheck", "orderh", "orderi", "invoice", "menutype", "menuitem", "menunote", "sysparam"}
                lFC.Execute("delete from " & lsTable, 0)
            Next
            lFC.Execute("drop table if exists inve", 0)
        Next
    End Sub

    ''' <summary>The column v of every row, joined with commas.</summary>
    Public Shared Function Values(ByVal pFC As FitsConnection, ByVal psSQL As String) As String
        Dim lRS As FitsRS = pFC.Execute(psSQL, 0)
        Dim lValues As New List(Of String)
        Do While Not lRS.EOF
            lValues.Add(Convert.ToString(lRS("v"), Globalization.CultureInfo.InvariantCulture))
            lRS.MoveNext()
        Loop
        Return String.Join(",", lValues)
    End Function

    ''' <summary>A local check with its order, two order lines, its invoice and one InvE line.</summary>
    Public Shared Sub AddCheck(ByVal psCheckNo As String, ByVal pdOPDate As Date, ByVal pdFileDate As Date)
        Create_Store_InvE(goFC)
        goFC.Execute("insert into ocheck (checkno, opdate, amount, filedate) values (@p0, @p1, 100, @p2)", 0, psCheckNo, pdOPDate, pdFileDate)
        goFC.Execute("insert into orderh (checkno, orderno, opdate, filedate) values (@p0, 1, @p1, @p2)", 0, psCheckNo, pdOPDate, pdFileDate)
        goFC.Execute("insert into orderi (refcheckno, listno, itemno, filedate) values (@p0, 1, 'T1', @p1), (@p0, 2, 'T2', @p1)", 0, psCheckNo, pdFileDate)
        goFC.Execute("insert into invoice (invno, checkno, opdate, filedate) values (@p0, @p1, @p2, @p3)", 0, "I" & psCheckNo, psCheckNo, pdOPDate, pdFileDate)
        goFC.Execute("insert into inve (rno, invno, listno, linetext) values (nextval('inve_rno_seq') + 100, @p0, 1, 'line')", 0, "I" & psCheckNo)
    End Sub

    ''' <summary>Lets the program work until pbDone answers True, for 30 seconds at the most.</summary>
    Public Shared Function WaitFor(ByVal pbDone As Func(Of Boolean)) As Boolean
        Dim ldEnd As Date = Now.AddSeconds(30)
        Do Until pbDone() OrElse Now > ldEnd
            Pause(0.1)
        Loop
        Return pbDone()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        goFC.Close()
        Store.Close()
        For Each lsFile As String In IO.Directory.GetFiles(App.Path, "DALBEZOMenu.*").Concat(IO.Directory.GetFiles(App.Path, "VeldeTia.*"))
            IO.File.Delete(lsFile)
        Next
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
