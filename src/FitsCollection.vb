''' <summary>
''' 集合物件
''' </summary>
Public Class FitsCollection(Of T)
    ''' <summary>
    ''' Keys are stored lowercased, so every lookup is case-insensitive; an item enters this
    ''' dictionary and the list together, so both always hold the same items.
    ''' </summary>
    Private _dict As New Generic.Dictionary(Of String, T)
    ''' <summary>
    ''' Keeps items in insertion order for the index-based accessor and for Count.
    ''' </summary>
    Private _list As New List(Of T)

    Public Sub Clear()
        _dict.Clear()
        _list.Clear()
    End Sub

    ''' <summary>
    ''' A key that is not present returns Nothing (the default of T) and does not throw.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal psKey As String) As T
        Get
            psKey = psKey.ToLower

            If Not _dict.ContainsKey(psKey) Then
                Return Nothing
            End If

            Return _dict.Item(psKey)
        End Get
    End Property

    ''' <summary>
    ''' An index outside 0 to Count-1 returns Nothing and does not throw.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal piIndex As Integer) As T
        Get
            If piIndex < 0 OrElse piIndex >= _list.Count Then
                Return Nothing
            End If

            Return _list.Item(piIndex)
        End Get
    End Property

    ''' <summary>
    ''' A key that already exists after lowercasing is ignored, so the first item added under it is
    ''' kept and the list gets no duplicate.
    ''' </summary>
    Public Sub AddItem(ByVal psKey As String, ByRef pItem As T)
        psKey = psKey.ToLower

        If Not _dict.ContainsKey(psKey) Then
            _dict.Add(psKey, pItem)
            _list.Add(pItem)
        End If
    End Sub

    ''' <summary>
    ''' The keys come back in their stored lowercased form.
    ''' </summary>
    Public ReadOnly Property Keys As Generic.Dictionary(Of String, T).KeyCollection
        Get
            Return _dict.Keys
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Public Function ContainsKey(psKey As String) As Boolean
        Return _dict.ContainsKey(psKey.ToLower)
    End Function
End Class
