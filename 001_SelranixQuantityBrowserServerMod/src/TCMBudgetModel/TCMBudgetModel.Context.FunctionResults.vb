' Defines five Entity Framework complex types, each holding one row returned by a database
' function or stored procedure of the TCMBudgetModel conceptual model, so query results come back
' as typed objects. Every class inherits ComplexObject and keeps each column in a private field
' behind a property. Each property's setter reports the pending change, validates the value
' through StructuralObject.SetValidValue, stores it, then reports the completed change. String
' setters pass the nullability flag declared in their EdmScalarProperty attribute, so a
' non-nullable string column rejects Nothing. Each class also has a shared Create function that
' fills only the non-nullable columns, and the DataContract and Serializable attributes let
' instances be serialized with all their data members. Option Strict Off permits late binding and
' implicit narrowing in this file, while Option Explicit On still requires every variable to be
' declared.
Option Strict Off
Option Explicit On

Namespace TCMBudgetModel
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <System.Serializable(),  _
     System.Data.Objects.DataClasses.EdmComplexType(NamespaceName:="TCMBudgetModel", Name:="fntbResourceQuantityWithLetterConnectResult"),  _
     System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Public Class fntbResourceQuantityWithLetterConnectResult
        Inherits Global.System.Data.Objects.DataClasses.ComplexObject
        
        ''' <summary>
        ''' Backing fields for one row of the fntbResourceQuantityWithLetterConnect result. Each
        ''' field is written only through its property below, so every write is validated and
        ''' reported. Non-nullable numeric columns use plain value types that start at 0 on a new
        ''' object. Nullable numeric and date columns use Nullable(Of T), so a database NULL stays
        ''' "no value" instead of turning into 0.
        ''' </summary>
        Private _ProjectID As Integer
        
        ''' <summary>
        ''' String fields start as Nothing. CalculationCode, ResourceClass and LocationCode are the
        ''' only strings in this class whose setters refuse Nothing, matching IsNullable:=false on
        ''' their attributes.
        ''' </summary>
        Private _CalculationCode As String
        
        Private _ResourceClass As String
        
        Private _ResourceGroup As String
        
        Private _ResourceNumber As String
        
        Private _PricingWithResources As Short
        
        Private _Name As String
        
        ''' <summary>
        ''' Nullable(Of Double), so readers must check HasValue before using Value. A row without a
        ''' quantity yields Nothing here, which is not the same as a quantity of 0.0.
        ''' </summary>
        Private _Quantity As Global.System.Nullable(Of Double)
        
        Private _Unit As String
        
        Private _ComponentID As Integer
        
        Private _Component As String
        
        ''' <summary>
        ''' Can be Nothing independently of _BuildingElement. This class does not keep the ID and
        ''' its text column in step, so either one can be set without the other.
        ''' </summary>
        Private _BuildingElementID As Global.System.Nullable(Of Integer)
        
        Private _BuildingElement As String
        
        Private _SpaceCode As String
        
        Private _LocationCode As String
        
        Private _LetterCode As String
        
        Private _ProjectLetterLibraryID As Global.System.Nullable(Of Integer)
        
        Private _UserName As String
        
        ''' <summary>
        ''' A NULL creation time stays Nothing instead of becoming Date.MinValue, which is the
        ''' default of a plain Date.
        ''' </summary>
        Private _CreateTime As Global.System.Nullable(Of Date)
        
        ''' <summary>
        ''' The property names in this class must match the names in the conceptual model for Entity
        ''' Framework to materialize the row. Keep this name, with its underscore, unless the model
        ''' changes with it.
        ''' </summary>
        Private _Space_ID As Global.System.Nullable(Of Integer)
        
        '''<summary>
        '''There are no comments for Property ProjectID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjectID() As Integer
            Get
                ' Reads return the field directly, with no validation and no notification. Only
                ' writes go through the change-reporting path.
                Return Me._ProjectID
            End Get
            Set
                ' ReportPropertyChanging must come before the assignment and ReportPropertyChanged
                ' after it. Entity Framework change tracking and PropertyChanging/PropertyChanged
                ' listeners depend on this bracketing order.
                Me.ReportPropertyChanging("ProjectID")
                ' For an Integer, SetValidValue returns the value unchanged, so any Integer is
                ' accepted, including 0 and negatives. The property name is only used for
                ' reporting.
                Me._ProjectID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectID")
                ' Raised after the store, so a listener that reads ProjectID in its handler sees
                ' the new value.
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property CalculationCode in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CalculationCode() As String
            Get
                ' Returns Nothing only on a freshly constructed object, because the setter refuses
                ' Nothing.
                Return Me._CalculationCode
            End Get
            Set
                ' The changing notification fires before validation. If SetValidValue throws
                ' below, listeners have already seen a change announced that never completes.
                Me.ReportPropertyChanging("CalculationCode")
                ' The false argument marks the column as non-nullable. Passing Nothing makes
                ' SetValidValue throw a ConstraintException before the field is touched, so the
                ' old value stays in place.
                Me._CalculationCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "CalculationCode")
                Me.ReportPropertyChanged("CalculationCode")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ResourceClass in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ResourceClass() As String
            Get
                Return Me._ResourceClass
            End Get
            Set
                Me.ReportPropertyChanging("ResourceClass")
                ' Same non-nullable rule as CalculationCode. Only Nothing is rejected; an empty
                ' string "" passes validation and is stored as given.
                Me._ResourceClass = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "ResourceClass")
                Me.ReportPropertyChanged("ResourceClass")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ResourceGroup in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ResourceGroup() As String
            Get
                Return Me._ResourceGroup
            End Get
            Set
                Me.ReportPropertyChanging("ResourceGroup")
                ' The true argument allows Nothing, so ResourceGroup can be cleared. SetValidValue
                ' then returns the string exactly as passed.
                Me._ResourceGroup = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ResourceGroup")
                Me.ReportPropertyChanged("ResourceGroup")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ResourceNumber in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ResourceNumber() As String
            Get
                Return Me._ResourceNumber
            End Get
            Set
                Me.ReportPropertyChanging("ResourceNumber")
                ' Nullable string. For example, assigning Nothing stores Nothing, while assigning
                ' "" stores an empty string. The two values stay distinct and both raise change
                ' notifications.
                Me._ResourceNumber = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ResourceNumber")
                Me.ReportPropertyChanged("ResourceNumber")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property PricingWithResources in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PricingWithResources() As Short
            Get
                Return Me._PricingWithResources
            End Get
            Set
                Me.ReportPropertyChanging("PricingWithResources")
                ' Column is a Short. Under Option Strict Off, an Integer expression assigned here
                ' is narrowed implicitly, and a value outside -32768 to 32767 throws
                ' OverflowException before the setter runs.
                Me._PricingWithResources = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PricingWithResources")
                Me.ReportPropertyChanged("PricingWithResources")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Name in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                ' Nullable, so a row may carry no name. Code that displays or compares Name must
                ' allow for Nothing.
                Me._Name = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Quantity in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Quantity() As Global.System.Nullable(Of Double)
            Get
                Return Me._Quantity
            End Get
            Set
                Me.ReportPropertyChanging("Quantity")
                ' The Nullable(Of Double) overload passes every value through unchanged, including
                ' Nothing, NaN and infinities. No range check is made here.
                Me._Quantity = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Quantity")
                Me.ReportPropertyChanged("Quantity")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Unit in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set
                Me.ReportPropertyChanging("Unit")
                ' Nullable string. A quantity can therefore arrive without a unit, and callers
                ' should not assume Unit is set whenever Quantity has a value.
                Me._Unit = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ComponentID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ComponentID() As Integer
            Get
                Return Me._ComponentID
            End Get
            Set
                Me.ReportPropertyChanging("ComponentID")
                ' Non-nullable Integer column. It reads 0 until it is assigned, either by the
                ' Create function or by materialization.
                Me._ComponentID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ComponentID")
                Me.ReportPropertyChanged("ComponentID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Component in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Component() As String
            Get
                Return Me._Component
            End Get
            Set
                Me.ReportPropertyChanging("Component")
                ' Nullable text column that travels alongside ComponentID. Nothing here does not
                ' imply that ComponentID is 0.
                Me._Component = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Component")
                Me.ReportPropertyChanged("Component")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property BuildingElementID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BuildingElementID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._BuildingElementID
            End Get
            Set
                Me.ReportPropertyChanging("BuildingElementID")
                ' Nullable(Of Integer) is passed through as is. Assigning Nothing clears it and
                ' still raises both notifications.
                Me._BuildingElementID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "BuildingElementID")
                Me.ReportPropertyChanged("BuildingElementID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property BuildingElement in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BuildingElement() As String
            Get
                Return Me._BuildingElement
            End Get
            Set
                Me.ReportPropertyChanging("BuildingElement")
                ' Nullable string. It is set independently of BuildingElementID, so a consumer may
                ' see an ID with no text or text with no ID.
                Me._BuildingElement = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "BuildingElement")
                Me.ReportPropertyChanged("BuildingElement")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property SpaceCode in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SpaceCode() As String
            Get
                Return Me._SpaceCode
            End Get
            Set
                Me.ReportPropertyChanging("SpaceCode")
                ' Nullable string, unlike LocationCode, which this class requires to be
                ' non-Nothing.
                Me._SpaceCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "SpaceCode")
                Me.ReportPropertyChanged("SpaceCode")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property LocationCode in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LocationCode() As String
            Get
                Return Me._LocationCode
            End Get
            Set
                Me.ReportPropertyChanging("LocationCode")
                ' Non-nullable: Nothing throws a ConstraintException here, which makes
                ' LocationCode one of the three strings the Create function must supply.
                Me._LocationCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "LocationCode")
                Me.ReportPropertyChanged("LocationCode")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property LetterCode in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LetterCode() As String
            Get
                Return Me._LetterCode
            End Get
            Set
                Me.ReportPropertyChanging("LetterCode")
                ' Nullable string. The same column also appears, nullable, in
                ' fntbResourceWithLetterConnectResult.
                Me._LetterCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "LetterCode")
                Me.ReportPropertyChanged("LetterCode")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ProjectLetterLibraryID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjectLetterLibraryID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._ProjectLetterLibraryID
            End Get
            Set
                Me.ReportPropertyChanging("ProjectLetterLibraryID")
                ' Nullable(Of Integer). Nothing means the row has no value for this column; it is
                ' not coerced to 0.
                Me._ProjectLetterLibraryID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
                Me.ReportPropertyChanged("ProjectLetterLibraryID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property UserName in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set
                Me.ReportPropertyChanging("UserName")
                ' Nullable string. It is stored exactly as given, with no trimming or case change.
                Me._UserName = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property CreateTime in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set
                Me.ReportPropertyChanging("CreateTime")
                ' Nullable(Of Date) is passed through unchanged. No range or time-zone adjustment
                ' happens here.
                Me._CreateTime = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Space_ID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Space_ID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Space_ID
            End Get
            Set
                Me.ReportPropertyChanging("Space_ID")
                ' Last property of this class. It is nullable like BuildingElementID and has no
                ' counterpart in the other result types of this file.
                Me._Space_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Space_ID")
                Me.ReportPropertyChanged("Space_ID")
            End Set
        End Property
        
        '''<summary>
        '''Create a new fntbResourceQuantityWithLetterConnectResult object.
        '''</summary>
        '''<param name="projectID">Initial value of the ProjectID property.</param>
        '''<param name="calculationCode">Initial value of the CalculationCode property.</param>
        '''<param name="resourceClass">Initial value of the ResourceClass property.</param>
        '''<param name="pricingWithResources">Initial value of the PricingWithResources property.</param>
        '''<param name="componentID">Initial value of the ComponentID property.</param>
        '''<param name="locationCode">Initial value of the LocationCode property.</param>
        Public Shared Function CreatefntbResourceQuantityWithLetterConnectResult(ByVal projectID As Integer, ByVal calculationCode As String, ByVal resourceClass As String, ByVal pricingWithResources As Short, ByVal componentID As Integer, ByVal locationCode As String) As fntbResourceQuantityWithLetterConnectResult
            ' Builds a row from only the six columns the model marks non-nullable. It assigns
            ' through the properties, so each value passes the same validation and notifications
            ' as any other write.
            Dim fntbResourceQuantityWithLetterConnectResult As New fntbResourceQuantityWithLetterConnectResult()
            fntbResourceQuantityWithLetterConnectResult.ProjectID = projectID
            ' If calculationCode is Nothing, this assignment throws a ConstraintException and no
            ' object is returned. The same applies to resourceClass and locationCode below.
            fntbResourceQuantityWithLetterConnectResult.CalculationCode = calculationCode
            fntbResourceQuantityWithLetterConnectResult.ResourceClass = resourceClass
            ' Assignment from a Short parameter needs no conversion, so no overflow can happen at
            ' this step.
            fntbResourceQuantityWithLetterConnectResult.PricingWithResources = pricingWithResources
            fntbResourceQuantityWithLetterConnectResult.ComponentID = componentID
            fntbResourceQuantityWithLetterConnectResult.LocationCode = locationCode
            ' Every nullable column is still at its default on return. For example,
            ' Quantity.HasValue is False and Unit is Nothing until the caller sets them.
            Return fntbResourceQuantityWithLetterConnectResult
        End Function
    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <System.Serializable(),  _
     System.Data.Objects.DataClasses.EdmComplexType(NamespaceName:="TCMBudgetModel", Name:="fntbResourceWithLetterConnectResult"),  _
     System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Public Class fntbResourceWithLetterConnectResult
        Inherits Global.System.Data.Objects.DataClasses.ComplexObject
        
        ''' <summary>
        ''' Backing fields for one row of the fntbResourceWithLetterConnectResult result. It shares
        ''' many columns with fntbResourceQuantityWithLetterConnectResult but has no component,
        ''' building element, space or location columns.
        ''' </summary>
        Private _ProjectID As Integer
        
        Private _PricingWithResources As Short
        
        ''' <summary>
        ''' As in the other result class, CalculationCode and ResourceClass are the non-nullable
        ''' strings. Here the other strings all accept Nothing.
        ''' </summary>
        Private _CalculationCode As String
        
        Private _ResourceClass As String
        
        Private _ResourceGroup As String
        
        Private _ResourceNumber As String
        
        Private _Name As String
        
        ''' <summary>
        ''' Nullable(Of Double). A missing quantity is Nothing, not 0.0.
        ''' </summary>
        Private _Quantity As Global.System.Nullable(Of Double)
        
        Private _Unit As String
        
        Private _ProjectLetterLibraryID As Global.System.Nullable(Of Integer)
        
        Private _UserName As String
        
        Private _CreateTime As Global.System.Nullable(Of Date)
        
        ''' <summary>
        ''' The three LowerLevelQuantity fields are non-nullable Integers. Every row therefore
        ''' carries a number for each, and a new object starts them at 0.
        ''' </summary>
        Private _LowerLevelQuantityLinkCount As Integer
        
        Private _LowerLevelQuantityRowCount As Integer
        
        Private _LowerLevelQuantityLinkDifferent As Integer
        
        ''' <summary>
        ''' LetterCode is declared last here, but its order has no effect on mapping, which works by
        ''' property name.
        ''' </summary>
        Private _LetterCode As String
        
        '''<summary>
        '''There are no comments for Property ProjectID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjectID() As Integer
            Get
                ' Plain read of the backing field, with no notification.
                Return Me._ProjectID
            End Get
            Set
                ' Announces the change before the store, as every setter in this file does.
                Me.ReportPropertyChanging("ProjectID")
                ' Integer overload of SetValidValue, which accepts any Integer value unchanged.
                Me._ProjectID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property PricingWithResources in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PricingWithResources() As Short
            Get
                Return Me._PricingWithResources
            End Get
            Set
                Me.ReportPropertyChanging("PricingWithResources")
                ' Short column. Under Option Strict Off, a wider value assigned here is narrowed
                ' implicitly and overflows outside the Short range.
                Me._PricingWithResources = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PricingWithResources")
                Me.ReportPropertyChanged("PricingWithResources")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property CalculationCode in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CalculationCode() As String
            Get
                Return Me._CalculationCode
            End Get
            Set
                Me.ReportPropertyChanging("CalculationCode")
                ' Non-nullable: Nothing throws a ConstraintException before the field changes.
                Me._CalculationCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "CalculationCode")
                Me.ReportPropertyChanged("CalculationCode")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ResourceClass in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ResourceClass() As String
            Get
                Return Me._ResourceClass
            End Get
            Set
                Me.ReportPropertyChanging("ResourceClass")
                ' Non-nullable like CalculationCode. An empty string is accepted and only Nothing
                ' is rejected.
                Me._ResourceClass = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "ResourceClass")
                Me.ReportPropertyChanged("ResourceClass")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ResourceGroup in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ResourceGroup() As String
            Get
                Return Me._ResourceGroup
            End Get
            Set
                Me.ReportPropertyChanging("ResourceGroup")
                ' Nullable string, so Nothing is stored as is.
                Me._ResourceGroup = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ResourceGroup")
                Me.ReportPropertyChanged("ResourceGroup")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ResourceNumber in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ResourceNumber() As String
            Get
                Return Me._ResourceNumber
            End Get
            Set
                Me.ReportPropertyChanging("ResourceNumber")
                ' Nullable string. Nothing and "" remain different stored values.
                Me._ResourceNumber = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ResourceNumber")
                Me.ReportPropertyChanged("ResourceNumber")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Name in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                ' Nullable string. A row may have no name.
                Me._Name = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Quantity in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Quantity() As Global.System.Nullable(Of Double)
            Get
                Return Me._Quantity
            End Get
            Set
                Me.ReportPropertyChanging("Quantity")
                ' Nullable(Of Double) is passed through with no range check, so negative or
                ' non-finite values are kept.
                Me._Quantity = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Quantity")
                Me.ReportPropertyChanged("Quantity")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Unit in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set
                Me.ReportPropertyChanging("Unit")
                ' Nullable string, independent of whether Quantity has a value.
                Me._Unit = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property ProjectLetterLibraryID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjectLetterLibraryID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._ProjectLetterLibraryID
            End Get
            Set
                Me.ReportPropertyChanging("ProjectLetterLibraryID")
                ' Nullable(Of Integer). Nothing means no value for this column.
                Me._ProjectLetterLibraryID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
                Me.ReportPropertyChanged("ProjectLetterLibraryID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property UserName in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set
                Me.ReportPropertyChanging("UserName")
                ' Nullable string, stored exactly as given.
                Me._UserName = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property CreateTime in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set
                Me.ReportPropertyChanging("CreateTime")
                ' Nullable(Of Date). A NULL stays Nothing instead of Date.MinValue.
                Me._CreateTime = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property LowerLevelQuantityLinkCount in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LowerLevelQuantityLinkCount() As Integer
            Get
                Return Me._LowerLevelQuantityLinkCount
            End Get
            Set
                Me.ReportPropertyChanging("LowerLevelQuantityLinkCount")
                ' Non-nullable Integer with no range check, so a negative count would be stored as
                ' given.
                Me._LowerLevelQuantityLinkCount = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkCount")
                Me.ReportPropertyChanged("LowerLevelQuantityLinkCount")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property LowerLevelQuantityRowCount in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LowerLevelQuantityRowCount() As Integer
            Get
                Return Me._LowerLevelQuantityRowCount
            End Get
            Set
                Me.ReportPropertyChanging("LowerLevelQuantityRowCount")
                ' Stored independently of the link count. This class does not compare or relate
                ' the three counters.
                Me._LowerLevelQuantityRowCount = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "LowerLevelQuantityRowCount")
                Me.ReportPropertyChanged("LowerLevelQuantityRowCount")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property LowerLevelQuantityLinkDifferent in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LowerLevelQuantityLinkDifferent() As Integer
            Get
                Return Me._LowerLevelQuantityLinkDifferent
            End Get
            Set
                Me.ReportPropertyChanging("LowerLevelQuantityLinkDifferent")
                ' Same Integer pass-through as the other two counters. A value of 0 is
                ' indistinguishable from an unset field on a new object.
                Me._LowerLevelQuantityLinkDifferent = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkDifferent")
                Me.ReportPropertyChanged("LowerLevelQuantityLinkDifferent")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property LetterCode in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LetterCode() As String
            Get
                Return Me._LetterCode
            End Get
            Set
                Me.ReportPropertyChanging("LetterCode")
                ' Nullable string, so rows without a letter code carry Nothing.
                Me._LetterCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "LetterCode")
                Me.ReportPropertyChanged("LetterCode")
            End Set
        End Property
        
        '''<summary>
        '''Create a new fntbResourceWithLetterConnectResult object.
        '''</summary>
        '''<param name="projectID">Initial value of the ProjectID property.</param>
        '''<param name="pricingWithResources">Initial value of the PricingWithResources property.</param>
        '''<param name="calculationCode">Initial value of the CalculationCode property.</param>
        '''<param name="resourceClass">Initial value of the ResourceClass property.</param>
        '''<param name="lowerLevelQuantityLinkCount">Initial value of the LowerLevelQuantityLinkCount property.</param>
        '''<param name="lowerLevelQuantityRowCount">Initial value of the LowerLevelQuantityRowCount property.</param>
        '''<param name="lowerLevelQuantityLinkDifferent">Initial value of the LowerLevelQuantityLinkDifferent property.</param>
        Public Shared Function CreatefntbResourceWithLetterConnectResult(ByVal projectID As Integer, ByVal pricingWithResources As Short, ByVal calculationCode As String, ByVal resourceClass As String, ByVal lowerLevelQuantityLinkCount As Integer, ByVal lowerLevelQuantityRowCount As Integer, ByVal lowerLevelQuantityLinkDifferent As Integer) As fntbResourceWithLetterConnectResult
            ' Sets the seven non-nullable columns through their properties. All nullable columns
            ' are left at Nothing.
            Dim fntbResourceWithLetterConnectResult As New fntbResourceWithLetterConnectResult()
            fntbResourceWithLetterConnectResult.ProjectID = projectID
            fntbResourceWithLetterConnectResult.PricingWithResources = pricingWithResources
            ' Throws a ConstraintException if calculationCode is Nothing, and resourceClass on the
            ' next line follows the same rule.
            fntbResourceWithLetterConnectResult.CalculationCode = calculationCode
            fntbResourceWithLetterConnectResult.ResourceClass = resourceClass
            ' The three counters are copied one-for-one from the parameters, with no checking
            ' between them.
            fntbResourceWithLetterConnectResult.LowerLevelQuantityLinkCount = lowerLevelQuantityLinkCount
            fntbResourceWithLetterConnectResult.LowerLevelQuantityRowCount = lowerLevelQuantityRowCount
            fntbResourceWithLetterConnectResult.LowerLevelQuantityLinkDifferent = lowerLevelQuantityLinkDifferent
            ' For example, a call with counts 2, 5 and 0 returns an object whose counters read 2,
            ' 5 and 0, while Quantity.HasValue is False.
            Return fntbResourceWithLetterConnectResult
        End Function
    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <System.Serializable(),  _
     System.Data.Objects.DataClasses.EdmComplexType(NamespaceName:="TCMBudgetModel", Name:="spGetBuildingElementsForLetterConnecting_Result"),  _
     System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Public Class spGetBuildingElementsForLetterConnecting_Result
        Inherits Global.System.Data.Objects.DataClasses.ComplexObject
        
        ''' <summary>
        ''' Only field of this result type. Each row of spGetBuildingElementsForLetterConnecting
        ''' carries a single non-nullable Integer.
        ''' </summary>
        Private _Rakenne_ID As Integer
        
        '''<summary>
        '''There are no comments for Property Rakenne_ID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rakenne_ID() As Integer
            Get
                ' Reads 0 on an object built with New rather than through the Create function or
                ' materialization.
                Return Me._Rakenne_ID
            End Get
            Set
                Me.ReportPropertyChanging("Rakenne_ID")
                ' Integer pass-through, so 0 and negative values are accepted.
                Me._Rakenne_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Rakenne_ID")
                Me.ReportPropertyChanged("Rakenne_ID")
            End Set
        End Property
        
        '''<summary>
        '''Create a new spGetBuildingElementsForLetterConnecting_Result object.
        '''</summary>
        '''<param name="rakenne_ID">Initial value of the Rakenne_ID property.</param>
        Public Shared Function CreatespGetBuildingElementsForLetterConnecting_Result(ByVal rakenne_ID As Integer) As spGetBuildingElementsForLetterConnecting_Result
            ' The single required column is assigned through the property, so the change
            ' notifications fire even during construction.
            Dim spGetBuildingElementsForLetterConnecting_Result As New spGetBuildingElementsForLetterConnecting_Result()
            spGetBuildingElementsForLetterConnecting_Result.Rakenne_ID = rakenne_ID
            ' The returned object is fully populated, since Rakenne_ID is its only column.
            Return spGetBuildingElementsForLetterConnecting_Result
        End Function
    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <System.Serializable(),  _
     System.Data.Objects.DataClasses.EdmComplexType(NamespaceName:="TCMBudgetModel", Name:="spGetComponentQuantitiesForLetterConnecting_Result"),  _
     System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Public Class spGetComponentQuantitiesForLetterConnecting_Result
        Inherits Global.System.Data.Objects.DataClasses.ComplexObject
        
        ''' <summary>
        ''' Rakenne_ID is Nullable(Of Integer) here, although it is a plain Integer in
        ''' spGetBuildingElementsForLetterConnecting_Result. Code that moves values from this type
        ''' into that one must handle Nothing.
        ''' </summary>
        Private _Rakenne_ID As Global.System.Nullable(Of Integer)
        
        ''' <summary>
        ''' The only non-nullable numeric column of this result. It starts at 0 until assigned.
        ''' </summary>
        Private _MaaraRivi_ID As Integer
        
        Private _Tila_ID As Global.System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Non-nullable string, and the only string in this class whose setter rejects Nothing.
        ''' </summary>
        Private _Sijainti_Tunnus As String
        
        ''' <summary>
        ''' Nullable string column.
        ''' </summary>
        Private _Yksikko As String
        
        '''<summary>
        '''There are no comments for Property Rakenne_ID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rakenne_ID() As Global.System.Nullable(Of Integer)
            Get
                ' May return Nothing, so callers comparing it with an Integer must check HasValue
                ' first.
                Return Me._Rakenne_ID
            End Get
            Set
                Me.ReportPropertyChanging("Rakenne_ID")
                ' The Nullable(Of Integer) overload passes Nothing through without error.
                Me._Rakenne_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Rakenne_ID")
                Me.ReportPropertyChanged("Rakenne_ID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property MaaraRivi_ID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MaaraRivi_ID() As Integer
            Get
                Return Me._MaaraRivi_ID
            End Get
            Set
                Me.ReportPropertyChanging("MaaraRivi_ID")
                ' Integer pass-through with no range check.
                Me._MaaraRivi_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaaraRivi_ID")
                Me.ReportPropertyChanged("MaaraRivi_ID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Tila_ID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Tila_ID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Tila_ID
            End Get
            Set
                Me.ReportPropertyChanging("Tila_ID")
                ' Nullable(Of Integer). Nothing is stored as no value.
                Me._Tila_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Tila_ID")
                Me.ReportPropertyChanged("Tila_ID")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Sijainti_Tunnus in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Sijainti_Tunnus() As String
            Get
                Return Me._Sijainti_Tunnus
            End Get
            Set
                Me.ReportPropertyChanging("Sijainti_Tunnus")
                ' Non-nullable: Nothing throws a ConstraintException, but an empty string is
                ' accepted.
                Me._Sijainti_Tunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
                Me.ReportPropertyChanged("Sijainti_Tunnus")
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for Property Yksikko in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Yksikko() As String
            Get
                Return Me._Yksikko
            End Get
            Set
                Me.ReportPropertyChanging("Yksikko")
                ' The true argument lets Yksikko be cleared to Nothing.
                Me._Yksikko = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Yksikko")
                Me.ReportPropertyChanged("Yksikko")
            End Set
        End Property
        
        '''<summary>
        '''Create a new spGetComponentQuantitiesForLetterConnecting_Result object.
        '''</summary>
        '''<param name="maaraRivi_ID">Initial value of the MaaraRivi_ID property.</param>
        '''<param name="sijainti_Tunnus">Initial value of the Sijainti_Tunnus property.</param>
        Public Shared Function CreatespGetComponentQuantitiesForLetterConnecting_Result(ByVal maaraRivi_ID As Integer, ByVal sijainti_Tunnus As String) As spGetComponentQuantitiesForLetterConnecting_Result
            ' Builds a row from its two non-nullable columns. Rakenne_ID, Tila_ID and Yksikko stay
            ' Nothing.
            Dim spGetComponentQuantitiesForLetterConnecting_Result As New spGetComponentQuantitiesForLetterConnecting_Result()
            spGetComponentQuantitiesForLetterConnecting_Result.MaaraRivi_ID = maaraRivi_ID
            ' For example, passing Nothing as sijainti_Tunnus throws a ConstraintException here,
            ' after MaaraRivi_ID has already been set on an object that is never returned.
            spGetComponentQuantitiesForLetterConnecting_Result.Sijainti_Tunnus = sijainti_Tunnus
            ' On return, Rakenne_ID.HasValue and Tila_ID.HasValue are both False until the caller
            ' assigns them.
            Return spGetComponentQuantitiesForLetterConnecting_Result
        End Function
    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <System.Serializable(),  _
     System.Data.Objects.DataClasses.EdmComplexType(NamespaceName:="TCMBudgetModel", Name:="spGetComponentsForLetterConnecting_Result"),  _
     System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Public Class spGetComponentsForLetterConnecting_Result
        Inherits Global.System.Data.Objects.DataClasses.ComplexObject
        
        ''' <summary>
        ''' Only field of this result type. It holds a single non-nullable Integer ID for each row.
        ''' </summary>
        Private _ID As Integer
        
        '''<summary>
        '''There are no comments for Property ID in the schema.
        '''</summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                ' Reads 0 until an ID is assigned.
                Return Me._ID
            End Get
            Set
                Me.ReportPropertyChanging("ID")
                ' Integer pass-through. Duplicate IDs across rows are not detected by this class.
                Me._ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End Set
        End Property
        
        '''<summary>
        '''Create a new spGetComponentsForLetterConnecting_Result object.
        '''</summary>
        '''<param name="id">Initial value of the ID property.</param>
        Public Shared Function CreatespGetComponentsForLetterConnecting_Result(ByVal id As Integer) As spGetComponentsForLetterConnecting_Result
            ' Creates the object and sets its only column through the property, so the usual
            ' notifications fire.
            Dim spGetComponentsForLetterConnecting_Result As New spGetComponentsForLetterConnecting_Result()
            spGetComponentsForLetterConnecting_Result.ID = id
            ' The returned object is complete, because ID is its only column.
            Return spGetComponentsForLetterConnecting_Result
        End Function
    End Class
    
End Namespace
