' Holds one project location. Its annotations mark the integer ID as the key and set the column
' order from 0 to 5. Only scale, unit and order number are marked editable.
Imports System.ComponentModel.DataAnnotations

Public Class ProjectLocationBasic

    <Display(Order:=0)>
    <Key()>
    Public Property ProjectLocationID As Integer

    <Display(Order:=1)>
    <Editable(False)>
    Public Property Code As String

    <Display(Order:=2)>
    <Editable(False)>
    Public Property Name As String


    <Display(Order:=3)>
    <Editable(True)>
    Public Property Scale As Integer

    ''' <summary>
    ''' Validation rejects a unit longer than ten characters.
    ''' </summary>
    <Display(Order:=4)>
    <Editable(True)>
    <StringLength(10)>
    Public Property Unit As String

    <Display(Order:=5)>
    <Editable(True)>
    Public Property OrderNo As Double

End Class
