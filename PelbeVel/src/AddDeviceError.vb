' Serializable result of adding a device: a success flag and an error text.
Imports System
Imports System.Data.SqlClient

<Serializable()> _
Public Class AddDeviceError


    Public State As Boolean
    Public ErrorString As String


End Class
