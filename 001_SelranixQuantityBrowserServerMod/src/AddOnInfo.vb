' Carries an add-on's identity, display name, reader and writer flags, and file extension and
' filter strings, with AddOnID marked as the data key.
Imports System.ComponentModel.DataAnnotations

Public Class AddOnInfo
    Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument into its matching property; the empty constructor leaves strings
    ''' Nothing and both flags False.
    ''' </summary>
    Sub New(vAddOnID As String, vName As String, vIsWriter As Boolean, vIsReader As Boolean, vFileDefaultExtension As String, vFileTypeFilter As String)
        AddOnID = vAddOnID
        Name = vName
        IsWriter = vIsWriter
        IsReader = vIsReader
        FileDefaultExtension = vFileDefaultExtension
        FileTypeFilter = vFileTypeFilter
    End Sub

    <Key>
    Public Property AddOnID As String
    Public Property Name As String
    Public Property IsWriter As Boolean
    Public Property IsReader As Boolean
    Public Property FileDefaultExtension As String
    Public Property FileTypeFilter As String
End Class
