' Defines serializable data holders for a user's profile and dashboard layout, a query-result
' bundle and a few small records, together with two ArrayList-backed ICollection types.
' DashBoardCollection keys DashBoardPanelObject entries by ID. Its Find reports the outcome in a
' FindReturnStatus, which Remove and Save check before touching the list. ChartCacheCollection
' keys mDeviceTypes entries by their DeviceType string, and Save uses the plain index that its
' Find returns. Each UserProfile owns one DashBoardCollection, created along with the profile.
Imports System.Xml.Serialization
''' <summary>
''' XmlInclude names DashBoardCollection so that XmlSerializer can handle the profile's dashboard
''' member. The ArrayList fields all start empty rather than Nothing.
''' </summary>
<Serializable>
<XmlInclude(GetType(DashBoardCollection))>
Public Class UserProfile
    Public Username As String
    Public LastKnownIPAddress As New ArrayList
    Public LastKnownPorts As New ArrayList

    Public AlertFieldView As New ArrayList
    Public EventFieldView As New ArrayList
    Public ForensicsFieldView As New ArrayList
    Public StatsFieldView As New ArrayList
    Public AdvancedSearchFieldView As New ArrayList

    ''' <summary>
    ''' Each new profile gets its own empty DashBoardCollection.
    ''' </summary>
    Public DynamicDashBoardCollection As New DashBoardCollection

    Public DashBoardTabTimerInterval As Long
    Public UseProfileColor As Boolean
    Public PanelTextColor As String
    Public PanelBackgroundStartColor As String
    Public PanelBackgroundEndColor As String

    Public ShowMonitorStatus_Toolstrip As Boolean
    Public ShowMonitorStatus_Toolstrip_MonitorUp As Boolean
    Public ShowMonitorStatus_Toolstrip_MonitorDown As Boolean
    Public ShowMonitorStatus_Toolstrip_MonitorExceeded As Boolean

    Public ShowDeviceStatus_Toolstrip As Boolean
    Public ShowDeviceStatus_Toolstrip_DeviceUp As Boolean
    Public ShowDeviceStatus_Toolstrip_DeviceDown As Boolean
    Public ShowDeviceStatus_Toolstrip_DeviceMaintenance As Boolean

    Public ShowInterfacesStatus_Toolstrip As Boolean
    Public ShowInterfacesStatus_Toolstrip_InterfacesUp As Boolean
    Public ShowInterfacesStatus_Toolstrip_InterfacesDown As Boolean

    Public EnableDashboardFontResize As Boolean
    Public DashboardFontSize As Single

End Class
<Serializable()>
Public Class DashBoardPanelObject
    Public ID As String
    Public PersistString As String
    Public Caption As String
    Public Description As String
    Public DockBase64 As String
    Public ShowClock As Boolean
    Public ShowGroupStatus As Boolean
    Public WriteProtected As Boolean
End Class
<Serializable()>
Public Class DashBoardCollection
    Implements ICollection
    Private DashboardArray As New ArrayList

    Default Public ReadOnly Property Item(ByVal index As Integer) As DashBoardPanelObject
        Get
            Return CType((DashboardArray(index)), DashBoardPanelObject)
        End Get
    End Property

    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        DashboardArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = (DashboardArray.Count)
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return (False)
        End Get
    End Property

    Function GetEnumerator() As System.Collections.IEnumerator Implements ICollection.GetEnumerator
        Return (DashboardArray.GetEnumerator)
    End Function

    Public Function Add(ByVal DashBoardPanel As DashBoardPanelObject) As Integer

        DashboardArray.Add(DashBoardPanel)
        ' Returns the count after appending, one more than the new panel's index.
        Add = DashboardArray.Count
    End Function
    Public Function Remove(ByVal ID As String) As Boolean
        Try
            Dim TempFind As New FindReturnStatus
            ' If Find hits an exception it returns Nothing. Reading Status then throws, and the
            ' catch below turns that into False.
            TempFind = Find(ID)
            If TempFind.Status = True Then
                ' Removes only the first panel with this ID.
                DashboardArray.RemoveAt(TempFind.Index)
                Remove = True

            Else
                Remove = False
            End If

        Catch ex As Exception
            Remove = False
        End Try
    End Function
    Public Sub Save(ByVal DashBoardPanel As DashBoardPanelObject)

        Dim TempFind As New FindReturnStatus
        Dim ObjID As String = DashBoardPanel.ID
        ' When no panel has this ID, Status is False and the call does nothing, so new panels must
        ' be added through Add.
        TempFind = Find(ObjID)
        If TempFind.Status = True Then
            DashboardArray(TempFind.Index) = DashBoardPanel
        End If
    End Sub
    Public Function getDashBoardObject(ByVal ID As String) As DashBoardPanelObject
        Try

            ' Returns the stored panel object itself, or Nothing when the ID is absent or the scan
            ' throws.
            For Each Dash As DashBoardPanelObject In DashboardArray
                If Dash.ID = ID Then
                    Return Dash
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try


    End Function
    Public Function Find(ByVal ID As String) As FindReturnStatus
        Try

            Dim TempFind As New FindReturnStatus
            Dim i As Long

            For i = 0 To DashboardArray.Count - 1
                ' This is a linear scan that returns on the first match. For example, with IDs a
                ' and b, Find("b") gives Status True and Index 1, while Find("c") gives Status
                ' False with Index left at its default of 0.
                If CType(DashboardArray.Item(i), DashBoardPanelObject).ID = ID Then
                    TempFind.Index = i
                    TempFind.Status = True
                    Return TempFind
                End If
            Next
            TempFind.Status = False
            Return TempFind
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
''' <summary>
''' Holds mDeviceTypes entries keyed by their DeviceType string, using the same ArrayList-backed
''' pattern.
''' </summary>
<Serializable()> Public Class ChartCacheCollection
    Implements ICollection

    Private ChartCacheArray As New ArrayList

    Default Public ReadOnly Property Item(ByVal index As Integer) As mDeviceTypes
        Get
            Return CType((ChartCacheArray(index)), mDeviceTypes)
        End Get
    End Property

    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        ChartCacheArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = (ChartCacheArray.Count)
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return (False)
        End Get
    End Property

    Function GetEnumerator() As System.Collections.IEnumerator Implements ICollection.GetEnumerator
        Return (ChartCacheArray.GetEnumerator)
    End Function

    Public Function Add(ByVal newDeviceType As mDeviceTypes) As Integer

        ChartCacheArray.Add(newDeviceType)
        ' Returns the count after appending, one more than the new entry's index.
        Add = ChartCacheArray.Count
    End Function
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            ChartCacheArray.RemoveAt(Index)
            Remove = ChartCacheArray.Count
        Catch ex As Exception

        End Try

    End Function
    Public Sub Save(ByVal DeviceType As mDeviceTypes)
        Dim FindIndex As Integer
        Dim strFind As String
        strFind = DeviceType.DeviceType
        ' Find returns -1 when no entry has this DeviceType, and the assignment then throws
        ' ArgumentOutOfRangeException, so entries must be added first.
        FindIndex = Find(strFind)
        ChartCacheArray(FindIndex) = DeviceType
    End Sub
    Public Function getList() As Array
        Dim i As Long
        Dim Index(0, 0) As String
        If ChartCacheArray.Count > 0 Then
            ' Builds 3 rows by Count columns from each entry's devicetype, description and
            ' configurationfile, read late-bound. An empty cache gives a 1x1 array holding
            ' Nothing.
            ReDim Index(2, ChartCacheArray.Count - 1)

            For i = 0 To ChartCacheArray.Count - 1

                Index(0, i) = ChartCacheArray(i).devicetype
                Index(1, i) = ChartCacheArray(i).description
                Index(2, i) = ChartCacheArray(i).configurationfile

            Next
        Else
            ReDim Index(0, 0)

        End If
        getList = Index
    End Function
    'function finds the device type index number with a string
    Public Function Find(ByVal DeviceType As String) As Integer
        Dim i As Long

        For i = 0 To ChartCacheArray.Count - 1
            ' Uses exact string equality, and the first matching index wins.
            If CType(ChartCacheArray.Item(i), mDeviceTypes).DeviceType = DeviceType Then
                Find = i
                Exit Function
            End If
        Next
        Find = -1
    End Function
End Class

''' <summary>
''' Serializable bundle that carries the SQL strings of a query together with the DataSet, status
''' and paging and timing figures. The date range appears both as strings and as Integers, and the
''' two forms are set independently.
''' </summary>
<Serializable()>
Public Class DataSetData
    Public SqlString As String
    Public SqlCreateString As String
    Public SqlCountString As String
    Public Data As DataSet
    Public Status As Boolean
    Public StatusText As String
    Public TotalPages As Long
    Public Page As Long
    Public TotalRecords As Long
    Public DateTimeFrom As String 'datetime
    Public DateTimeTo As String 'datetime
    Public DeviceSelection As String 'combined array(*,*) string
    Public DateTimeFromInt As Integer 'datetime
    Public DateTimeToInt As Integer 'datetime
    Public QueryTimeElapsed As Long
    Public QueryDateTime As String

End Class

''' <summary>
''' Index is meaningful only when Status is True. A not-found result leaves Index at 0, which is
''' also a valid position, so callers must check Status first.
''' </summary>
<Serializable()>
Public Class FindReturnStatus
    Public Status As Boolean
    Public Index As Integer
End Class

<Serializable()>
Public Class HWInventoryClass
    Public SoftwareVersion As String
    Public DeviceModel As String
    Public SerialNumber As String
    Public DeviceVendor As String
    Public ProductVersion As String
End Class

<Serializable()>
Public Class Enterprises
    Public Property Id() As Guid
    Public Property OID() As Integer
    Public Property Company() As String
    Public Property Name() As String
    Public Property Email() As String

End Class

''' <summary>
''' Pairs a file name with its description, the same shape as MonitorDefinitionCollectionHeaderFile
''' below.
''' </summary>
<Serializable()> Public Class ReportDataCollectionHeaderFile
    Public Filename As String 'filename
    Public Description As String ' note/description

End Class
<Serializable()> Public Class MonitorDefinitionCollectionHeaderFile
    Public Filename As String 'filename
    Public Description As String ' note/description

End Class
