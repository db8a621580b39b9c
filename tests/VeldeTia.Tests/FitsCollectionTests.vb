''' <summary>
''' Checks that FitsCollection keys ignore case and that a repeated key keeps its first value.
''' Positions count from zero in the order of adding, and a missing key or position gives the
''' default.
''' </summary>
Public Class FitsCollectionTests
    <Fact>
    Public Sub KeysIgnoreCaseAndPositionsKeepTheOrderOfAdding()
        Dim lCol As New FitsCollection(Of Integer)
        lCol.AddItem("B", 2)
        lCol.AddItem("a", 1)
        lCol.AddItem("b", 3)
        Assert.Equal(2, lCol.Count)
        Assert.True(lCol.ContainsKey("A"))
        Assert.True(lCol.ContainsKey("b"))
        Assert.Equal(2, lCol("b"))
        Assert.Equal(1, lCol(1))
        Assert.Equal(0, lCol("missing"))
        Assert.Equal(0, lCol(2))
        lCol("A") = 5
        Assert.Equal(5, lCol(1))
    End Sub
End Class
