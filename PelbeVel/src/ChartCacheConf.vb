''' <summary>
''' Holds the settings of one cached dashboard chart (target device and monitor, scale, thresholds,
''' colors, table style, URL view) as a serializable record, and keeps those records in an
''' ArrayList-backed collection. Entries are reached by position or by their ChartCacheID string.
''' Find gives the first matching position or -1, and Save looks the ID up with Find to overwrite
''' that slot with the passed object. Add and the remove methods report the element count rather
''' than a position. Several members catch and discard exceptions, so a failed call shows up only as
''' a 0 return or an unchanged list.
''' </summary>
<System.Serializable>
Public Class ChartCacheConf
    Public ChartCacheID As String           'guid
    Public ChartToken As String
    Public ChartGroup As String
    Public Enabled As Boolean
    Public LastRun As Int64
    Public LastQueryTime As Int64
    Public UpdateTimeRange As DashboardReportQueryInterval
    Public PredefinedTimerange As PredefinedReportTime
    Public DashboardDescription As String

    Public ReportName As String
    Public ReportDescription As String
    Public Style As DashboardObjectStyle
    Public GaugeStyle As DashboardGaugeStyle


    Public Devicedescription As String
    Public deviceip As Int64
    Public DeviceGroups As List(Of DeviceGroupData)

    Public MonitorType As MonitorType
    Public SNMPInterfaceDescrition As String
    Public SNMPInterfaceNr As Int64
    Public SNMPInterfaceType As SNMP_InterfaceType
    Public MonitorDescription As String
    Public MonitorID As Int64
    Public MonitorLegend As String
    Public MonitorBucketKey As String
    Public MonitorListID As String

    '***SCALE DATA
    Public ValueFormat As ScaleFormat

    Public AutoScaleMaxValue As Boolean
    Public MinValue As Double
    Public MaxValue As Double
    'threshold settings
    Public EnableThresHold As Boolean
    Public WarningThreshold As Double
    Public AlertThreshold As Double
    'Color settings
    Public NormalColor As String
    Public WarningColor As String
    Public AlertColor As String
    Public MaxColor As String
    Public ShowNormalColor As Boolean
    Public ShowMaxColor As Boolean
    'Table style
    Public TableStyle As DashboardTableStyle

    Public Url As String        'used for URL report style
    Public Zoom As Integer

    Public ConfigurationList As List(Of String)
End Class
<System.Serializable>
Public Class ChartCacheConfCollection
    Implements System.Collections.ICollection
    Public CreationDate As String
    'ChartCacheArray is an arraylist of ChartCacheConf objects
    Private ChartCacheArray As New ArrayList

    Default Public Property Item(ByVal index As Integer) As _
           ChartCacheConf
        Get
            Return DirectCast(ChartCacheArray.Item(index), ChartCacheConf)
        End Get
        Set(ByVal Value As ChartCacheConf)
            ChartCacheArray.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first entry whose ChartCacheID equals the key. It returns Nothing for a null or
    ''' empty key, when nothing matches, or when an exception occurs. The scan runs over a ToArray
    ''' snapshot while holding the inner list's SyncRoot.
    ''' </summary>
    Default Public ReadOnly Property Item(ChartCacheID As String) As ChartCacheConf
        Get
            If Not String.IsNullOrEmpty(ChartCacheID) Then
                Try
                    SyncLock ChartCacheArray.SyncRoot
                        For Each chartConf As ChartCacheConf In ChartCacheArray.ToArray
                            If chartConf.ChartCacheID = ChartCacheID Then
                                Return chartConf
                            End If
                        Next
                    End SyncLock
                Catch e As Exception

                End Try
            End If
            Return Nothing
        End Get

    End Property

    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) _
           Implements System.Collections.ICollection.CopyTo
        ChartCacheArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer _
           Implements System.Collections.ICollection.Count
        Get
            Return ChartCacheArray.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the collection object itself, which is a different object from the inner list's
    ''' SyncRoot that the string indexer locks.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object _
          Implements System.Collections.ICollection.SyncRoot
        Get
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
        Return ChartCacheArray.GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the count after adding, not the new element's index: adding to an empty collection
    ''' returns 1 while the element sits at position 0. Duplicate IDs are accepted, and ID lookups
    ''' then reach only the first.
    ''' </summary>
    Public Function Add(ByVal ChartConf As ChartCacheConf) As Integer
        ChartCacheArray.Add(ChartConf)
        Return ChartCacheArray.Count
    End Function

    ''' <summary>
    ''' On an out-of-range index the exception is discarded and the function falls through,
    ''' returning the Integer default 0.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            ChartCacheArray.RemoveAt(Index)
            Return ChartCacheArray.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Removes only the first entry with this ID and returns the remaining count. When nothing
    ''' matches, it returns the unchanged count, so the return alone does not show whether anything
    ''' was removed.
    ''' </summary>
    Public Function Remove(ByVal ChartCacheID As String) As Integer
        Try
            For i = 0 To ChartCacheArray.Count - 1
                If DirectCast(ChartCacheArray.Item(i), ChartCacheConf).ChartCacheID = ChartCacheID Then
                    ChartCacheArray.RemoveAt(i)
                    Return ChartCacheArray.Count
                End If
            Next
            Return ChartCacheArray.Count
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns 0 on failure, which is also the result of removing the last element.
    ''' </summary>
    Public Function RemoveAt(ByVal Index As Integer) As Integer
        Try
            ChartCacheArray.RemoveAt(Index)
            Return ChartCacheArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Item is stored without a type check, while Find and the indexers cast every element to
    ''' ChartCacheConf, so another type here makes them throw.
    ''' </summary>
    Public Function Insert(ByVal Index As Integer, ByVal Item As Object) _
           As Integer
        Try
            ChartCacheArray.Insert(Index, Item)
            Return ChartCacheArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Sub Save(ByVal ChartCache As ChartCacheConf)
        'to save the existing object in the ChartCacheCollection class
        'should change the individual peroperties.
        Try
            'find the item and recall.
            Dim key As String = ChartCache.ChartCacheID
            Dim itemNo As Integer = Find(key)
            ' Only replaces, never adds. When Find returns -1, the assignment to index -1 throws
            ' and the catch discards it, leaving the collection unchanged.
            ChartCacheArray(itemNo) = ChartCache
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Linear scan from position 0, so duplicates resolve to the first: IDs [a, b, a] with key a
    ''' give 0. The Int64 counter is narrowed to Integer on return.
    ''' </summary>
    Public Function Find(ByVal ChartCacheID As String) As Integer
        For i As Int64 = 0 To ChartCacheArray.Count - 1
            If DirectCast(ChartCacheArray.Item(i), ChartCacheConf).ChartCacheID = ChartCacheID Then
                Find = i
                Exit Function
            End If
        Next i
        Find = -1
    End Function

    Public Function Contains(ByVal ChartCacheID As String) As Boolean
        Try
            For i As Int64 = 0 To ChartCacheArray.Count - 1
                If DirectCast(ChartCacheArray.Item(i), ChartCacheConf).ChartCacheID = ChartCacheID Then
                    Return True
                End If
            Next i
        Catch e As Exception

        End Try
        Return False
    End Function
End Class
