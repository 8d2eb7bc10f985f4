' Represents a building element together with its child components and child resources. It holds
' scalar fields such as codes, location and unit, nullable cost, hour and quantity figures, and
' two lazily created association collections keyed on BuildingElementID. Scalar setters share one
' pattern: equality check, validation, store and notification. Each collection is built on first
' read and given three private callbacks: a filter that admits children whose BuildingElementID
' matches this element's key, and attach and detach routines that set or clear the child's
' BuildingElement back-reference. Because the filters read the key when they run, membership
' follows the current BuildingElementID.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class BuildingElementAndChildData
        Inherits Entity
        
        '''<summary>
        ''' Creates new BuildingElementAndChildData instance.
        '''</summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        ''' Gets or sets  the BuildingElementID value.
        '''</summary>
        <DataMember(),  _
         Key(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property BuildingElementID() As Integer
            Get
                Return Me._buildingElementID
            End Get
            Set
                ' The integer key raises only PropertyChanged, not the changing/changed pair the
                ' other fields use. FilterComponents and FilterResources compare against this key,
                ' so changing it alters which children the two collections admit.
                If (Me._buildingElementID <> value) Then
                    Me.ValidateProperty("BuildingElementID", value)
                    Me._buildingElementID = value
                    Me.RaisePropertyChanged("BuildingElementID")
                End If
            End Set
        End Property
        Private _buildingElementID As Integer
        
        '''<summary>
        ''' Gets or sets  the ClassCode value.
        '''</summary>
        <DataMember()>  _
        Public Property ClassCode() As String
            Get
                Return Me._classCode
            End Get
            Set
                ' Nothing and "" count as different codes, so switching between them still
                ' validates and raises both change events.
                If Not String.Equals(Me._classCode, value) Then
                    Me.RaiseDataMemberChanging("ClassCode")
                    Me.ValidateProperty("ClassCode", value)
                    Me._classCode = value
                    Me.RaiseDataMemberChanged("ClassCode")
                End If
            End Set
        End Property
        Private _classCode As String
        
        '''<summary>
        ''' Gets or sets  the Code value.
        '''</summary>
        <DataMember()>  _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set
                If Not String.Equals(Me._code, value) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property
        Private _code As String
        
        '''<summary>
        ''' Gets the Components entity collection.
        '''</summary>
        <Association("BuildingElement_Component", "BuildingElementID", "BuildingElementID")>  _
        Public ReadOnly Property Components() As EntityCollection(Of ChildComponent)
            Get
                ' Created lazily on the first read and cached in _components, so every later read
                ' returns the same instance; it gets this entity as owner, the name "Components"
                ' and the three private callbacks defined below.
                If (Me._components Is Nothing) Then
                    ' The filter decides which ChildComponent entities appear here, while the
                    ' attach and detach callbacks keep each child's BuildingElement reference in
                    ' step as it is added to or removed from the collection.
                    Me._components = New EntityCollection(Of ChildComponent)(Me, "Components", AddressOf Me.FilterComponents, AddressOf Me.AttachComponents, AddressOf Me.DetachComponents)
                End If
                Return Me._components
            End Get
        End Property
        ''' <summary>
        ''' Stays Nothing until Components is first read.
        ''' </summary>
        Private _components As EntityCollection(Of ChildComponent)
        
        '''<summary>
        ''' Gets or sets  the CostPerUnit value.
        '''</summary>
        <DataMember()>  _
        Public Property CostPerUnit() As System.Nullable(Of Double)
            Get
                Return Me._costPerUnit
            End Get
            Set
                ' Nullable equality counts two Nothing values as equal and a number against
                ' Nothing as different. Double.Equals treats NaN as equal to NaN, so assigning NaN
                ' over NaN raises nothing. Example: from Nothing, assigning 12.5 runs the full
                ' sequence; assigning 12.5 again finds the values equal and stops.
                If Not Me._costPerUnit.Equals(value) Then
                    Me.RaiseDataMemberChanging("CostPerUnit")
                    Me.ValidateProperty("CostPerUnit", value)
                    Me._costPerUnit = value
                    Me.RaiseDataMemberChanged("CostPerUnit")
                End If
            End Set
        End Property
        Private _costPerUnit As System.Nullable(Of Double)
        
        '''<summary>
        ''' Gets or sets  the Description value.
        '''</summary>
        <DataMember()>  _
        Public Property Description() As String
            Get
                Return Me._description
            End Get
            Set
                If Not String.Equals(Me._description, value) Then
                    Me.RaiseDataMemberChanging("Description")
                    Me.ValidateProperty("Description", value)
                    Me._description = value
                    Me.RaiseDataMemberChanged("Description")
                End If
            End Set
        End Property
        Private _description As String
        
        '''<summary>
        ''' Gets or sets  the HoursPerUnit value.
        '''</summary>
        <DataMember()>  _
        Public Property HoursPerUnit() As System.Nullable(Of Double)
            Get
                Return Me._hoursPerUnit
            End Get
            Set
                ' Same nullable comparison as CostPerUnit; 0.0 and -0.0 compare equal, so writing
                ' -0.0 over 0.0 leaves the field and events untouched.
                If Not Me._hoursPerUnit.Equals(value) Then
                    Me.RaiseDataMemberChanging("HoursPerUnit")
                    Me.ValidateProperty("HoursPerUnit", value)
                    Me._hoursPerUnit = value
                    Me.RaiseDataMemberChanged("HoursPerUnit")
                End If
            End Set
        End Property
        Private _hoursPerUnit As System.Nullable(Of Double)
        
        '''<summary>
        ''' Gets or sets  the Location value.
        '''</summary>
        <DataMember()>  _
        Public Property Location() As String
            Get
                Return Me._location
            End Get
            Set
                If Not String.Equals(Me._location, value) Then
                    Me.RaiseDataMemberChanging("Location")
                    Me.ValidateProperty("Location", value)
                    Me._location = value
                    Me.RaiseDataMemberChanged("Location")
                End If
            End Set
        End Property
        Private _location As String
        
        '''<summary>
        ''' Gets or sets  the Name value.
        '''</summary>
        <DataMember()>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If Not String.Equals(Me._name, value) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        Private _name As String
        
        '''<summary>
        ''' Gets or sets  the Quantity value.
        '''</summary>
        <DataMember()>  _
        Public Property Quantity() As System.Nullable(Of Double)
            Get
                Return Me._quantity
            End Get
            Set
                ' No code in this class recomputes TotalCost or TotalHours when Quantity,
                ' CostPerUnit or HoursPerUnit change; each value is stored exactly as assigned.
                If Not Me._quantity.Equals(value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        Private _quantity As System.Nullable(Of Double)
        
        '''<summary>
        ''' Gets the Resources entity collection.
        '''</summary>
        <Association("BuildingElement_Resource", "BuildingElementID", "BuildingElementID")>  _
        Public ReadOnly Property Resources() As EntityCollection(Of ChildResource)
            Get
                ' Same lazy creation as Components, for the BuildingElement_Resource association,
                ' with its own filter and attach/detach callbacks.
                If (Me._resources Is Nothing) Then
                    Me._resources = New EntityCollection(Of ChildResource)(Me, "Resources", AddressOf Me.FilterResources, AddressOf Me.AttachResources, AddressOf Me.DetachResources)
                End If
                Return Me._resources
            End Get
        End Property
        Private _resources As EntityCollection(Of ChildResource)
        
        '''<summary>
        ''' Gets or sets  the TotalCost value.
        '''</summary>
        <DataMember()>  _
        Public Property TotalCost() As System.Nullable(Of Double)
            Get
                Return Me._totalCost
            End Get
            Set
                If Not Me._totalCost.Equals(value) Then
                    Me.RaiseDataMemberChanging("TotalCost")
                    Me.ValidateProperty("TotalCost", value)
                    Me._totalCost = value
                    Me.RaiseDataMemberChanged("TotalCost")
                End If
            End Set
        End Property
        Private _totalCost As System.Nullable(Of Double)
        
        '''<summary>
        ''' Gets or sets  the TotalHours value.
        '''</summary>
        <DataMember()>  _
        Public Property TotalHours() As System.Nullable(Of Double)
            Get
                Return Me._totalHours
            End Get
            Set
                If Not Me._totalHours.Equals(value) Then
                    Me.RaiseDataMemberChanging("TotalHours")
                    Me.ValidateProperty("TotalHours", value)
                    Me._totalHours = value
                    Me.RaiseDataMemberChanged("TotalHours")
                End If
            End Set
        End Property
        Private _totalHours As System.Nullable(Of Double)
        
        '''<summary>
        ''' Gets or sets  the Unit value.
        '''</summary>
        <DataMember()>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                If Not String.Equals(Me._unit, value) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        Private _unit As String
        
        ''' <summary>
        ''' Attach callback invoked by the Components collection when a child is added; it points
        ''' the child's BuildingElement back at this element.
        ''' </summary>
        Private Sub AttachComponents(ByVal entity As ChildComponent)
            entity.BuildingElement = Me
        End Sub
        
        ''' <summary>
        ''' Detach callback that clears the child's back-reference when it leaves Components; it
        ''' changes none of this entity's own fields.
        ''' </summary>
        Private Sub DetachComponents(ByVal entity As ChildComponent)
            entity.BuildingElement = Nothing
        End Sub
        
        ''' <summary>
        ''' Membership test for Components: a child whose BuildingElementID is 7 appears only under
        ''' the element whose key is currently 7.
        ''' </summary>
        Private Function FilterComponents(ByVal entity As ChildComponent) As Boolean
            Return Object.Equals(entity.BuildingElementID, Me.BuildingElementID)
        End Function
        
        ''' <summary>
        ''' Mirrors AttachComponents for ChildResource entities added to Resources.
        ''' </summary>
        Private Sub AttachResources(ByVal entity As ChildResource)
            entity.BuildingElement = Me
        End Sub
        
        ''' <summary>
        ''' Mirrors DetachComponents for resources removed from Resources.
        ''' </summary>
        Private Sub DetachResources(ByVal entity As ChildResource)
            entity.BuildingElement = Nothing
        End Sub
        
        ''' <summary>
        ''' Same key comparison as FilterComponents, applied to ChildResource entities.
        ''' </summary>
        Private Function FilterResources(ByVal entity As ChildResource) As Boolean
            Return Object.Equals(entity.BuildingElementID, Me.BuildingElementID)
        End Function
        
        '''<summary>
        ''' Returns the values of the identifying properties of this BuildingElementAndChildData
        ''' instance.
        '''</summary>
        '''<returns>
        ''' An object whose value is the current value of the <see cref="BuildingElementID"/>
        ''' property. In instances of types derived from this one, this value includes the values of the
        ''' properties identifying this base-type portion of the derived type.
        '''</returns>
        Public Overrides Function GetIdentity() As Object
            ' Returns the key field boxed as an Integer; an instance whose key was never assigned
            ' reports 0.
            Return Me._buildingElementID
        End Function
    End Class
End Namespace
