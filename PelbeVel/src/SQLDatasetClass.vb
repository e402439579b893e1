' Wraps one public DataSet in a serializable class with no other members.
Option Strict On
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Net.Mail

<Serializable()> Public Class SQLDatasetClass
    Public SQLDataset As DataSet
End Class
