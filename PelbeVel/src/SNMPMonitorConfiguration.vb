' Defines serializable records for process, hotfix, installed-software and VM process data, plus
' the SNMPMonitorConfiguration record that describes one monitor, its current readings and its
' DataBucket samples. Two containers hold those monitors. SNMPMonitorCollection keeps them in an
' untyped ArrayList behind ICollection, while SnmpMonitorList keeps them in a typed List behind
' IList(Of SNMPMonitorConfiguration); both add lookups by the numeric MonitorID and by the
' MonitorUniqueID string. In each container, Find returns the first matching position or -1, and
' Save and SaveUnique call Find and write the passed object into that slot, so they replace
' existing entries and never append.
Imports System.Xml.Serialization
<System.Serializable()>
Public Class ProcessInfo
    Public ProcessID As Integer
    Public ProcessName As String
    Public Usernanme As String
    Public Domain As String
    Public CPUTime As Int64
    Public WorkingsetMemory As Int64
    Public PageFault As Int64
    Public PageFileUsage As Int64
    Public Threads As Int64
    Public CreationDate As DateTime
End Class
<System.Serializable()>
Public Class InstalledHotfixInfo
    Public Caption As String
    Public Description As String
    Public InstallDate As String
    Public Name As String
    Public Status As String
    Public CSName As String
    Public HotFixID As String
    Public InstalledBy As String
    Public InstalledOn As String
End Class
<System.Serializable()>
Public Class InstalledSoftwareInfo
    Public Caption As String
    Public Description As String
    Public IndentifyingNumber As String
    Public InstallLocation As String
    Public InstallState As Integer
    Public Name As String
    Public PackageCache As String
    Public SKUNumber As String
    Public Vendor As String
    Public Version As String
    Public InstallDate As String
End Class

<System.Serializable()>
Public Class vmProcessInfo
    Public ProcessID As Integer
    Public ProcessName As String
    Public CmdLine As String
    Public Owner As String
    Public ExitCode As Integer
    Public StartTime As DateTime
    Public EndTime As DateTime
End Class

