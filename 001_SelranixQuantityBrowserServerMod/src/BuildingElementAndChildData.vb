Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.ServiceModel.DomainServices.Server

''' <summary>
''' This class maps database columns to fields.
''' </summary>
Public Class BuildingElementAndChildData

    ''' <summary>
    ''' Both collections are created here, so an element with no components or resources exposes
    ''' empty collections, not Nothing.
    ''' </summary>
    Public Sub New()
        ' The Association attributes link children by their BuildingElementID to this
        ' element's key, and Include makes the domain service return them with the element.
        Components = New EntityCollection(Of ChildComponent)()
        Resources = New EntityCollection(Of ChildResource)()
    End Sub

    ''' <summary>
    ''' Gets or sets the primary key of the element. Created automatically when the element is added to project.
    ''' </summary>
    ''' <value>
    ''' An Integer. 
    ''' </value>
    ''' <remarks>
    ''' This value is used as a key to the database. Keys are data that is used to query a database table to  
    ''' retrieve a single entry. 
    ''' </remarks>
    <Key>
    Public Property BuildingElementID() As Integer

    Public Property ClassCode() As String

    Public Property Code() As String

    Public Property Name() As String

    Public Property Location() As String

    Public Property Quantity() As Double?

    Public Property Unit() As String

    ''' <summary>
    ''' TotalCost is a stored value here. BuildingElementDetailed instead derives it from
    ''' CostPerUnit and Quantity. A missing value stays Nothing, not 0.
    ''' </summary>
    Public Property TotalCost() As Double?

    Public Property CostPerUnit() As Double?

    Public Property TotalHours() As Double?

    Public Property HoursPerUnit() As Double?

    Public Property Description() As String

    ''' <summary>
    ''' Holds a one-to-many relationship between building elements and their components.
    ''' </summary>
    ''' <value>
    ''' A collection of ChildComponent.
    ''' </value>
    <Association("BuildingElement_Component", "BuildingElementID", "BuildingElementID")>
    <Include()>
    Public Property Components() As EntityCollection(Of ChildComponent)

    ''' <summary>
    ''' Holds a one-to-many relationship between an element and its linked resources. 
    ''' </summary>
    <Association("BuildingElement_Resource", "BuildingElementID", "BuildingElementID")>
    <Include()>
    Public Property Resources() As EntityCollection(Of ChildResource)

End Class
