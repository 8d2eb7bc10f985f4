Imports Altalin.Models.Library
Namespace Models.Project
''' <summary>
''' Represents an activity that is included into a budget. Each BudgetTask is associated with a project activity. 
''' The operation is similar to an Instance. 
''' </summary>
Public Class BudgetTask
    ''' <summary>
    ''' Never Nothing: the constructor creates the dictionary, and the property setter ignores
    ''' Nothing.
    ''' </summary>
    Private _childComponents As ComponentInstanceNonUniqueDictionary

    Public Property ChildComponentInstances As ComponentInstanceNonUniqueDictionary
        Get
            Return _childComponents
        End Get
        Set(value As ComponentInstanceNonUniqueDictionary)
            ' A Nothing assignment is ignored, so callers can always enumerate
            ' ChildComponentInstances without a null check.
            If value IsNot Nothing Then
                _childComponents = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Creates defaults for the unit definition, unit labor and child components. Their setters
    ''' reject Nothing, so these references stay non-null for the life of the task.
    ''' </summary>
    Public Sub New()
        UnitDefinition = New UnitDefinition("")
        UnitLabor = New UnitLabor
        _childComponents = New ComponentInstanceNonUniqueDictionary
    End Sub

    ''' <summary>
    ''' The unique identifier for the project. In Java it will represent the data store arbitraty identifier. In .NET
    ''' it will represent a Guid. Thisis different from the project permanent code. 
    ''' </summary>
    Private _id As String
    ''' <summary>
    ''' The current ID (Guid) that represents this project. 
    ''' </summary>
    Public Property ID() As String
        Get
            ' Returns an empty string instead of Nothing, so callers such as
            ' BudgetTaskDictionary.Add can build a key without a null check.
            If _id Is Nothing Then _id = ""
            Return Me._id
        End Get
        Set(ByVal value As String)
            _id = value
        End Set
    End Property

    Private _code As String
    ''' <summary>
    ''' The permanent identifier of the project. The project may change ID each time but the
    ''' code is permanent and it will represent the same solar plant.
    ''' </summary>
    Public Property Code() As String
        Get
            ' Returns an empty string instead of Nothing, the same as ID.
            If _code Is Nothing Then _code = ""
            Return Me._code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Private _name As String
    ''' <summary>
    ''' A short description of the project. Ideally a name provided by the engineer of the project. 
    ''' </summary>
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            If value = _name Then Exit Property

            _name = value
        End Set
    End Property

    Private _description As String
    ''' <summary>
    ''' Gets or sets the description for the project. It may be a summary of the component out of the 
    ''' dynamically generated instances, or instances based on a template.
    ''' </summary>
    Public Property Description() As String
        Get
            Return Me._description
        End Get
        Set(ByVal value As String)
            If Me._description = value Then Exit Property

            Me._description = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0. The Quantity property reads and writes through d only.
    ''' </summary>
    Private _quantity As Quantity = New Quantity(0)
    ''' <summary>
    ''' The main quantity for the instance. The structure contains the null value flag. The
    ''' quantity is supposed to be a definitive value, while the raw quantity is the original one.
    ''' </summary>
    Public Property Quantity() As Double
        Get
            Return _quantity.d
        End Get
        Set(ByVal value As Double)
            ' NOTE: Currently not any validation is required here
            _quantity.d = value
        End Set
    End Property

    Private _unitDefinition As UnitDefinition
    ''' <summary>
    ''' Gets or sets a reference to the unit cost definition.
    ''' </summary>
    Public Property UnitDefinition As UnitDefinition
        Get
            Return _unitDefinition
        End Get
        Set(value As UnitDefinition)
            ' Ignores Nothing, so the reference set by the constructor can be replaced but never
            ' cleared.
            If value Is Nothing Then Return
            _unitDefinition = value
        End Set
    End Property

    Private _unitCostBreakDownDictionary As UnitCostBreakdownDictionary
    ''' <summary>
    ''' Provides read access to the fully calculated (by the Model) unit cost breakdown of this budget task.
    ''' </summary>
    Public ReadOnly Property UnitCostBreakdown As UnitCostBreakdownDictionary
        Get
            ' Returns Nothing until the Model calls SetUnitCostBreakdown.
            Return _unitCostBreakDownDictionary
        End Get
    End Property

    ''' <summary>
    ''' Allows the Model to set the calculate non-editable Unit Cost Breakdown associated with this budget task.
    ''' </summary>
    Public Sub SetUnitCostBreakdown(ByRef TheUnitCostBreakdown As UnitCostBreakdownDictionary)
        ' Stores the reference the Model passes. There is no Nothing check here, so passing
        ' Nothing clears the breakdown.
        _unitCostBreakDownDictionary = TheUnitCostBreakdown
    End Sub

    Private _unitLabor As UnitLabor
    ''' <summary>
    ''' Gets or sets a reference to the unit labor definition.
    ''' </summary>
    Public Property UnitLabor As UnitLabor
        Get
            Return _unitLabor
        End Get
        Set(value As UnitLabor)
            ' Ignores Nothing, the same as UnitDefinition.
            If value Is Nothing Then Return
            _unitLabor = value
        End Set
    End Property
End Class
End Namespace