''' <summary>
''' XmlInclude registers DataBucket as a known type for XmlSerializer when this class is serialized.
''' </summary>
<Serializable()>
<XmlInclude(GetType(DataBucket))>
Public Class SNMPMonitorConfiguration
    Public MonType As MonitorType
    Public MonAgentType As MonitorAgentType
    Public ObjectOID As String
    Public WMIAPPType As WMIApplicationType
    ''' <summary>
    ''' Starts as an empty list so samples can be appended at once, whereas ServicesMonitorData
    ''' stays Nothing until assigned.
    ''' </summary>
    Public DataBuckets As New List(Of DataBucket)
    Public MonitorID As Int64
    Public MonitorUniqueID As String
    Public OID As String
    Public WQL As String
    Public WMIClass As String
    Public WMIInstance As String
    Public Device As Int64
    Public Description As String
    Public Interval As Int32
    Public Active As Boolean
    Public Legend As String
    Public DataType As Int32
    Public SNMPMonitorCategory As Int32
    Public EnableThreshold As Boolean
    Public ThresholdValue As Double
    Public ThresholdStrValue As String
    Public ThresholdCheckType As ThresholdCheckType
    Public AlertSeverityLevel As Int32
    Public ThresholdAlarmCounts As Int32
    Public EnableClearThreshold As Boolean
    Public EnableNotification As Boolean
    Public NotificationListID As String
    Public ClearThresholdValue As Double
    Public ClearThresholdStrValue As String
    Public ClearAlertSeverityLevel As Int32
    Public RunFirstTime As Boolean
    Public MonitorUTCTime As Int64
    Public OldTimestampValue As Double
    Public OldCounterValue As Double
    Public OldCounterStrValue As String
    Public ThresholdExceeded As Boolean
    Public LastValue As Double
    Public LastTextValue As String
    Public Status As Int32
    Public StatusText As String
    Public ResponseTime As Integer
    'process data
    Public ProcessMonitorData As WMI_ProcessData
    'command line monitor data
    Public CommandLineMonitorData As Custom_CommandLineMonitorData
    'value scaling
    Public ValueScale As Double
    Public ValueScaleType As ScaleType
    'monitor tag
    Public MonitorTag As String
    'services monitor data
    Public ServicesMonitorData As List(Of WindowsServiceInfo)
End Class
<System.Serializable>
Public Class DataBucket
    Public Key As String
    Public Description As String
    Public DateTimeUTC As Int64
    Public Legend As String
    Public MonType As MonitorType
    Public DataType As MonitorDataType
    Public Val As Double
    Public TextVal As String

End Class

<System.Serializable>
Public Class SNMPMonitorCollection
    Implements ICollection
    Public CreationDate As String
    'SNMPMonitorArray is an arraylist of SNMPMonitor objects
    Private SNMPMonitorArray As New ArrayList

    ''' <summary>
    ''' Positional indexer taking Integer. The ID indexer below takes Long, so the argument's type
    ''' picks the meaning: coll(3) returns the element at position 3, while coll(3L) or an Int64
    ''' variable returns the monitor whose MonitorID is 3.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As _
           SNMPMonitorConfiguration
        Get
            Return DirectCast(SNMPMonitorArray.Item(index), SNMPMonitorConfiguration)
        End Get
        Set(ByVal Value As SNMPMonitorConfiguration)
            SNMPMonitorArray.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Scans in list order and returns the first monitor with this MonitorID, or Nothing when none
    ''' matches. The For Each casts each element, so a non-monitor stored through Insert raises
    ''' InvalidCastException here.
    ''' </summary>
    Default Public ReadOnly Property Item(MonitorID As Long) As SNMPMonitorConfiguration
        Get
            For Each m As SNMPMonitorConfiguration In SNMPMonitorArray
                If m.MonitorID = MonitorID Then Return m

            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same first-match scan, keyed on MonitorUniqueID, returning Nothing when no monitor matches.
    ''' </summary>
    ReadOnly Property getMonitorUnique(UniqueID As String) As SNMPMonitorConfiguration
        Get
            For Each m As SNMPMonitorConfiguration In SNMPMonitorArray
                If m.MonitorUniqueID = UniqueID Then Return m

            Next
            Return Nothing
        End Get

    End Property

    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) _
           Implements System.Collections.ICollection.CopyTo
        SNMPMonitorArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer _
           Implements System.Collections.ICollection.Count
        Get
            Return SNMPMonitorArray.Count
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object _
          Implements System.Collections.ICollection.SyncRoot
        Get
            ' No member of this class takes a lock, so code sharing the collection across threads
            ' has to lock this object itself.
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean _
           Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator _
           Implements System.Collections.IEnumerable.GetEnumerator
        Return SNMPMonitorArray.GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the new count, not the index of the added monitor. Duplicate MonitorIDs are
    ''' accepted, and ID lookups then reach only the first.
    ''' </summary>
    Public Function Add(ByVal SNMPMonitor As SNMPMonitorConfiguration) As Integer
        SNMPMonitorArray.Add(SNMPMonitor)
        Return SNMPMonitorArray.Count
    End Function

    ''' <summary>
    ''' The Integer overload removes by position, while passing an Int64 selects the MonitorID
    ''' overload below. On a bad index the exception is discarded and the function returns the
    ''' Integer default 0.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            SNMPMonitorArray.RemoveAt(Index)
            Return SNMPMonitorArray.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Removes only the first monitor with this ID and returns the remaining count, which is
    ''' unchanged when nothing matched.
    ''' </summary>
    Public Function Remove(ByVal snmpMonitorID As Int64) As Integer
        Try
            For i = 0 To SNMPMonitorArray.Count - 1
                If DirectCast(SNMPMonitorArray.Item(i), SNMPMonitorConfiguration).MonitorID = snmpMonitorID Then
                    SNMPMonitorArray.RemoveAt(i)
                    Return SNMPMonitorArray.Count
                End If
            Next
            Return SNMPMonitorArray.Count
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns 0 on failure, which is also what removing the last element yields.
    ''' </summary>
    Public Function RemoveAt(ByVal Index As Integer) As Integer
        Try
            SNMPMonitorArray.RemoveAt(Index)
            Return SNMPMonitorArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Accepts any Object without a type check, although the indexers, Find and getList treat every
    ''' element as a monitor.
    ''' </summary>
    Public Function Insert(ByVal Index As Integer, ByVal Item As Object) _
           As Integer
        Try
            SNMPMonitorArray.Insert(Index, Item)
            Return SNMPMonitorArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Sub Save(ByVal SNMPMonitor As SNMPMonitorConfiguration)
        'to save the existing object in the SNMPMonitorCollection class
        'should change the individual peroperties.
        Try
            'find the item and recall.
            Dim SnmpID As Int64 = SNMPMonitor.MonitorID
            Dim itemNo As Integer = Find(SnmpID)
            ' When Find yields -1, the assignment to index -1 throws and the catch discards it, so
            ' an unknown MonitorID leaves the collection unchanged.
            SNMPMonitorArray(itemNo) = SNMPMonitor
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SaveUnique(ByVal Monitor As SNMPMonitorConfiguration)
        Try
            Dim SnmpID As String = Monitor.MonitorUniqueID
            ' Resolves to the String overload of Find, matching on MonitorUniqueID instead of
            ' MonitorID.
            Dim itemNo As Integer = Find(SnmpID)
            SNMPMonitorArray(itemNo) = Monitor
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a 2-by-N string array, with row 0 holding each MonitorID as text and row 1 its
    ''' Description, in list order. For example, monitors with IDs 7 and 9 give ar(0,0)="7" and
    ''' ar(0,1)="9", with their descriptions in ar(1,0) and ar(1,1). With no monitors the result is
    ''' a 1-by-1 array whose only cell is Nothing.
    ''' </summary>
    Public Function getList() As Array
        Dim ar(0, 0) As String
        If SNMPMonitorArray.Count > 0 Then
            ReDim ar(1, SNMPMonitorArray.Count - 1)
            For j As Int64 = 0 To SNMPMonitorArray.Count - 1
                ' Elements come out of the untyped ArrayList as Object, so monitorid and
                ' description are resolved by late binding at run time.
                ar(0, j) = CStr(SNMPMonitorArray(j).monitorid)
                ar(1, j) = SNMPMonitorArray(j).description
            Next
        Else
            ReDim ar(0, 0)

        End If
        getList = ar
    End Function

    ''' <summary>
    ''' Linear scan returning the first matching position or -1, with the Int64 counter narrowed to
    ''' Integer on return. Save relies on the -1 to leave unknown IDs out.
    ''' </summary>
    Public Function Find(ByVal MonitorID As Int64) As Integer
        For i As Int64 = 0 To SNMPMonitorArray.Count - 1
            If DirectCast(SNMPMonitorArray.Item(i), SNMPMonitorConfiguration) _
                    .MonitorID = MonitorID Then
                Find = i
                Exit Function
            End If
        Next i
        Find = -1
    End Function
    Public Function Find(ByVal UniqueMonitorID As String) As Integer
        For i As Int64 = 0 To SNMPMonitorArray.Count - 1
            If DirectCast(SNMPMonitorArray.Item(i), SNMPMonitorConfiguration) _
                    .MonitorUniqueID = UniqueMonitorID Then
                Find = i
                Exit Function
            End If
        Next i
        Find = -1
    End Function
