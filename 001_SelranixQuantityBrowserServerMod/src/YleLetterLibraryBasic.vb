Imports System.ComponentModel.DataAnnotations

Public Class YleLetterLibraryBasic

    ''' <summary>
    ''' The integer ID is the entity key, and Display Order puts it first.
    ''' </summary>
    <Display(Order:=0)>
    <Key()>
    Public Property YleLetterLibraryID As Integer

    ''' <summary>
    ''' Gets or sets the letter library name.
    ''' </summary>
    ''' <value>The letter library name.</value>
    <Display(Order:=1)>
    Public Property Name As String

    ''' <summary>
    ''' Display Order sets the column order shown to clients.
    ''' </summary>
    <Display(Order:=2)>
    Public Property DefaultSelect As Boolean

End Class
