' Keeps PrefixFilter objects in a Hashtable, keyed by each filter's Prefix or by a key the caller
' supplies, and ignores an add whose key is already present. The ICollection members forward
' straight to the table, so enumeration and CopyTo yield DictionaryEntry pairs rather than bare
' filters, in no guaranteed order.
Imports System
Imports System.Collections

<Serializable()> Public Class PrefixCollection
    Implements ICollection
    Public PrefixArray As Hashtable
    Sub New()
        PrefixArray = New Hashtable
    End Sub
    ''' <summary>
    ''' Keys on Filter.Prefix and returns the count after the attempt. A Nothing Filter or Prefix
    ''' throws inside the Try, the catch swallows it, and the function then returns 0.
    ''' </summary>
    Function Add(ByVal Filter As PrefixFilter) As Integer
        Try
            If Not PrefixArray.ContainsKey(Filter.Prefix) Then
                PrefixArray.Add(Filter.Prefix, Filter)
            End If
            Return PrefixArray.Count
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Looks up by key, and a missing key yields Nothing rather than an exception.
    ''' </summary>
    Default ReadOnly Property ItemByKey(ByVal index As Object) As PrefixFilter
        Get
            Return CType(PrefixArray.Item(index), PrefixFilter)
        End Get
    End Property
    ''' <summary>
    ''' Stores Filter under Key. A Key already present is ignored, and Count is returned unchanged.
    ''' </summary>
    Function Add(ByVal Key As Object, ByVal Filter As PrefixFilter) As Integer
        Try
            If Not PrefixArray.ContainsKey(Key) Then
                PrefixArray.Add(Key, Filter)
            End If

            Return PrefixArray.Count
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' index is used as a Hashtable key, not a position, so Item(2) finds only a filter stored
    ''' under the Integer key 2.
    ''' </summary>
    ReadOnly Property Item(ByVal index As Integer) As PrefixFilter

        Get
            Return CType(PrefixArray(index), PrefixFilter)
        End Get
    End Property
    Function ContainsKey(ByVal Key As Object) As Boolean
        Try
            If PrefixArray.ContainsKey(Key) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        PrefixArray.CopyTo(array, index)
    End Sub

    ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return PrefixArray.Count
        End Get
    End Property

    ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return PrefixArray.GetEnumerator()
    End Function

End Class
