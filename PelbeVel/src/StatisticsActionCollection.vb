' Ordered list of mStatisticsEventAction entries exposed through ICollection, with adding,
' removing by position and flattening into a string grid. It has no search by name. Its indexer
' passes any index straight to ArrayList, so a negative value throws rather than giving Nothing.
' Add and Remove end without a Return when the list operation throws, so they give 0.
Imports System.Xml.Serialization
Imports System.Collections


<Serializable()> Public Class StatisticsActionCollection
    Implements ICollection

    ''' <summary>
    ''' Holds untyped objects, and getList reads their members late-bound.
    ''' </summary>
    Private EventArray As New ArrayList


    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        EventArray.CopyTo(a, index)
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As mStatisticsEventAction
        Get
            Return CType(EventArray.Item(index), mStatisticsEventAction)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = EventArray.Count()
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return EventArray.GetEnumerator()
    End Function
    Public Function Add(ByVal newLogmessageEvent As mStatisticsEventAction) As Integer
        Try
            EventArray.Add(newLogmessageEvent)
            Return EventArray.Count
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Removes the entry at the position Index holds as text and returns the new count. Text that
    ''' is not a position, or one outside the list, throws inside the Try and yields 0.
    ''' </summary>
    Public Function Remove(ByVal Index As String) As Integer
        Try

            EventArray.RemoveAt(CInt(Index))
            Return EventArray.Count
        Catch ex As Exception
        End Try
    End Function


    Public Function getList() As System.Array
        Dim returnArray(,) As String = New String(0, 0) {}
        ' Builds the same five-row grid as EventActionCollection.getList. An empty list gives a
        ' 1-by-1 array whose only cell is Nothing, rather than Nothing itself.
        If EventArray.Count > 0 Then
            ReDim returnArray(4, EventArray.Count - 1)
            For i As Long = 0 To EventArray.Count - 1
                'code0
                returnArray(0, i) = CStr(EventArray.Item(i).logmessagename)
                'code1
                If EventArray.Item(i).EventEnabled = True Then
                    returnArray(1, i) = "1"
                Else
                    returnArray(1, i) = "0"
                End If
                'code2
                returnArray(2, i) = CStr(EventArray.Item(i).eventcounts)
                'code3
                returnArray(3, i) = CStr(EventArray.Item(i).eventtimeminutes)
                'code4
                returnArray(4, i) = CStr(EventArray.Item(i).alertid)
            Next
        Else
            ReDim returnArray(0, 0)
        End If

        Return returnArray

    End Function


End Class
