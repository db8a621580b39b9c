''' <summary>
''' All rows of one result, read before Execute returns, so that several can be walked at once on
''' one connection. Field names are case-insensitive; a NULL reads as Nothing.
''' </summary>
Public Class FitsRS
    Private mFields As New List(Of String)
    Private mRows As New List(Of FitsCollection(Of Object))
    Private miRow As Integer = 0

    Public Sub New(ByVal pRdr As IDataReader)
        For lInx As Integer = 0 To pRdr.FieldCount - 1
            mFields.Add(pRdr.GetName(lInx))
        Next
        Do While pRdr.Read()
            Dim lRow As New FitsCollection(Of Object)
            For lInx As Integer = 0 To mFields.Count - 1
                lRow.AddItem(mFields(lInx), If(pRdr.IsDBNull(lInx), Nothing, pRdr.GetValue(lInx)))
            Next
            mRows.Add(lRow)
        Loop
    End Sub

    Public ReadOnly Property EOF() As Boolean
        Get
            Return miRow >= mRows.Count
        End Get
    End Property

    Public Sub MoveNext()
        miRow = miRow + 1
    End Sub

    Public Sub Close()
        mRows.Clear()
    End Sub

    Default Public ReadOnly Property Item(ByVal psField As String) As Object
        Get
            Return mRows(miRow)(psField)
        End Get
    End Property

    Friend ReadOnly Property CurrentRow() As FitsCollection(Of Object)
        Get
            Return mRows(miRow)
        End Get
    End Property

    ''' <summary>
    ''' Writes the line "TABLECSV" + psSep + psTable, the field names when pbFieldNames, then a line a
    ''' row: text and dates wrapped in # (a # in the text doubled), an empty field for NULL, numbers as
    ''' they are.
    ''' </summary>
    Public Sub WriteToFile(ByVal psFile As String, ByVal pEncoding As System.Text.Encoding, ByVal psTable As String, ByVal pbAppend As Boolean, ByVal pbFieldNames As Boolean, ByVal psSep As String)
        Using lWtr As New System.IO.StreamWriter(psFile, pbAppend, pEncoding)
            lWtr.WriteLine("TABLECSV" & psSep & psTable)
            If pbFieldNames Then lWtr.WriteLine(String.Join(psSep, mFields))
            For Each lRow As FitsCollection(Of Object) In mRows
                lWtr.WriteLine(String.Join(psSep, mFields.Select(Function(f) FileValue(lRow(f)))))
            Next
        End Using
    End Sub

    Private Shared Function FileValue(ByVal pValue As Object) As String
        If pValue Is Nothing Then Return ""
        If TypeOf pValue Is Date Then Return "#" & FormatFS(pValue, "yyyy-MM-dd HH:mm:ss") & "#"
        If TypeOf pValue Is String Then Return "#" & Replace(pValue, "#", "##") & "#"
        Return Convert.ToString(pValue, System.Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
