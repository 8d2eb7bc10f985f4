' Keyed rule library entry: its identifier, shown first, and its name.
Imports System.ComponentModel.DataAnnotations

Public Class YleRuleLibraryBasic

    <Display(Order:=0)>
    <Key()>
    Public Property YleRuleLibraryID As Integer

    <Display(Order:=1)>
    Public Property Name As String

End Class
