' Responsibility title keyed by Guid, with its code limited to 50 characters.
Imports System.ComponentModel.DataAnnotations

Public Class ResponsibilityTitleBasic
    <Key()>
    Public Property ResponsibilityTitleID As Guid
    <StringLength(50)>
    Public Property Code As String
    Public Property ProjectLetterLibraryID As Integer
End Class