End Class
''' <summary>
''' Offers ID removal, Find, Save, SaveUnique and getList helpers like SNMPMonitorCollection, but
''' over a typed List and without a Long indexer. ID lookups go through Find or getMonitorUnique.
''' </summary>
<System.Serializable>
Public Class SnmpMonitorList
    Implements IList(Of SNMPMonitorConfiguration)
    Public CreationDate As String
    'SNMPMonitorArray is an arraylist of SNMPMonitorConfiguration objects
    Private SNMPMonitorArray As New List(Of SNMPMonitorConfiguration)

    Public Sub Add(item As SNMPMonitorConfiguration) Implements ICollection(Of SNMPMonitorConfiguration).Add
        SNMPMonitorArray.Add(item)
    End Sub

    Public Sub Clear() Implements ICollection(Of SNMPMonitorConfiguration).Clear
        SNMPMonitorArray.Clear()
    End Sub

    ''' <summary>
    ''' List.Contains uses Equals, which SNMPMonitorConfiguration does not override, so this matches
    ''' the same instance only; a copy with equal fields is not found. IndexOf and Remove(item)
    ''' behave the same way.
    ''' </summary>
    Public Function Contains(item As SNMPMonitorConfiguration) As Boolean Implements ICollection(Of SNMPMonitorConfiguration).Contains
        Return SNMPMonitorArray.Contains(item)
    End Function

    Public Sub CopyTo(array() As SNMPMonitorConfiguration, arrayIndex As Integer) Implements ICollection(Of SNMPMonitorConfiguration).CopyTo
        SNMPMonitorArray.CopyTo(array, arrayIndex)
    End Sub

    Public ReadOnly Property Count As Integer Implements ICollection(Of SNMPMonitorConfiguration).Count
        Get
            Return SNMPMonitorArray.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of SNMPMonitorConfiguration).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Three Remove overloads share this name. The Integer one removes by position, the Int64 one
    ''' removes the first monitor with that MonitorID, and the SNMPMonitorConfiguration one removes
    ''' that instance. A bad position here returns the Integer default 0.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            SNMPMonitorArray.RemoveAt(Index)
            Return SNMPMonitorArray.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the remaining count, which is unchanged when no MonitorID matched.
    ''' </summary>
    Public Function Remove(ByVal snmpMonitorID As Int64) As Integer
        Try
            For i = 0 To SNMPMonitorArray.Count - 1
                If SNMPMonitorArray.Item(i).MonitorID = snmpMonitorID Then
                    SNMPMonitorArray.RemoveAt(i)
                    Return SNMPMonitorArray.Count
                End If
            Next
            Return SNMPMonitorArray.Count
        Catch ex As Exception

        End Try
    End Function

    Public Function Remove(item As SNMPMonitorConfiguration) As Boolean Implements ICollection(Of SNMPMonitorConfiguration).Remove
        Return SNMPMonitorArray.Remove(item)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of SNMPMonitorConfiguration) Implements IEnumerable(Of SNMPMonitorConfiguration).GetEnumerator
        Return SNMPMonitorArray.GetEnumerator
    End Function

    Public Function IndexOf(item As SNMPMonitorConfiguration) As Integer Implements IList(Of SNMPMonitorConfiguration).IndexOf
        Return SNMPMonitorArray.IndexOf(item)
    End Function

    Public Sub Insert(index As Integer, item As SNMPMonitorConfiguration) Implements IList(Of SNMPMonitorConfiguration).Insert
        SNMPMonitorArray.Insert(index, item)
    End Sub

    Public Overloads Property Item(ByVal index As Integer) As _
           SNMPMonitorConfiguration Implements IList(Of SNMPMonitorConfiguration).Item
        Get
            Return SNMPMonitorArray.Item(index)
        End Get
        Set(ByVal Value As SNMPMonitorConfiguration)
            SNMPMonitorArray.Item(index) = Value
        End Set
    End Property



    ''' <summary>
    ''' Unlike Remove(Integer), this throws on a bad index instead of returning 0.
    ''' </summary>
    Public Sub RemoveAt(index As Integer) Implements IList(Of SNMPMonitorConfiguration).RemoveAt
        SNMPMonitorArray.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Non-generic IEnumerable member, handing out the same List enumerator as GetEnumerator.
    ''' </summary>
    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return SNMPMonitorArray.GetEnumerator
    End Function

    ReadOnly Property getMonitorUnique(UniqueID As String) As SNMPMonitorConfiguration
        Get
            For Each m As SNMPMonitorConfiguration In SNMPMonitorArray
                If m.MonitorUniqueID = UniqueID Then Return m

            Next
            Return Nothing
        End Get

    End Property
    Public Sub Save(ByVal SNMPMonitor As SNMPMonitorConfiguration)
        'to save the existing object in the SNMPMonitorCollection class
        'should change the individual peroperties.
        Try
            'find the item and recall.
            Dim SnmpID As Int64 = SNMPMonitor.MonitorID
            Dim itemNo As Integer = Find(SnmpID)
            ' An unknown MonitorID makes Find return -1, and the List indexer then throws
            ' ArgumentOutOfRangeException, which the catch discards, so nothing is saved.
            SNMPMonitorArray(itemNo) = SNMPMonitor
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SaveUnique(ByVal Monitor As SNMPMonitorConfiguration)
        Try
            Dim SnmpID As String = Monitor.MonitorUniqueID
            Dim itemNo As Integer = Find(SnmpID)
            SNMPMonitorArray(itemNo) = Monitor
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same 2-by-N layout as SNMPMonitorCollection.getList, but reads through the typed
    ''' list without late binding.
    ''' </summary>
    Public Function getList() As Array
        Dim ar(0, 0) As String
        If SNMPMonitorArray.Count > 0 Then
            ReDim ar(1, SNMPMonitorArray.Count - 1)
            For j As Int64 = 0 To SNMPMonitorArray.Count - 1
                ar(0, j) = CStr(SNMPMonitorArray(j).MonitorID)
                ar(1, j) = SNMPMonitorArray(j).Description
            Next
        Else
            ReDim ar(0, 0)

        End If
        getList = ar
    End Function



    Public Function Find(ByVal MonitorID As Int64) As Integer
        For i As Int64 = 0 To SNMPMonitorArray.Count - 1
            If SNMPMonitorArray.Item(i).MonitorID = MonitorID Then
                Find = i
                Exit Function
            End If
        Next i
        Find = -1
    End Function
    ''' <summary>
    ''' Compares MonitorUniqueID with the = operator; the first match wins and the result is -1 when
    ''' absent. SaveUnique depends on that result.
    ''' </summary>
    Public Function Find(ByVal UniqueMonitorID As String) As Integer
        For i As Int64 = 0 To SNMPMonitorArray.Count - 1
            If SNMPMonitorArray.Item(i).MonitorUniqueID = UniqueMonitorID Then
                Find = i
                Exit Function
            End If
        Next i
        Find = -1
    End Function
End Class
