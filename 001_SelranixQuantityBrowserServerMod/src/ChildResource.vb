Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Data.Spatial

''' <summary>
''' UniqueID is the only key, so one element can hold many resource rows with the same ResourceID.
''' </summary>
Public Class ChildResource

    <Key>
    Public Property UniqueID As Guid

    Public Property BuildingElementID As Integer ' = BuildingElement_ID as decimal (to get the integer part)

    Public Property ResourceID As Integer '= ResourceID as decimal (to get the integer part)
    Public Property ClassCode As String
    Public Property Name As String
    ''' <summary>
    ''' Unlike ChildComponent, Factor is nullable here.
    ''' </summary>
    Public Property Factor As Double?
    Public Property Quantity As Double
    Public Property Unit As String


    ''' <summary>
    ''' Joins on BuildingElementID at both ends, and this side holds the key.
    ''' </summary>
    <Association("BuildingElement_Resource", "BuildingElementID", "BuildingElementID", IsForeignKey:=True)>
    Public Property BuildingElement As BuildingElementAndChildData


End Class
