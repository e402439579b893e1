' Keeps an ordered, unsynchronized list of mLogMessageEventAction entries, looked up by their
' LogMessageName, and exposes it through ICollection for enumeration and copying. Find returns the
' position of a name, and Save and the Enabled property depend on it. FindLogMessage and Exist run
' the same search but return the entry or a flag. getList flattens the entries into a string grid,
' and FindAlertID maps an alert ID back to an entry position. The XmlInclude attributes name the
' prefix types so XmlSerializer knows about them when the collection is serialized.
Imports System.Xml.Serialization
Imports System.Collections


<Serializable()> _
<XmlInclude(GetType(PrefixFilter)), XmlInclude(GetType(PrefixCollection))> _
Public Class EventActionCollection
    Implements ICollection

    Public CollectionName As String
    Public PolicyDescription As String

    ''' <summary>
    ''' Holds untyped objects, so every read either casts or late-binds to mLogMessageEventAction
    ''' members.
    ''' </summary>
    Private EventArray As New ArrayList
    Default Public ReadOnly Property Item(ByVal index As Integer) As mLogMessageEventAction
        Get
            ' A negative index yields Nothing, but an index at or past Count still throws from
            ' ArrayList.
            If index >= 0 Then

                Return CType(EventArray.Item(index), mLogMessageEventAction)
            Else

                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' When no entry has this name, the getter returns False (the Boolean default) and the setter
    ''' does nothing.
    ''' </summary>
    Public Property Enabled(ByVal EventTag As String) As Boolean
        Get
            Dim pos As Integer
            pos = Find(EventTag)
            If pos <> -1 Then
                Return EventArray.Item(pos).EventEnabled
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim pos As Integer
            pos = Find(EventTag)
            If pos <> -1 Then
                EventArray.Item(pos).EventEnabled = value
            End If
        End Set
    End Property
    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        EventArray.CopyTo(a, index)
    End Sub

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
    ''' <summary>
    ''' Returns the new count, e.g. 3 after adding to a list of 2, and returns 0 only if the add
    ''' threw.
    ''' </summary>
    Public Function Add(ByVal newLogmessageEvent As mLogMessageEventAction) As Integer
        Try
            EventArray.Add(newLogmessageEvent)
            Return EventArray.Count
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the count left after removal, or 0 if Index was out of range. Removing the last
    ''' entry also gives 0, so 0 alone does not mean failure.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            EventArray.RemoveAt(Index)
            Return EventArray.Count
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The entry's LogMessageName must already be in the list, because Find's -1 makes the indexed
    ''' assignment throw. The first entry with that name is replaced in place.
    ''' </summary>
    Public Sub Save(ByVal Logmessage As mLogMessageEventAction)
        Dim pos As Integer
        Dim msgname As String
        msgname = Logmessage.LogMessageName
        pos = Find(msgname)
        EventArray.Item(pos) = Logmessage
    End Sub

    Public Function getList() As System.Array
        Dim returnArray(,) As String = New String(0, 0) {}

        If EventArray.Count > 0 Then
            ' The grid has five rows with one column per entry: row 0 is the name, row 1 is
            ' enabled as "1"/"0", row 2 the event count, row 3 the minutes and row 4 the alert ID.
            ' With 3 entries this gives 5 rows by 3 columns. An empty list returns Nothing instead
            ' of a grid.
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
            Return Nothing
        End If

        Return returnArray

    End Function
    Public Function FindLogMessage(ByVal Logmessage As String) As mLogMessageEventAction
        For Each Actionevent As mLogMessageEventAction In EventArray
            If Actionevent.LogMessageName = Logmessage Then
                Return Actionevent
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Linear search that returns the first matching position or -1. A later duplicate name is
    ''' never reached.
    ''' </summary>
    Public Function Find(ByVal Logmessage As String) As Integer
        For i As Long = 0 To EventArray.Count - 1

            If (CType(EventArray.Item(i), mLogMessageEventAction).LogMessageName = Logmessage) Then
                Return i
            End If

        Next

        Return -1
    End Function
    ''' <summary>
    ''' An entry that has prefixes is matched only through its prefixes' alert IDs. Its own AlertID
    ''' is checked only when its PrefixArray is empty. Returns the first matching position or -1.
    ''' </summary>
    Public Function FindAlertID(ByVal AlertID As String) As Integer
        Dim tmpactionevent As mLogMessageEventAction
        For i As Long = 0 To EventArray.Count - 1

            tmpactionevent = CType(EventArray.Item(i), mLogMessageEventAction)
            If tmpactionevent.PrefixArray.Count > 0 Then


                For y As Integer = 0 To tmpactionevent.PrefixArray.Count - 1
                    If tmpactionevent.PrefixArray.Item(y).alertid = AlertID Then
                        Return i
                    End If
                Next
            Else
                If tmpactionevent.AlertID = AlertID Then
                    Return i
                End If
            End If
        Next
        tmpactionevent = Nothing
        Return -1
    End Function
    ''' <summary>
    ''' An exception while walking the list, such as an element that is not an
    ''' mLogMessageEventAction, yields False.
    ''' </summary>
    Public Function Exist(ByVal Logmessage As String) As Boolean
        Try
            For Each myevent As mLogMessageEventAction In EventArray
                If myevent.LogMessageName = Logmessage Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception

            Return False
        End Try
    End Function
End Class
