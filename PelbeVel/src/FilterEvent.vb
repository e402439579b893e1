' Serializable text filter with a name, on/off flag, match expression and severity number.
Imports System.Xml.Serialization

<Serializable()> _
Public Class FilterEvent
    Public FilterName As String


    Public FilterEnabled As Boolean
    Public FilterExpression As String
    Public SeverityMapping As Integer

End Class
