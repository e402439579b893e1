' Serializable record of one log file's archiving: creation time, archive start and stop times,
' file name, MD5 checksum text, an archived flag and a status number.
Imports System

Imports System.Xml.Serialization


<Serializable()> Public Class LogfileArchiveStatus
    Public ID As String
    Public TimeCreated As DateTime
    Public TimeArchiveStart As DateTime
    Public TimeArchiveStop As DateTime
    Public Filename As String
    Public MD5Checksum As String
    Public Archived As Boolean
    Public ArchiveStatus As Integer
End Class
