''' <summary>
''' Caches values in a SortedList, computing each missing one through a caller-supplied function
''' and, when MaxSize is nonzero, evicting the least recently used key. InternalList holds the keys
''' in order of use and must track the base list, so Clear empties both.
''' </summary>
Public Class clsBitmapRepository(Of t, Tvalue)
    Inherits SortedList(Of t, Tvalue)

    Public Property MaxSize As Integer = 200
    Private InternalList As List(Of t) = New List(Of t)

    Public Sub New(ByVal MaxSize As Integer)
        MyBase.New()
        Me.MaxSize = MaxSize
    End Sub
    Public Overloads Sub Clear()
        InternalList.Clear()
        MyBase.Clear()
    End Sub


    Public Function GetValue(ByVal key As t, AlternativeValue As Func(Of t, t, Tvalue), ByVal OptionalParameter As Object) As Tvalue
        Dim tmp As Tvalue
        ' At zero, nothing is evicted and InternalList stays empty.
        If MaxSize = 0 Then
            If Me.TryGetValue(key, tmp) Then
                Return tmp
            Else
                tmp = AlternativeValue.Invoke(key, OptionalParameter)
                Me.Add(key, tmp)
                Return tmp
            End If
        Else
            If Me.TryGetValue(key, tmp) Then
                ' Moving the hit's key to the end keeps InternalList ordered from least to most
                ' recently used.
                InternalList.Remove(key)
                InternalList.Add(key)

                Return tmp
            Else
                tmp = AlternativeValue.Invoke(key, OptionalParameter)
                ' The test runs before adding, so the cache settles at MaxSize + 1 entries: with
                ' MaxSize 2, a fourth distinct key evicts one of three, leaving three.
                If InternalList.Count > 0 And InternalList.Count > MaxSize Then
                    Dim id As Integer

                    ' The least recently used key goes, whatever values the entries hold.
                    id = Me.IndexOfKey(InternalList(0))
                    Me.RemoveAt(id)
                    InternalList.RemoveAt(0)
                End If

                Me.Add(key, tmp)
                InternalList.Add(key)
                Return tmp
            End If
        End If

    End Function

End Class
