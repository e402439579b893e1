''' <summary>
''' Stores SNMP_rttMonCtrlAdminTable records in an ArrayList in insertion order and addresses them
''' mostly by each record's rttMonCtrlAdminIndex field, found by linear scan, rather than by list
''' position. The indexed properties read or write one field of a matching record, and getters fall
''' back to the type's default when no record matches. Add appends, Remove deletes by list position,
''' Find turns an rttMonCtrlAdminIndex into a position or -1, and Save uses Find to swap in a
''' replacement record. Add does not reject repeated indexes, so the getters and Find see only the
''' earliest matching record.
''' </summary>
<Serializable()> Public Class SNMP_RttAdminCollection
    Implements ICollection

    ''' <summary>
    ''' Holds the records. Positions shift down by one after each Remove, so a position from Find is
    ''' valid only until the list changes.
    ''' </summary>
    Private EventArray As ArrayList

    ''' <summary>
    ''' Matches index against rttMonCtrlAdminIndex, not the list position. With records whose
    ''' indexes are 5 and 7 in that order, Item(7) returns the second record and Item(0) returns
    ''' Nothing. Negative values return Nothing without scanning.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As SNMP_rttMonCtrlAdminTable
        Get
            ' Record counts list positions alongside For Each, so EventArray.Item(Record) is the
            ' same object as Rec.
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable
            If index >= 0 Then
                For Each Rec In EventArray
                    If Rec.rttMonCtrlAdminIndex = index Then
                        Return CType(EventArray.Item(Record), SNMP_rttMonCtrlAdminTable)
                    End If
                    Record += 1
                Next
            Else
                Return Nothing
            End If
            Return Nothing
        End Get
    End Property
#Region " Apply and Set Scanner Events Properties"

    ''' <summary>
    ''' The getter can only return CtrlIndex itself when a record matches. With no match it reaches
    ''' End Get without a Return and yields 0. The setter renumbers the first matching record, which
    ''' must then be addressed by the new value.
    ''' </summary>
    Public Property CtrlAdminIndex(ByVal CtrlIndex As Integer) As Integer
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    ' EventArray.Item returns Object, so this field access is late-bound and
                    ' resolved on the record at run time.
                    Return EventArray.Item(Record).rttMonCtrlAdminIndex
                End If
                Record += 1
            Next

        End Get
        Set(ByVal value As Integer)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            ' Like the other setters here, a CtrlIndex that matches no record leaves the
            ' collection unchanged without any error.
            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminIndex = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property

    Public Property CtrlAdminOwner(ByVal CtrlIndex As Integer) As String
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminOwner
                End If
                Record += 1
            Next
            ' Returns Nothing for a String when no record carries CtrlIndex.
            Return Nothing
        End Get
        Set(ByVal value As String)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminOwner = value
                    Exit Property
                End If
                Record += 1
            Next

        End Set
    End Property
    Public Property CtrlAdminTag(ByVal CtrlIndex As Integer) As String
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminTag
                End If
                Record += 1
            Next
            Return Nothing
        End Get
        Set(ByVal value As String)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            ' Unlike the other setters, this loop has no Exit Property, so it writes the tag to
            ' every record sharing CtrlIndex, not just the first.
            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminTag = value
                End If
                Record += 1
            Next

        End Set
    End Property
    Public Property CtrlAdminRttType(ByVal CtrlIndex As Integer) As Integer
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminRttType
                End If
                Record += 1
            Next
            ' Return Nothing in an Integer getter yields 0, so a missing record and a stored 0
            ' look the same to callers. The threshold, frequency, timeout and status getters
            ' behave alike.
            Return Nothing
        End Get
        Set(ByVal value As Integer)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminRttType = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property
    Public Property CtrlAdminThreshold(ByVal CtrlIndex As Integer) As Integer
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminThreshold
                End If
                Record += 1
            Next
            Return Nothing
        End Get
        Set(ByVal value As Integer)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminThreshold = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property
    Public Property CtrlAdminFrequency(ByVal CtrlIndex As Integer) As Integer
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminFrequency
                End If
                Record += 1
            Next
            Return Nothing
        End Get
        Set(ByVal value As Integer)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminFrequency = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property
    Public Property CtrlAdminTimeout(ByVal CtrlIndex As Integer) As Integer
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminTimeout
                End If
                Record += 1
            Next
            Return Nothing
        End Get
        Set(ByVal value As Integer)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminTimeout = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property
    Public Property CtrlAdminVerifyData(ByVal CtrlIndex As Integer) As Boolean
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminVerifyData
                End If
                Record += 1
            Next
            ' Nothing converts to False here, so a missing record reads the same as a stored
            ' False. CtrlAdminNvgen does the same.
            Return Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminVerifyData = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property
    Public Property CtrlAdminStatus(ByVal CtrlIndex As Integer) As Integer
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminStatus
                End If
                Record += 1
            Next
            Return Nothing
        End Get
        Set(ByVal value As Integer)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable
            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminStatus = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property
    Public Property CtrlAdminNvgen(ByVal CtrlIndex As Integer) As Boolean
        Get
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    Return EventArray.Item(Record).rttMonCtrlAdminNvgen
                End If
                Record += 1
            Next
            Return Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim Record As Integer
            Dim Rec As SNMP_rttMonCtrlAdminTable

            For Each Rec In EventArray
                If Rec.rttMonCtrlAdminIndex = CtrlIndex Then
                    EventArray.Item(Record).rttMonCtrlAdminNvgen = value
                    Exit Property
                End If
                Record += 1
            Next
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Copies the record references into a, starting at index, in list order.
    ''' </summary>
    Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        EventArray.CopyTo(a, index)
    End Sub

    ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return EventArray.Count
        End Get
    End Property

    ''' <summary>
    ''' IsSynchronized is False and SyncRoot is the collection itself, so callers that share it
    ''' across threads must lock on SyncRoot themselves.
    ''' </summary>
    ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Yields the records themselves in list order. Add, Remove or Save during enumeration makes
    ''' the ArrayList enumerator throw on its next step.
    ''' </summary>
    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return EventArray.GetEnumerator
    End Function

    ''' <summary>
    ''' Creates the empty list that the other members read and write.
    ''' </summary>
    Sub New()
        EventArray = New ArrayList
    End Sub

    ''' <summary>
    ''' Appends without checking for an existing rttMonCtrlAdminIndex and returns the new count, for
    ''' example 3 after adding to a two-record list.
    ''' </summary>
    Public Function Add(ByVal rttMonAdminTable As SNMP_rttMonCtrlAdminTable) As Integer

        Try
            EventArray.Add(rttMonAdminTable)
            Return EventArray.Count
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Index is a list position, not an rttMonCtrlAdminIndex. With records 5 and 7, Remove(0)
    ''' deletes the record with index 5 and returns 1. An out-of-range position throws inside the
    ''' Try, the catch swallows it, and the function returns 0.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer

        Try
            EventArray.RemoveAt(Index)
            Return EventArray.Count
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Requires a record with the same rttMonCtrlAdminIndex to be present already. When Find
    ''' returns -1, the assignment below raises ArgumentOutOfRangeException to the caller, because
    ''' nothing here catches it.
    ''' </summary>
    Public Sub Save(ByVal rttMonAdminTable As SNMP_rttMonCtrlAdminTable)
        Dim MonIndex As Integer
        MonIndex = rttMonAdminTable.rttMonCtrlAdminIndex

        Dim Index As Integer

        Index = Find(MonIndex)

        ' Replaces the reference at that position, so the earlier object leaves the collection and
        ' the new record takes its place in the order.
        EventArray(Index) = rttMonAdminTable

    End Sub

    ''' <summary>
    ''' Returns the position of the first record whose rttMonCtrlAdminIndex equals MonIndex, or -1.
    ''' With indexes 5, 7, 5, Find(5) returns 0 and Find(9) returns -1.
    ''' </summary>
    Public Function Find(ByVal MonIndex As Integer) As Integer

        ' The Long loop counter is narrowed to Integer on return. Positions stay below ArrayList's
        ' Integer Count, so the conversion cannot overflow.
        For index As Long = 0 To EventArray.Count - 1
            If CType(EventArray(index), SNMP_rttMonCtrlAdminTable).rttMonCtrlAdminIndex = MonIndex Then
                Return index
            End If
        Next
        Return -1

    End Function
End Class
