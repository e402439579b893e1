' Ordered list of mDeviceTypes entries, identified by their DeviceType name and exposed through
' ICollection. Find returns the position of a name, and Save uses it to replace the matching entry
' in place. getList turns the entries into a three-row string grid of name, description and
' configuration file.
Imports System.Xml.Serialization
Imports System.Collections

<Serializable()> Public Class mDeviceTypesCollection
    Implements ICollection

    Private DeviceTypeArray As New ArrayList

    Default Public ReadOnly Property Item(ByVal index As Integer) As mDeviceTypes
        Get

            ' There is no bounds guard, so any index outside 0 to Count-1 throws from ArrayList.
            Return CType(DeviceTypeArray.Item(index), mDeviceTypes)

        End Get
    End Property
    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        DeviceTypeArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = DeviceTypeArray.Count()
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
        Return DeviceTypeArray.GetEnumerator()
    End Function
    ''' <summary>
    ''' Returns the new count, e.g. 1 after the first add. With no Try here, any exception from the
    ''' list reaches the caller.
    ''' </summary>
    Public Function Add(ByVal newDeviceType As mDeviceTypes) As Integer


        'Add the Device Type to the arraylist queue
        DeviceTypeArray.Add(newDeviceType)
        Return DeviceTypeArray.Count

    End Function


    ''' <summary>
    ''' Returns the count left, or 0 if RemoveAt threw, because the function then ends without a
    ''' Return.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer
        Try

            DeviceTypeArray.RemoveAt(Index)
            Return DeviceTypeArray.Count
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' The DeviceType name must already be present, because Find's -1 makes the assignment throw.
    ''' </summary>
    Public Sub Save(ByVal DeviceType As mDeviceTypes)
        Dim pos As Integer
        Dim devtypename As String
        devtypename = DeviceType.DeviceType
        pos = Find(devtypename)
        DeviceTypeArray.Item(pos) = DeviceType
    End Sub


    Public Function getList() As System.Array
        Dim returnArray(,) As String = New String(0, 0) {}
        If DeviceTypeArray.Count > 0 Then
            ' For example, 4 device types give a grid of 3 rows by 4 columns. An empty list gives
            ' a 1-by-1 grid holding Nothing.
            ReDim returnArray(2, DeviceTypeArray.Count - 1)
            For i As Long = 0 To DeviceTypeArray.Count - 1
                'code0
                returnArray(0, i) = CStr(DeviceTypeArray.Item(i).devicetype)
                'code1
                returnArray(1, i) = CStr(DeviceTypeArray.Item(i).description)
                'code2
                returnArray(2, i) = CStr(DeviceTypeArray.Item(i).configurationfile)


            Next
        Else
            ReDim returnArray(0, 0)
        End If

        Return returnArray

    End Function
    ''' <summary>
    ''' Compares each entry's DeviceType with = and returns the first match, or -1 when none
    ''' matches.
    ''' </summary>
    Public Function Find(ByVal DeviceType As String) As Integer
        'Find the Device Type Name based on Devicetype Name
        For i As Long = 0 To DeviceTypeArray.Count - 1

            If (CType(DeviceTypeArray.Item(i), mDeviceTypes).DeviceType = DeviceType) Then
                Return i
            End If

        Next

        Return -1
    End Function
End Class
