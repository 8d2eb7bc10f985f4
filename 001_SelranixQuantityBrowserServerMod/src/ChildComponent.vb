Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Data.Spatial

''' <summary>
''' UniqueID is the only key, so several rows may share the same BuildingElementID and ComponentID.
''' </summary>
Public Class ChildComponent

    <Key>
    Public Property UniqueID As Guid

    Public Property BuildingElementID As Integer '= BuildingElement_ID as decimal (to get the integer part)
    Public Property ComponentID As Integer ' = Component_ID as decimal (to get the integer part)

    Public Property ClassCode As String
    Public Property Code As String
    Public Property Name As String
    Public Property Factor As Double
    Public Property Quantity As Double
    Public Property Unit As String


    ''' <summary>
    ''' Joins on BuildingElementID at both ends, and this side holds the foreign key to the parent
    ''' element.
    ''' </summary>
    <Association("BuildingElement_Component", "BuildingElementID", "BuildingElementID", IsForeignKey:=True)>
    Public Property BuildingElement As BuildingElementAndChildData


End Class
