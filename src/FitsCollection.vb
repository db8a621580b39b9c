''' <summary>
''' Holds each item twice, in a dictionary under its lowercased key and in a list in insertion
''' order, so items can be read by key or by position.
''' </summary>
Public Class FitsCollection(Of T)
    Dim _dict As New Dictionary(Of String, T)
    Dim _list As New List(Of T)

    Public Sub Clear()
        _dict.Clear()
        _list.Clear()
    End Sub

    Default Public Property Item(psKey As String) As T
        Get
            ' Lowercasing on every path makes "NAXIS" and "naxis" the same key; a missing key
            ' returns the default of T rather than throwing.
            psKey = psKey.ToLower()
            If _dict.ContainsKey(psKey) Then
                Return _dict(psKey)
            End If
            Return Nothing
        End Get
        Set(value As T)
            psKey = psKey.ToLower()
            If _dict.ContainsKey(psKey) Then
                _dict(psKey) = value
                ' No item is ever removed, so Keys keeps the order of _list.
                _list(_dict.Keys.ToList().IndexOf(psKey)) = value
            Else
                ' A new key is appended, so its index equals the previous Count.
                AddItem(psKey, value)
            End If
        End Set
    End Property

    Default Public ReadOnly Property Item(piIndex As Integer) As T
        Get
            ' Out-of-range indexes such as -1 or Count give Nothing instead of an exception.
            If piIndex < 0 OrElse piIndex >= _list.Count Then
                Return Nothing
            End If
            Return _list(piIndex)
        End Get
    End Property

    Public Sub AddItem(psKey As String, ByRef pItem As T)
        psKey = psKey.ToLower()
        ' A duplicate key is silently ignored and the first value kept, unlike the indexer setter,
        ' which replaces it.
        If Not _dict.ContainsKey(psKey) Then
            _dict.Add(psKey, pItem)
            _list.Add(pItem)
        End If
    End Sub

    Public ReadOnly Property Keys() As Dictionary(Of String, T).KeyCollection
        Get
            Return _dict.Keys
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return _list.Count()
        End Get
    End Property

    Public Function ContainsKey(ByVal psKey As String) As Boolean
        ' Lowercased to match how keys are stored.
        Return _dict.ContainsKey(psKey.ToLower())
    End Function
End Class
