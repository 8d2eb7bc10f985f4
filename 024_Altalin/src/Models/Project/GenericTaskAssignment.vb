' Models a generic task assignment that ties together templates, a space, a location, quantities,
' an estimated cost, group references and construction dates, identified by a Guid created with
' the object. Assignments are stored in a dictionary keyed by the Guid text, which hands out
' snapshot collections of its values, and a list result carries such a dictionary as its payload.
' Several properties expose only a code or number held inside a wrapped object, so setting them
' changes that object rather than replacing it.
Imports Altalin.Models.Connection
Imports Altalin.Models.Library

Imports System

Namespace Models.Project

    Public Class GenericTaskAssignment
        ''' <summary>
        ''' A new Guid per instance; the dictionary uses its string form as the key, so each
        ''' instance gets its own entry.
        ''' </summary>
        Private _id As Guid = Guid.NewGuid
        Private _projectCalculation As New ProjectCalculation

        Private _buildingElementTemplate As New BuildingElementTemplate
        Private _componentTemplate As New ComponentTemplate
        Private _itemTemplate As New ItemTemplate
        Private _space As New Space
        Private _location As New Location
        Private _componentQuantity As Quantity = New Quantity(0)
        Private _itemQuantity As Quantity = New Quantity(0)

        Private _estimatedPrice As New TotalCost
        Private _assignments As New GroupReferenceHandler

        Private _procurementInItemLevel As Boolean
        Private _constructionStartDate As Date
        Private _constructionEndDate As Date
        Public ReadOnly Property ID As Guid
            Get
                Return _id
            End Get
        End Property

        ''' <summary>
        ''' Only the Code of the wrapped ProjectCalculation is exposed; setting writes into the
        ''' existing object instead of replacing it.
        ''' </summary>
        Public Property ProjectCalculation As String
            Get
                Return _projectCalculation.Code
            End Get
            Set(value As String)
                _projectCalculation.Code = value
            End Set
        End Property
        Public Property BuildingElementTemplate As BuildingElementTemplate
            Get
                Return _buildingElementTemplate
            End Get
            Set(value As BuildingElementTemplate)
                _buildingElementTemplate = value
            End Set
        End Property
        Public Property ComponentTemplate As ComponentTemplate
            Get
                Return _componentTemplate
            End Get
            Set(value As ComponentTemplate)
                _componentTemplate = value
            End Set
        End Property

        Public Property ItemTemplate As ItemTemplate
            Get
                Return _itemTemplate
            End Get
            Set(value As ItemTemplate)
                _itemTemplate = value
            End Set
        End Property
        Public Property Space As Space
            Get
                Return _space
            End Get
            Set(value As Space)
                _space = value
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as ProjectCalculation: reads and writes go to the Code of the wrapped
        ''' Location.
        ''' </summary>
        Public Property Location As String
            Get
                Return _location.Code
            End Get
            Set(value As String)
                _location.Code = value
            End Set
        End Property
        ''' <summary>
        ''' The value lives in the d field of a Quantity created with 0, so an unset quantity reads
        ''' as 0.
        ''' </summary>
        Public Property ComponentQuantity As Double
            Get
                Return _componentQuantity.d
            End Get
            Set(value As Double)
                _componentQuantity.d = value

            End Set
        End Property
        Public Property ItemQuantity As Double
            Get
                Return _itemQuantity.d
            End Get
            Set(value As Double)
                _itemQuantity.d = value
            End Set
        End Property
        Public Property EstimatedPrice As TotalCost
            Get
                Return _estimatedPrice
            End Get
            Set(value As TotalCost)
                ' Assigning Nothing is ignored, so this setter never leaves EstimatedPrice as
                ' Nothing.
                If value Is Nothing Then Exit Property
                _estimatedPrice = value
            End Set
        End Property
        Public ReadOnly Property Assignments As GroupReferenceHandler
            Get
                Return _assignments
            End Get
        End Property
        ''' <summary>
        ''' Replaces the whole handler that Assignments returns, rather than merging references into
        ''' the current one.
        ''' </summary>
        Public Sub SetGroupReferences(ByRef TheGroupReferences As GroupReferenceHandler)
            _assignments = TheGroupReferences
        End Sub

        Public Property ProcurementInItemLevel As Boolean
            Get
                Return _procurementInItemLevel
            End Get
            Set(value As Boolean)
                _procurementInItemLevel = value
            End Set
        End Property
        ''' <summary>
        ''' The nullable value is stored as a plain Date, so setting Nothing stores the Date default
        ''' and the getter then returns that default with HasValue True; an unset assignment reads
        ''' the same way.
        ''' </summary>
        Public Property ConstructionStartDate As Date?
            Get
                Return _constructionStartDate
            End Get
            Set(value As Date?)
                _constructionStartDate = value.GetValueOrDefault()
            End Set
        End Property

        ''' <summary>
        ''' Behaves like ConstructionStartDate: Nothing is stored and read back as the Date default.
        ''' </summary>
        Public Property ConstructionEndDate As Date?
            Get
                Return _constructionEndDate
            End Get
            Set(value As Date?)
                _constructionEndDate = value.GetValueOrDefault()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Read-only to outside callers: only code in this assembly can create or fill it, and the
    ''' dictionary's Values builds a new one on each read.
    ''' </summary>
    Public Class GenericTaskAssignmentCollection
        Inherits ReadOnlyCollectionBase

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Any exception from the inner list is caught and reported as False instead of
        ''' propagating.
        ''' </summary>
        Friend Function Add(ByRef genericTaskAssignment As GenericTaskAssignment) As Boolean
            Try
                InnerList.Add(genericTaskAssignment)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The index goes straight to the inner list, so an out-of-range index raises its
        ''' exception; DirectCast relies on every element being a GenericTaskAssignment, which Add's
        ''' parameter type ensures.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As GenericTaskAssignment
            Get
                Return DirectCast(InnerList(Index), GenericTaskAssignment)
            End Get
        End Property
        Public Function IndexOf(ByVal Value As GenericTaskAssignment) As Integer
            Return InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As GenericTaskAssignment) As Boolean
            Return InnerList.Contains(Value)
        End Function

        Public Sub CopyTo(ByRef array As GenericTaskAssignment(), ByVal index As Integer)
            InnerList.CopyTo(array, index)
        End Sub

    End Class


    Partial Public Class GenericTaskAssignmentDictionary
        Inherits ModelDictionaryBase

        Private oProjectModel As ProjectModel

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The Friend constructor ties the dictionary to a project; the public one leaves the
        ''' project unset.
        ''' </summary>
        Friend Sub New(ByRef ProjectModel As ProjectModel)
            MyBase.New()
            oProjectModel = ProjectModel
        End Sub

        Friend Property ProjectModel() As ProjectModel
            Get
                Return oProjectModel
            End Get
            Set(ByVal Value As ProjectModel)
                oProjectModel = Value
                Me.ResolveContext(oProjectModel)
                For Each v As GenericTaskAssignment In Values
                Next
            End Set
        End Property

        Protected Overrides Function GetClone() As Object
            Return Nothing
        End Function


        ''' <summary>
        ''' Adding is an upsert keyed by the instance's Guid text: re-adding the same instance
        ''' replaces its entry and still returns True without growing the count, while Nothing is
        ''' rejected with False.
        ''' </summary>
        Public Function Add(ByRef Instance As GenericTaskAssignment) As Boolean

            If Instance Is Nothing Then Return False

            Dim key As String = Instance.ID.ToString

            If Dictionary.Contains(key) Then
                Dictionary(key) = Instance
            Else
                Dictionary.Add(key, Instance)
            End If

            Return True

        End Function

        ''' <summary>
        ''' Each read copies the current entries into a new collection, so the result is a snapshot
        ''' that later additions do not change, and reading it repeatedly rebuilds it every time.
        ''' </summary>
        Public ReadOnly Property Values() As GenericTaskAssignmentCollection
            Get
                Dim al As New GenericTaskAssignmentCollection
                For Each kvp As DictionaryEntry In MyBase.Dictionary
                    Dim v As GenericTaskAssignment = CType(kvp.Value, GenericTaskAssignment)
                    al.Add(v)
                Next
                Return al
            End Get
        End Property

    End Class


    Public Class GenericTaskAssignmentListResult
        Inherits Result

        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Starts as an empty dictionary and the setter ignores Nothing, so Payload can be read
        ''' without a null check.
        ''' </summary>
        Private oInstanceDictionary As New GenericTaskAssignmentDictionary
        Public Property Payload() As GenericTaskAssignmentDictionary
            Get
                Return oInstanceDictionary
            End Get
            Set(ByVal Value As GenericTaskAssignmentDictionary)
                If Value Is Nothing Then Exit Property
                oInstanceDictionary = Value
            End Set
        End Property

    End Class


End Namespace
