' Plain data class for a letter: an integer key plus code, name and unit, with display order set
' by attributes, and ScheduleLetter registered for serialization.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<KnownType(GetType(ScheduleLetter))>
Public Class LetterBasic
    <Key>
    <Display(Order:=0)>
    Public Property LetterID() As Integer

    <Display(Order:=1)>
    Public Property Code() As String

    <Display(Order:=2)>
    Public Property Name() As String

    <Display(Order:=3)>
    Public Property Unit() As String
End Class
