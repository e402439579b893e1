' Serializable pair of a description and an IP address expression, both as text.
Imports System.Xml.Serialization
Imports System
Imports System.Data.SqlClient


<Serializable()> _
Public Class InternalIPAddressRange


    Public IPAddressDescription As String
    Public IPAddressExpression As String


End Class
