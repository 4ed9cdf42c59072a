''' <summary>
''' Maps integer keys to object values using two parallel arrays. aKeys holds the keys in strictly
''' ascending order in slots 0 to nFirstFree - 1, and aValues holds each key's value at the same
''' index. Every lookup binary-searches only that used prefix. Add shifts later entries right to
''' keep the order and grows both arrays when they are full. Remove shifts entries left. Enumeration
''' walks the values in ascending key order.
''' </summary>
Public Class IntegerDictionary
    Implements System.Collections.IEnumerable

    'A dictionary class with an integer key

    Dim increment As Integer = 64 'the size of each time the array is resized
    ''' <summary>
    ''' Clear uses this to restore both arrays to their starting capacity.
    ''' </summary>
    Dim inisize As Integer = 64 'the initial size
    Dim aKeys() As Integer = New Integer(63) {}
    Dim aValues() As Object = New Object(63) {}
    ''' <summary>
    ''' Serves both as the entry count and as the index of the first unused slot. Slots from here to
    ''' the end of the arrays hold 0 or Nothing.
    ''' </summary>
    Dim nFirstFree As Integer = 0

    Public Sub New()
    End Sub

    ''' <summary>
    ''' With initial = 0 both arrays start empty, and the first Add grows them.
    ''' </summary>
    Public Sub New(ByVal initial As Integer, ByVal inc As Integer)
        increment = inc
        inisize = initial
        ReDim aKeys(initial - 1)
        ReDim aValues(initial - 1)
        nFirstFree = 0
    End Sub

    ''' <summary>
    ''' Returns Nothing both for a missing key and for a key stored with Nothing; use Contains to
    ''' tell these cases apart.
    ''' </summary>
    Public Function Item(ByVal key As Integer) As Object
        Dim nPos As Integer
        Dim Result As Object = Nothing

        ' The search must be limited to the first nFirstFree slots, because the unused slots hold
        ' 0 and would break the sorted order.
        nPos = Array.BinarySearch(aKeys, 0, nFirstFree, key)
        If (nPos >= 0) Then
            Result = aValues(nPos)
        End If

        Return Result
    End Function

    Public Sub Clear()
        ReDim aKeys(inisize - 1)
        ReDim aValues(inisize - 1)
        nFirstFree = 0
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return nFirstFree
        End Get
    End Property

    Public ReadOnly Property Keys() As Integer()
        Get
            Dim aCopy As Integer()

            ' With no entries, ReDim to -1 gives an empty array, so an empty dictionary returns a
            ' zero-length copy.
            ReDim aCopy(nFirstFree - 1)
            Array.Copy(aKeys, 0, aCopy, 0, nFirstFree)

            Return aCopy
        End Get
    End Property

    Public ReadOnly Property Values() As Object()
        Get
            Dim aCopy As Object()

            ReDim aCopy(nFirstFree - 1)
            Array.Copy(aValues, 0, aCopy, 0, nFirstFree)

            Return aCopy
        End Get
    End Property

    Public Sub Add(ByVal key As Integer, ByVal value As Object)
        Dim nPos As Integer

        If (nFirstFree >= aKeys.Length) Then
            Dim aTmpKeys As Integer()
            Dim aTmpValues As Object()

            ' The ReDim bound is the upper index, so the new length is Length + increment + 1; for
            ' example, 64 grows to 129.
            ReDim aTmpKeys(aKeys.Length + increment)
            ReDim aTmpValues(aValues.Length + increment)
            Array.Copy(aKeys, 0, aTmpKeys, 0, nFirstFree)
            Array.Copy(aValues, 0, aTmpValues, 0, nFirstFree)
            aKeys = aTmpKeys
            aValues = aTmpValues
        End If

        If (nFirstFree = 0) Then
            nPos = 0
        Else
            ' When the key is absent, BinarySearch returns the bitwise complement of the insertion
            ' index, and Not nPos recovers it. For keys 2, 5, 9, adding 7 returns -3; Not -3 = 2,
            ' so key 9 shifts to index 3 and 7 goes into index 2.
            nPos = Array.BinarySearch(aKeys, 0, nFirstFree, key)
            If (nPos >= 0) Then
                Throw New ArgumentException("Key already exists : " & key.ToString())
            End If

            ' The shift is skipped when the insertion point is past the last key, since nothing
            ' needs to move.
            If (nFirstFree - (Not nPos)) > 0 Then
                Array.Copy(aKeys, Not nPos, aKeys, (Not nPos) + 1, nFirstFree - (Not nPos))
                Array.Copy(aValues, Not nPos, aValues, (Not nPos) + 1, nFirstFree - (Not nPos))
            End If

            nPos = Not nPos
        End If

        aKeys(nPos) = key
        aValues(nPos) = value

        nFirstFree += 1
    End Sub

    ''' <summary>
    ''' The key must already exist. A missing key leaves nPos negative, and indexing aValues with it
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public Sub Update(ByVal key As Integer, ByVal value As Object)
        Dim nPos As Integer

        nPos = Array.BinarySearch(aKeys, 0, nFirstFree, key)
        aValues(nPos) = value
    End Sub

    Public Sub Remove(ByVal key As Integer)
        Dim nPos As Integer

        nPos = Array.BinarySearch(aKeys, 0, nFirstFree, key)
        If (nPos < 0) Then
            Throw New ArgumentException("Key does not exist : " & key.ToString())
        End If

        ' Closes the gap by moving every later entry one slot left; nothing moves when the last
        ' key is removed.
        If (nFirstFree - nPos - 1) > 0 Then
            Array.Copy(aKeys, nPos + 1, aKeys, nPos, nFirstFree - nPos - 1)
            Array.Copy(aValues, nPos + 1, aValues, nPos, nFirstFree - nPos - 1)
        End If
        nFirstFree -= 1
        ' Resets the vacated slot so it no longer holds the removed value.
        aKeys(nFirstFree) = Nothing
        aValues(nFirstFree) = Nothing
    End Sub

    Public Function Contains(ByVal key As Integer) As Boolean
        Return (Array.BinarySearch(aKeys, 0, nFirstFree, key) >= 0)
    End Function

    ''' <summary>
    ''' The index is a position in ascending key order, valid from 0 to Count - 1.
    ''' </summary>
    Public Function GetValueByIndex(ByVal index As Integer) As Object
        Return aValues(index)
    End Function

    Public Function GetKeyByIndex(ByVal index As Integer) As Integer
        Return aKeys(index)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return New IntegerDictionaryEnumerator(Me)
    End Function

    ''' <summary>
    ''' Holds a reference to the live dictionary rather than a copy, so any Add or Remove made
    ''' during enumeration changes what it sees next.
    ''' </summary>
    Protected Class IntegerDictionaryEnumerator
        Implements System.Collections.IEnumerator

        Private nIndex As Integer
        Private oDict As IntegerDictionary

        Public Sub New(ByVal oDict As IntegerDictionary)
            Me.oDict = oDict
            Me.nIndex = -1
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                If (Me.nIndex < 0) Then
                    Throw New InvalidOperationException("The enumerator is positioned before the first element of the collection")
                End If

                If (Me.nIndex >= Me.oDict.Count) Then
                    Throw New InvalidOperationException("The enumerator is positioned after the last element of the collection")
                End If

                ' Returns values only, not keys; GetKeyByIndex gives the key for the same
                ' position.
                Return Me.oDict.aValues(Me.nIndex)
            End Get
        End Property

        ''' <summary>
        ''' The first call moves from -1 to 0, so an empty dictionary returns False immediately.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            Me.nIndex += 1
            If (Me.nIndex >= Me.oDict.Count) Then
                Return False
            End If

            Return True
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            Me.nIndex = -1
        End Sub
    End Class
End Class
