''' <summary>
''' One row taken from the current row of a FitsRS; AddNew inserts it into the table of the same
''' name on another connection.
''' </summary>
Public MustInherit Class FitsRecord
    Private ReadOnly msTable As String
    Protected ReadOnly mValues As New FitsCollection(Of Object)

    ' paSkip names the fields that the other database fills itself.
    Protected Sub New(ByVal psTable As String, ByVal pRS As FitsRS, ByVal ParamArray paSkip() As String)
        msTable = psTable
        Dim lRow As FitsCollection(Of Object) = pRS.CurrentRow
        For Each lsField As String In lRow.Keys
            If Array.IndexOf(paSkip, lsField) < 0 Then mValues.AddItem(lsField, (lRow(lsField)))
        Next
    End Sub

    ' yyyy-MM-dd, or "" for none.
    Public Property OPDate() As String
        Get
            Return FormatFS(mValues("opdate"), "yyyy-MM-dd")
        End Get
        Set(ByVal value As String)
            If value = "" Then
                mValues("opdate") = Nothing
            Else
                mValues("opdate") = CDate(value)
            End If
        End Set
    End Property

    Public Sub AddNew(ByVal pFC As FitsConnection)
        Dim lKeys As List(Of String) = mValues.Keys.ToList()
        Dim lsSQL As String = "insert into " & msTable & " (" & String.Join(",", lKeys) & ")"
        lsSQL = lsSQL & " values (" & String.Join(",", lKeys.Select(Function(k, i) "@p" & i)) & ")"
        pFC.Execute(lsSQL, 0, lKeys.Select(Function(k) mValues(k)).ToArray())
    End Sub
End Class

Public Class OCHECK : Inherits FitsRecord
    Public Sub New(ByVal pRS As FitsRS)
        MyBase.New("ocheck", pRS)
    End Sub
End Class

Public Class ORDERH : Inherits FitsRecord
    Public Sub New(ByVal pRS As FitsRS)
        MyBase.New("orderh", pRS)
    End Sub
End Class

Public Class ORDERI : Inherits FitsRecord
    Public Sub New(ByVal pRS As FitsRS)
        MyBase.New("orderi", pRS)
    End Sub
End Class

Public Class INVOICE : Inherits FitsRecord
    Public Sub New(ByVal pRS As FitsRS)
        MyBase.New("invoice", pRS)
    End Sub

    Public ReadOnly Property InvNo() As String
        Get
            Return mValues("invno") & ""
        End Get
    End Property
End Class

' RNo is the store's own serial, so it is left to the store.
Public Class InvE : Inherits FitsRecord
    Public Sub New(ByVal pRS As FitsRS)
        MyBase.New("InvE", pRS, "rno")
    End Sub
End Class
