' Ordered list of logMessagesClass entries, identified by their message text and exposed through
' ICollection for enumeration and copying. Find locates a message's position, and Save uses it to
' replace an entry in place. GetLogMessagesByDeviceType builds a sorted, trimmed copy of the
' entries whose message contains a given device type text.
Imports System.Xml.Serialization
Imports System.Collections


<Serializable()> Public Class LogMessageCollection
    Implements ICollection

    Private LogMessageArray As New ArrayList
    Default Public ReadOnly Property Item(ByVal index As Integer) As logMessagesClass
        Get
            ' A negative index yields Nothing, while an index at or past Count throws from
            ' ArrayList.
            If index >= 0 Then

                Return CType(LogMessageArray.Item(index), logMessagesClass)
            Else

                Return Nothing
            End If
        End Get
    End Property

    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        LogMessageArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = LogMessageArray.Count()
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
        Return LogMessageArray.GetEnumerator()
    End Function
    ''' <summary>
    ''' Returns the new count, or 0 if the add threw.
    ''' </summary>
    Public Function Add(ByVal Logmessage As logMessagesClass) As Integer
        Try
            LogMessageArray.Add(Logmessage)
            Return LogMessageArray.Count
        Catch ex As Exception
        End Try
        Return 0
    End Function

    Public Function Remove(ByVal Index As Integer) As Integer
        Try

            LogMessageArray.RemoveAt(Index)
            Return LogMessageArray.Count
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The message text must already be present, since Find's -1 would make the assignment throw.
    ''' </summary>
    Public Sub Save(ByVal Logmessage As logMessagesClass)
        Dim pos As Integer
        Dim msgname As String
        msgname = Logmessage.message
        pos = Find(msgname)
        LogMessageArray.Item(pos) = Logmessage
    End Sub
    ''' <summary>
    ''' Matching is by substring: InStr returns a 1-based position, and any nonzero value counts as
    ''' a hit. Each hit is copied with only its message and short description into a SortedList
    ''' keyed and ordered by message. A repeated message makes SortedList.Add throw, and the whole
    ''' result then becomes Nothing.
    ''' </summary>
    Public Function GetLogMessagesByDeviceType(ByVal devicetype As String) As Object
        Dim tmplogmessage As logMessagesClass
        Try
            Dim sortedlist As New SortedList
            For idx As Integer = 0 To LogMessageArray.Count - 1
                If InStr(CType(LogMessageArray.Item(idx).message, String), devicetype) Then
                    tmplogmessage = New logMessagesClass
                    tmplogmessage.message = LogMessageArray.Item(idx).message
                    tmplogmessage.shortdescription = LogMessageArray.Item(idx).shortdescription
                    sortedlist.Add(LogMessageArray.Item(idx).message, tmplogmessage)
                End If
            Next
            Return sortedlist
        Catch ex As Exception
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Returns the first position whose message equals the text, or -1.
    ''' </summary>
    Public Function Find(ByVal Logmessage As String) As Integer
        For i As Long = 0 To LogMessageArray.Count - 1

            If (CType(LogMessageArray.Item(i), logMessagesClass).message = Logmessage) Then
                Return i
            End If

        Next

        Return -1
    End Function
End Class
