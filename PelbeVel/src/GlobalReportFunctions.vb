''' <summary>
''' Builds an SQL fragment that limits a query to rows whose devices.ipaddress matches any of the
''' given addresses, each converted through INET_ATON.
''' </summary>
Public Module GlobalReportFunctions
    Public Function CreateSQLDeviceArraySelection(ByVal DeviceArray As ArrayList) As String

        Try
            Dim Counter As Integer
            Dim SQLDeviceArraySelection As String = ""
            ' An empty list returns "", so no device filter is added.
            If DeviceArray.Count > 0 Then
                SQLDeviceArraySelection = "and (devices.ipaddress = "
                For Counter = 0 To DeviceArray.Count - 1
                    SQLDeviceArraySelection = SQLDeviceArraySelection & CStr(INET_ATON(CStr(DeviceArray.Item(Counter)))) & " "
                    ' The separator goes only between entries, so two addresses give "and
                    ' (devices.ipaddress = A or devices.ipaddress = B )".
                    If Counter < DeviceArray.Count - 1 Then
                        SQLDeviceArraySelection = SQLDeviceArraySelection & "or devices.ipaddress = "
                    End If

                Next

                SQLDeviceArraySelection = SQLDeviceArraySelection & ")"

            End If

            Return SQLDeviceArraySelection

        Catch ex As Exception
            ' Any exception, such as a null list, also returns "", which drops the device filter.
            Return ""
        End Try

    End Function

End Module
