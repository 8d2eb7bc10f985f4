' Describes a procurement task with its quantity, unit, estimated and planned prices, construction
' dates and a dictionary of task rows. It also provides a ProcurementTaskDictionary that stores
' tasks under a normalised form of their ID. The dictionary hands out a read-only
' ProcurementTaskCollection snapshot through Values and keeps a reference to the owning
' ProjectModel, which ProjectModel assigns when it propagates itself. ProcurementTaskListResult
' carries such a dictionary as a result payload.
Imports Altalin.Enumerations
Imports System.Collections.ObjectModel
Imports Altalin.Models.Library


Namespace Models.Project

Public Class ProcurementTask
    Private _id As String
    Private _type As String
    Private _code As String
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' The Quantity object is created here so that the Quantity property can read and write its d
    ''' value without a null check.
    ''' </summary>
    Private _quantity As New Quantity(0)
    ''' <summary>
    ''' The object-valued fields start as new instances and their setters ignore Nothing, so
    ''' UnitDefinition, EstimatedPrice, PlannedPrice and TaskRows never return Nothing.
    ''' </summary>
    Private _unitDefinition As New Library.UnitDefinition("")
    Private _estimatedPrice As New Library.TotalCost
    Private _plannedPrice As New Library.TotalCost
    ''' <summary>
    ''' Dates are held as plain Date values; the nullable properties below map Nothing to the
    ''' default Date.
    ''' </summary>
    Private _constructionStartDate As Date
    Private _constructionEndDate As Date
    Private _taskRows As New ProcurementTaskRowDictionary
    Private _DetailLevel As Int16


    Property ID As String
        Get
            ' ID, Type and Code replace a Nothing value with "" on first read, so their getters
            ' never return Nothing even though the setters accept it.
            If _id Is Nothing Then _id = ""
            Return _id
        End Get
        Set(ByVal Value As String)
            _id = Value
        End Set
    End Property

    Property Type As String
        Get
            If _type Is Nothing Then _type = ""
            Return _type
        End Get
        Set(ByVal Value As String)
            _type = Value
        End Set
    End Property

    Property Code As String
        Get
            If _code Is Nothing Then _code = ""
            Return _code
        End Get
        Set(ByVal Value As String)
            _code = Value
        End Set
    End Property

    Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Visual Basic string comparison treats Nothing and "" as equal, so assigning "" while
            ' _name is Nothing leaves it Nothing; Name and Description can therefore still return
            ' Nothing.
            If value <> _name Then
                _name = value
            End If
        End Set
    End Property

    Property Description As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If _description <> value Then
                _description = value
            End If
        End Set
    End Property

    Property Quantity As Double
        Get
            ' Only the numeric d of the wrapped Quantity object is exposed, and the setter writes
            ' into that same object instead of replacing it.
            Return _quantity.d
        End Get
        Set(ByVal value As Double)
            _quantity.d = value
        End Set
    End Property

    Property UnitDefinition As Library.UnitDefinition
        Get
            Return _unitDefinition
        End Get
        Set(ByVal value As Library.UnitDefinition)
            If value Is Nothing Then Exit Property
            _unitDefinition = value
        End Set
    End Property

    Property EstimatedPrice As Library.TotalCost
        Get
            Return _estimatedPrice
        End Get
        Set(ByVal value As Library.TotalCost)
            If value Is Nothing Then Exit Property
            _estimatedPrice = value
        End Set
    End Property

    Property PlannedPrice As Library.TotalCost
        Get
            Return _plannedPrice
        End Get
        Set(ByVal value As Library.TotalCost)
            If value Is Nothing Then Exit Property
            _plannedPrice = value
        End Set
    End Property


    Property ConstructionStartDate As Date?
        Get
            Return _constructionStartDate
        End Get
        Set(ByVal Value As Date?)
            ' Assigning Nothing stores the default Date value. As a result the getter never
            ' returns Nothing, and a cleared date cannot be told apart from one set to that
            ' default.
            _constructionStartDate = Value.GetValueOrDefault()
        End Set
    End Property

    Property ConstructionEndDate As Date?
        Get
            Return _constructionEndDate
        End Get
        Set(ByVal Value As Date?)
            _constructionEndDate = Value.GetValueOrDefault()
        End Set
    End Property

    Property DetailLevel As Int16
        Get
            Return _DetailLevel
        End Get
        Set(ByVal Value As Int16)
            _DetailLevel = Value
        End Set
    End Property

    Property TaskRows As ProcurementTaskRowDictionary
        Get
            Return _taskRows
        End Get
        Set(ByVal value As ProcurementTaskRowDictionary)
            If value Is Nothing Then Exit Property
            _taskRows = value
        End Set
    End Property


