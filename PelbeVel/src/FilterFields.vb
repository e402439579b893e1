' Serializable field entry holding a numeric ID, a type name and a value.
Imports System.Xml.Serialization
Imports System
Imports System.Data.SqlClient


<Serializable()> _
Public Class FilterFields
    Public FieldID As Integer
    Public FieldType As String
    Public FieldValue As String

End Class