End Class

Public Class ProcurementTaskCollection
    Inherits ReadOnlyCollectionBase

    'Constructor
    Friend Sub New()
    End Sub

    ' Add method is declared Friend so it cannot be called from outside
    'this assembly. This is to keep the collection read-only to outsiders.
    Friend Function Add(ByRef procurementTask As ProcurementTask) As Boolean
        ' Exceptions from the inner list are caught and reported as False.
        Try
            Me.InnerList.Add(procurementTask)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ProcurementTask
        Get
            ' An out-of-range index raises the inner list's exception, since nothing checks it
            ' here.
            Return CType(Me.InnerList(Index), ProcurementTask)
        End Get
    End Property

    Public Function IndexOf(ByVal Value As ProcurementTask) As Integer
        Return Me.InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As ProcurementTask) As Boolean
        Return Me.InnerList.Contains(Value)
    End Function

    Public Sub CopyTo(ByRef array() As ProcurementTask, ByVal index As Integer)
        Me.InnerList.CopyTo(array, index)
    End Sub

End Class

''' <summary>
''' Unlike LocationDictionary, this builds on ModelDictionaryBase and keys its entries by ID rather
''' than Code.
''' </summary>
Public Class ProcurementTaskDictionary
    Inherits ModelDictionaryBase

    Private oProjectModel As Project.ProjectModel

    Public Sub New()

    End Sub

    Friend Sub New(ByRef ProjectModel As Project.ProjectModel)
        oProjectModel = ProjectModel
    End Sub

    'Returns the parent ProjectModel
    Friend Property ProjectModel() As Project.ProjectModel
        Get
            Return oProjectModel
        End Get
        Set(ByVal value As Project.ProjectModel)
            oProjectModel = value

            ' The new model is handed to ResolveContext as soon as it is stored.
            ResolveContext(oProjectModel)

            ' Notify all children 
            For Each oTask As ProcurementTask In Values

            Next

        End Set
    End Property


    Protected Overrides Function GetClone() As Object
        Return Nothing
    End Function


    ' Adds a ProcurementTask to the Dictionary
    Public Function Add(ByRef Instance As ProcurementTask) As Boolean

        If Instance Is Nothing Then Return False

        ' The key is what Tools.GetNormalizedKey gives for ID, which is never Nothing here because
        ' the ID getter turns Nothing into "". A task whose ID normalises to an existing key
        ' replaces that entry.
        Dim sKey As String = Utilities.Tools.GetNormalizedKey(Instance.ID)
        If Dictionary.Contains(sKey) Then
            Dictionary.Item(sKey) = Instance
        Else
            Dictionary.Add(sKey, Instance)
        End If
        Return True

    End Function

    ' Returns the values as readonly 
    Public ReadOnly Property Values() As ProcurementTaskCollection
        Get
            ' A fresh collection is built on each read, holding the same task objects, so later
            ' changes to the dictionary do not show up in a collection already returned.
            Dim iValues As New Project.ProcurementTaskCollection
            For Each oEntry As DictionaryEntry In Dictionary
                iValues.Add(DirectCast(oEntry.Value, ProcurementTask))
            Next
            Return iValues
        End Get
    End Property

End Class

Public Class ProcurementTaskListResult
    Inherits Result

    Private oInstanceDictionary As New ProcurementTaskDictionary

    Public Property Payload As ProcurementTaskDictionary
        Get
            Return oInstanceDictionary
        End Get
        Set(ByVal Value As ProcurementTaskDictionary)
            ' A Nothing payload is ignored, so Payload always returns a dictionary, empty by
            ' default.
            If Value Is Nothing Then Exit Property
            oInstanceDictionary = Value
        End Set
    End Property

End Class

End Namespace
