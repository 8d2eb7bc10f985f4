Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
'''Project totals.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QProjectTotals_M"), Serializable(), DataContractAttribute(IsReference:=True)>
Public Class QProjectTotals_M
    Inherits EntityObject
'''<summary>
''' There are no comments for Project_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Project_ID As Integer
        Get
            Return Me._Project_ID
        End Get
        Set(value As Integer)
            ' Project_ID is a key member, so this guard matters. If the value is unchanged, no
            ' change events are raised. Entity Framework does not allow a key property to change
            ' on an attached entity. For example, with Project_ID 5 already set, assigning 5 again
            ' does nothing, but assigning 6 while the entity is tracked throws.
            If (Me._Project_ID <> value) Then
                ' ReportPropertyChanging must come before the field write and
                ' ReportPropertyChanged after it. The pair lets the state manager record the
                ' original value, so keep them together and in this order.
                Me.ReportPropertyChanging("Project_ID")
                Me._Project_ID = StructuralObject.SetValidValue(value, "Project_ID")
                Me.ReportPropertyChanged("Project_ID")
            End If
        End Set
    End Property
    Private _Project_ID As Integer
'''<summary>
''' There are no comments for TotalPrice in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property TotalPrice As Nullable(Of Double)
        Get
            Return Me._TotalPrice
        End Get
        Set(value As Nullable(Of Double))
            ' TotalPrice is not a key member, so there is no equality guard. Assigning the same
            ' value still raises both notifications, and on a tracked entity it marks the property
            ' as modified.
            Me.ReportPropertyChanging("TotalPrice")
            ' Nothing is accepted here because the property is declared nullable.
            Me._TotalPrice = StructuralObject.SetValidValue(value, "TotalPrice")
            Me.ReportPropertyChanged("TotalPrice")
        End Set
    End Property
    Private _TotalPrice As Nullable(Of Double)
'''<summary>
''' There are no comments for TotalPriceIncSoc in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property TotalPriceIncSoc As Nullable(Of Double)
        Get
            Return Me._TotalPriceIncSoc
        End Get
        Set(value As Nullable(Of Double))
            Me.ReportPropertyChanging("TotalPriceIncSoc")
            Me._TotalPriceIncSoc = StructuralObject.SetValidValue(value, "TotalPriceIncSoc")
            Me.ReportPropertyChanged("TotalPriceIncSoc")
        End Set
    End Property
    Private _TotalPriceIncSoc As Nullable(Of Double)
'''<summary>
''' There are no comments for TotalHours in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property TotalHours As Nullable(Of Double)
        Get
            Return Me._TotalHours
        End Get
        Set(value As Nullable(Of Double))
            Me.ReportPropertyChanging("TotalHours")
            Me._TotalHours = StructuralObject.SetValidValue(value, "TotalHours")
            Me.ReportPropertyChanged("TotalHours")
        End Set
    End Property
    Private _TotalHours As Nullable(Of Double)
    
    #Region "Factory Method"
    ''' <summary>
    ''' Create a new QProjectTotals_M object.
    ''' </summary>
    ''' <param name="project_ID">Initial value of Project_ID.</param>
    Public Shared Function CreateQProjectTotals_M(project_ID As Integer) As QProjectTotals_M
        ' Project_ID is the whole key, so each instance stands for exactly one project. The class
        ' is serialized with IsReference, so an instance referenced twice in one graph is written
        ' once and read back as one object.
        Dim projectTotals As New QProjectTotals_M()
        ' A Project_ID of 0 equals the field's default, so the guarded setter skips its body and
        ' raises no events.
        projectTotals.Project_ID = project_ID
        Return projectTotals
    End Function
    
    #End Region
End Class
''' <summary>
'''Summary of component prices and hours (per component unit of the measure of the component).
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QComponentBasicSummary"), Serializable(), DataContractAttribute(IsReference:=True)>
Public Class QComponentBasicSummary
    Inherits EntityObject
'''<summary>
''' There are no comments for Project_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property Project_ID As Integer
        Get
            Return Me._Project_ID
        End Get
        Set(value As Integer)
            ' Project_ID is not a key member of this view, so its setter has no equality guard. It
            ' can change on a tracked entity without touching the entity's identity.
            Me.ReportPropertyChanging("Project_ID")
            Me._Project_ID = StructuralObject.SetValidValue(value, "Project_ID")
            Me.ReportPropertyChanged("Project_ID")
        End Set
    End Property
    Private _Project_ID As Integer
'''<summary>
''' There are no comments for ClassCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property ClassCode As String
        Get
            Return Me._ClassCode
        End Get
        Set(value As String)
            ' In Visual Basic, <> on strings treats Nothing as equal to Nothing. On a new
            ' instance, assigning Nothing therefore skips SetValidValue and raises no error. A
            ' null only fails once the field already holds a value.
            If (Me._ClassCode <> value) Then
                Me.ReportPropertyChanging("ClassCode")
                ' The False argument forbids null, so SetValidValue raises a ConstraintException
                ' when given Nothing.
                Me._ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
                Me.ReportPropertyChanged("ClassCode")
            End If
        End Set
    End Property
    Private _ClassCode As String
'''<summary>
''' There are no comments for Code in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Code As String
        Get
            Return Me._Code
        End Get
        Set(value As String)
            If (Me._Code <> value) Then
                Me.ReportPropertyChanging("Code")
                Me._Code = StructuralObject.SetValidValue(value, False, "Code")
                Me.ReportPropertyChanged("Code")
            End If
        End Set
    End Property
    Private _Code As String
'''<summary>
''' There are no comments for Name in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Name As String
        Get
            Return Me._Name
        End Get
        Set(value As String)
            If (Me._Name <> value) Then
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value, False, "Name")
                Me.ReportPropertyChanged("Name")
            End If
        End Set
    End Property
    Private _Name As String
'''<summary>
''' There are no comments for Quantity in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Quantity As Nullable(Of Double)
        Get
            Return Me._Quantity
        End Get
        Set(value As Nullable(Of Double))
            ' Quantity is nullable and outside the key. Nothing is kept as Nothing and is not
            ' turned into 0.
            Me.ReportPropertyChanging("Quantity")
            Me._Quantity = StructuralObject.SetValidValue(value, "Quantity")
            Me.ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Nullable(Of Double)
'''<summary>
''' There are no comments for Unit in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Unit As String
        Get
            Return Me._Unit
        End Get
        Set(value As String)
            If (Me._Unit <> value) Then
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(value, False, "Unit")
                Me.ReportPropertyChanged("Unit")
            End If
        End Set
    End Property
    Private _Unit As String
'''<summary>
''' There are no comments for TotalHours in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property TotalHours As Nullable(Of Double)
        Get
            Return Me._TotalHours
        End Get
        Set(value As Nullable(Of Double))
            Me.ReportPropertyChanging("TotalHours")
            Me._TotalHours = StructuralObject.SetValidValue(value, "TotalHours")
            Me.ReportPropertyChanged("TotalHours")
        End Set
    End Property
    Private _TotalHours As Nullable(Of Double)
'''<summary>
''' There are no comments for TotalPrice in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property TotalPrice As Nullable(Of Double)
        Get
            Return Me._TotalPrice
        End Get
        Set(value As Nullable(Of Double))
            Me.ReportPropertyChanging("TotalPrice")
            Me._TotalPrice = StructuralObject.SetValidValue(value, "TotalPrice")
            Me.ReportPropertyChanged("TotalPrice")
        End Set
    End Property
    Private _TotalPrice As Nullable(Of Double)

    #Region "Factory Method"
    ''' <summary>
    ''' Create a new QComponentBasicSummary object.
    ''' </summary>
    ''' <param name="project_ID">Initial value of Project_ID.</param>
    ''' <param name="classCode">Initial value of ClassCode.</param>
    ''' <param name="code">Initial value of Code.</param>
    ''' <param name="name">Initial value of Name.</param>
    ''' <param name="unit">Initial value of Unit.</param>
    Public Shared Function CreateQComponentBasicSummary(project_ID As Integer, classCode As String, code As String, name As String, unit As String) As QComponentBasicSummary
        ' The key is ClassCode, Code, Name and Unit. Project_ID and the totals are outside it. The
        ' factory sets only the non-nullable members, so Quantity, TotalHours and TotalPrice stay
        ' Nothing until they are loaded or set.
        Dim basicSummary As New QComponentBasicSummary()
        basicSummary.Project_ID = project_ID
        ' The guard runs first on a new instance. A Nothing argument for any of the four string
        ' keys therefore passes without a ConstraintException.
        basicSummary.ClassCode = classCode
        basicSummary.Code = code
        basicSummary.Name = name
        basicSummary.Unit = unit
        Return basicSummary
    End Function
    
    #End Region
End Class
''' <summary>
'''Summary of component costclass prices per code, name and unit.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QComponentBasicSummaryByCostClass"), Serializable(), DataContractAttribute(IsReference:=True)>
Public Class QComponentBasicSummaryByCostClass
    Inherits EntityObject
'''<summary>
''' There are no comments for Project_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Project_ID As Integer
        Get
            Return Me._Project_ID
        End Get
        Set(value As Integer)
            If (Me._Project_ID <> value) Then
                Me.ReportPropertyChanging("Project_ID")
                Me._Project_ID = StructuralObject.SetValidValue(value, "Project_ID")
                Me.ReportPropertyChanged("Project_ID")
            End If
        End Set
    End Property
    Private _Project_ID As Integer
'''<summary>
''' There are no comments for ClassCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property ClassCode As String
        Get
            Return Me._ClassCode
        End Get
        Set(value As String)
            ' This has the same key guard and null rule as ClassCode in QComponentBasicSummary.
            ' Changing it on a tracked entity throws.
            If (Me._ClassCode <> value) Then
                Me.ReportPropertyChanging("ClassCode")
                Me._ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
                Me.ReportPropertyChanged("ClassCode")
            End If
        End Set
    End Property
    Private _ClassCode As String
'''<summary>
''' There are no comments for Code in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Code As String
        Get
            Return Me._Code
        End Get
        Set(value As String)
            If (Me._Code <> value) Then
                Me.ReportPropertyChanging("Code")
                Me._Code = StructuralObject.SetValidValue(value, False, "Code")
                Me.ReportPropertyChanged("Code")
            End If
        End Set
    End Property
    Private _Code As String
'''<summary>
''' There are no comments for Name in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Name As String
        Get
            Return Me._Name
        End Get
        Set(value As String)
            If (Me._Name <> value) Then
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value, False, "Name")
                Me.ReportPropertyChanged("Name")
            End If
        End Set
    End Property
    Private _Name As String
'''<summary>
''' There are no comments for Unit in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Unit As String
        Get
            Return Me._Unit
        End Get
        Set(value As String)
            If (Me._Unit <> value) Then
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(value, False, "Unit")
                Me.ReportPropertyChanged("Unit")
            End If
        End Set
    End Property
    Private _Unit As String
'''<summary>
''' There are no comments for CostClassCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property CostClassCode As String
        Get
            Return Me._CostClassCode
        End Get
        Set(value As String)
            ' CostClassCode is an extra key member here. That lets one component code, name and
            ' unit appear once for each cost class.
            If (Me._CostClassCode <> value) Then
                Me.ReportPropertyChanging("CostClassCode")
                Me._CostClassCode = StructuralObject.SetValidValue(value, False, "CostClassCode")
                Me.ReportPropertyChanged("CostClassCode")
            End If
        End Set
    End Property
    Private _CostClassCode As String
'''<summary>
''' There are no comments for CostClassLabor in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property CostClassLabor As Nullable(Of Short)
        Get
            Return Me._CostClassLabor
        End Get
        Set(value As Nullable(Of Short))
            ' CostClassLabor is a nullable Short. Nothing stays distinct from 0, and no range
            ' check is applied beyond the Short type itself.
            Me.ReportPropertyChanging("CostClassLabor")
            Me._CostClassLabor = StructuralObject.SetValidValue(value, "CostClassLabor")
            Me.ReportPropertyChanged("CostClassLabor")
        End Set
    End Property
    Private _CostClassLabor As Nullable(Of Short)
'''<summary>
''' There are no comments for TotalPriceIncSoc in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property TotalPriceIncSoc As Nullable(Of Double)
        Get
            Return Me._TotalPriceIncSoc
        End Get
        Set(value As Nullable(Of Double))
            Me.ReportPropertyChanging("TotalPriceIncSoc")
            Me._TotalPriceIncSoc = StructuralObject.SetValidValue(value, "TotalPriceIncSoc")
            Me.ReportPropertyChanged("TotalPriceIncSoc")
        End Set
    End Property
    Private _TotalPriceIncSoc As Nullable(Of Double)

    #Region "Factory Method"
    ''' <summary>
    ''' Create a new QComponentBasicSummaryByCostClass object.
    ''' </summary>
    ''' <param name="project_ID">Initial value of Project_ID.</param>
    ''' <param name="classCode">Initial value of ClassCode.</param>
    ''' <param name="code">Initial value of Code.</param>
    ''' <param name="name">Initial value of Name.</param>
    ''' <param name="unit">Initial value of Unit.</param>
    ''' <param name="costClassCode">Initial value of CostClassCode.</param>
    Public Shared Function CreateQComponentBasicSummaryByCostClass(project_ID As Integer, classCode As String, code As String, name As String, unit As String, costClassCode As String) As QComponentBasicSummaryByCostClass
        ' The key is Project_ID, ClassCode, Code, Name, Unit and CostClassCode. CostClassLabor and
        ' TotalPriceIncSoc are not set here and stay Nothing.
        Dim basicSummaryByCostClass As New QComponentBasicSummaryByCostClass()
        basicSummaryByCostClass.Project_ID = project_ID
        basicSummaryByCostClass.ClassCode = classCode
        basicSummaryByCostClass.Code = code
        basicSummaryByCostClass.Name = name
        basicSummaryByCostClass.Unit = unit
        basicSummaryByCostClass.CostClassCode = costClassCode
        Return basicSummaryByCostClass
    End Function
    
    #End Region
End Class
''' <summary>
'''Summary of component prices and hours (per component unit of the measure of the component).
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QComponentDetailedSummary"), Serializable(), DataContractAttribute(IsReference:=True)>
Public Class QComponentDetailedSummary
    Inherits EntityObject
'''<summary>
''' There are no comments for Project_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Project_ID As Integer
        Get
            Return Me._Project_ID
        End Get
        Set(value As Integer)
            If (Me._Project_ID <> value) Then
                Me.ReportPropertyChanging("Project_ID")
                Me._Project_ID = StructuralObject.SetValidValue(value, "Project_ID")
                Me.ReportPropertyChanged("Project_ID")
            End If
        End Set
    End Property
    Private _Project_ID As Integer
'''<summary>
''' There are no comments for BEClassCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property BEClassCode As String
        Get
            Return Me._BEClassCode
        End Get
        Set(value As String)
            ' BEClassCode is not a key member, so there is no equality guard. Reassigning it
            ' always raises notifications.
            Me.ReportPropertyChanging("BEClassCode")
            ' The True argument allows null. The BE columns, location, description and group
            ' columns in this view may all be Nothing.
            Me._BEClassCode = StructuralObject.SetValidValue(value, True, "BEClassCode")
            Me.ReportPropertyChanged("BEClassCode")
        End Set
    End Property
    Private _BEClassCode As String
'''<summary>
''' There are no comments for BECode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property BECode As String
        Get
            Return Me._BECode
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("BECode")
            Me._BECode = StructuralObject.SetValidValue(value, True, "BECode")
            Me.ReportPropertyChanged("BECode")
        End Set
    End Property
    Private _BECode As String
'''<summary>
''' There are no comments for BEName in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property BEName As String
        Get
            Return Me._BEName
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("BEName")
            Me._BEName = StructuralObject.SetValidValue(value, True, "BEName")
            Me.ReportPropertyChanged("BEName")
        End Set
    End Property
    Private _BEName As String
'''<summary>
''' There are no comments for ClassCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property ClassCode As String
        Get
            Return Me._ClassCode
        End Get
        Set(value As String)
            ' ClassCode is required here but is not a key member. With no guard, assigning Nothing
            ' raises a ConstraintException even when the field is still Nothing.
            Me.ReportPropertyChanging("ClassCode")
            Me._ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
            Me.ReportPropertyChanged("ClassCode")
        End Set
    End Property
    Private _ClassCode As String
'''<summary>
''' There are no comments for Code in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Code As String
        Get
            Return Me._Code
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("Code")
            ' Code and Name are nullable here. In the basic summaries they are required key
            ' members.
            Me._Code = StructuralObject.SetValidValue(value, True, "Code")
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String
'''<summary>
''' There are no comments for Name in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Name As String
        Get
            Return Me._Name
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, True, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String
'''<summary>
''' There are no comments for LocationCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property LocationCode As String
        Get
            Return Me._LocationCode
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("LocationCode")
            ' LocationCode is optional here. In QComponentDetailedSummaryByCostClass it is a
            ' required key member.
            Me._LocationCode = StructuralObject.SetValidValue(value, True, "LocationCode")
            Me.ReportPropertyChanged("LocationCode")
        End Set
    End Property
    Private _LocationCode As String
'''<summary>
''' There are no comments for LocationName in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property LocationName As String
        Get
            Return Me._LocationName
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("LocationName")
            Me._LocationName = StructuralObject.SetValidValue(value, True, "LocationName")
            Me.ReportPropertyChanged("LocationName")
        End Set
    End Property
    Private _LocationName As String
'''<summary>
''' There are no comments for Quantity in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Quantity As Nullable(Of Double)
        Get
            Return Me._Quantity
        End Get
        Set(value As Nullable(Of Double))
            Me.ReportPropertyChanging("Quantity")
            Me._Quantity = StructuralObject.SetValidValue(value, "Quantity")
            Me.ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Nullable(Of Double)
'''<summary>
''' There are no comments for Unit in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Unit As String
        Get
            Return Me._Unit
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("Unit")
            Me._Unit = StructuralObject.SetValidValue(value, True, "Unit")
            Me.ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String
'''<summary>
''' There are no comments for PricePerUnit in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property PricePerUnit As Nullable(Of Double)
        Get
            Return Me._PricePerUnit
        End Get
        Set(value As Nullable(Of Double))
            ' PricePerUnit and HoursPerUnit are nullable. A missing rate stays Nothing and is not
            ' stored as 0.
            Me.ReportPropertyChanging("PricePerUnit")
            Me._PricePerUnit = StructuralObject.SetValidValue(value, "PricePerUnit")
            Me.ReportPropertyChanged("PricePerUnit")
        End Set
    End Property
    Private _PricePerUnit As Nullable(Of Double)
'''<summary>
''' There are no comments for HoursPerUnit in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property HoursPerUnit As Nullable(Of Double)
        Get
            Return Me._HoursPerUnit
        End Get
        Set(value As Nullable(Of Double))
            Me.ReportPropertyChanging("HoursPerUnit")
            Me._HoursPerUnit = StructuralObject.SetValidValue(value, "HoursPerUnit")
            Me.ReportPropertyChanged("HoursPerUnit")
        End Set
    End Property
    Private _HoursPerUnit As Nullable(Of Double)
'''<summary>
''' There are no comments for BuildingElement_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property BuildingElement_ID As Integer
        Get
            Return Me._BuildingElement_ID
        End Get
        Set(value As Integer)
            ' BuildingElement_ID is a key member, unlike the nullable BE text columns. Each row
            ' therefore keeps its building element identity even when those text columns are
            ' Nothing.
            If (Me._BuildingElement_ID <> value) Then
                Me.ReportPropertyChanging("BuildingElement_ID")
                Me._BuildingElement_ID = StructuralObject.SetValidValue(value, "BuildingElement_ID")
                Me.ReportPropertyChanged("BuildingElement_ID")
            End If
        End Set
    End Property
    Private _BuildingElement_ID As Integer
'''<summary>
''' There are no comments for Component_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Component_ID As Integer
        Get
            Return Me._Component_ID
        End Get
        Set(value As Integer)
            If (Me._Component_ID <> value) Then
                Me.ReportPropertyChanging("Component_ID")
                Me._Component_ID = StructuralObject.SetValidValue(value, "Component_ID")
                Me.ReportPropertyChanged("Component_ID")
            End If
        End Set
    End Property
    Private _Component_ID As Integer
'''<summary>
''' There are no comments for Calculation_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Calculation_ID As Integer
        Get
            Return Me._Calculation_ID
        End Get
        Set(value As Integer)
            ' Calculation_ID is part of the key, so one component in one building element can
            ' appear once for each calculation.
            If (Me._Calculation_ID <> value) Then
                Me.ReportPropertyChanging("Calculation_ID")
                Me._Calculation_ID = StructuralObject.SetValidValue(value, "Calculation_ID")
                Me.ReportPropertyChanged("Calculation_ID")
            End If
        End Set
    End Property
    Private _Calculation_ID As Integer
'''<summary>
''' There are no comments for CalcCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property CalcCode As String
        Get
            Return Me._CalcCode
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("CalcCode")
            ' CalcCode is required but is not a key member. It has no guard, so Nothing always
            ' raises a ConstraintException.
            Me._CalcCode = StructuralObject.SetValidValue(value, False, "CalcCode")
            Me.ReportPropertyChanged("CalcCode")
        End Set
    End Property
    Private _CalcCode As String
'''<summary>
''' There are no comments for CalcDescription in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property CalcDescription As String
        Get
            Return Me._CalcDescription
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("CalcDescription")
            Me._CalcDescription = StructuralObject.SetValidValue(value, True, "CalcDescription")
            Me.ReportPropertyChanged("CalcDescription")
        End Set
    End Property
    Private _CalcDescription As String
'''<summary>
''' There are no comments for BEClassDescription in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property BEClassDescription As String
        Get
            Return Me._BEClassDescription
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("BEClassDescription")
            Me._BEClassDescription = StructuralObject.SetValidValue(value, True, "BEClassDescription")
            Me.ReportPropertyChanged("BEClassDescription")
        End Set
    End Property
    Private _BEClassDescription As String
'''<summary>
''' There are no comments for GroupCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property GroupCode As String
        Get
            Return Me._GroupCode
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("GroupCode")
            Me._GroupCode = StructuralObject.SetValidValue(value, True, "GroupCode")
            Me.ReportPropertyChanged("GroupCode")
        End Set
    End Property
    Private _GroupCode As String
'''<summary>
''' There are no comments for GroupDescription in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property GroupDescription As String
        Get
            Return Me._GroupDescription
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("GroupDescription")
            Me._GroupDescription = StructuralObject.SetValidValue(value, True, "GroupDescription")
            Me.ReportPropertyChanged("GroupDescription")
        End Set
    End Property
    Private _GroupDescription As String

    #Region "Factory Method"
    ''' <summary>
    ''' Create a new QComponentDetailedSummary object.
    ''' </summary>
    ''' <param name="project_ID">Initial value of Project_ID.</param>
    ''' <param name="classCode">Initial value of ClassCode.</param>
    ''' <param name="buildingElement_ID">Initial value of BuildingElement_ID.</param>
    ''' <param name="component_ID">Initial value of Component_ID.</param>
    ''' <param name="calculation_ID">Initial value of Calculation_ID.</param>
    ''' <param name="calcCode">Initial value of CalcCode.</param>
    Public Shared Function CreateQComponentDetailedSummary(project_ID As Integer, classCode As String, buildingElement_ID As Integer, component_ID As Integer, calculation_ID As Integer, calcCode As String) As QComponentDetailedSummary
        ' The key is Project_ID, BuildingElement_ID, Component_ID and Calculation_ID. The factory
        ' also sets the required ClassCode and CalcCode, and every other member stays Nothing. A
        ' Nothing classCode or calcCode raises a ConstraintException here, because those setters
        ' have no guard.
        Dim detailedSummary As New QComponentDetailedSummary()
        detailedSummary.Project_ID = project_ID
        detailedSummary.ClassCode = classCode
        detailedSummary.BuildingElement_ID = buildingElement_ID
        detailedSummary.Component_ID = component_ID
        detailedSummary.Calculation_ID = calculation_ID
        detailedSummary.CalcCode = calcCode
        Return detailedSummary
    End Function
    
    #End Region
End Class
''' <summary>
'''Summary of component costclass prices.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QComponentDetailedSummaryByCostClass"), Serializable(), DataContractAttribute(IsReference:=True)>
Public Class QComponentDetailedSummaryByCostClass
    Inherits EntityObject
'''<summary>
''' There are no comments for Project_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Project_ID As Integer
        Get
            Return Me._Project_ID
        End Get
        Set(value As Integer)
            If (Me._Project_ID <> value) Then
                Me.ReportPropertyChanging("Project_ID")
                Me._Project_ID = StructuralObject.SetValidValue(value, "Project_ID")
                Me.ReportPropertyChanged("Project_ID")
            End If
        End Set
    End Property
    Private _Project_ID As Integer
'''<summary>
''' There are no comments for Component_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property Component_ID As Integer
        Get
            Return Me._Component_ID
        End Get
        Set(value As Integer)
            If (Me._Component_ID <> value) Then
                Me.ReportPropertyChanging("Component_ID")
                Me._Component_ID = StructuralObject.SetValidValue(value, "Component_ID")
                Me.ReportPropertyChanged("Component_ID")
            End If
        End Set
    End Property
    Private _Component_ID As Integer
'''<summary>
''' There are no comments for BuildingElement_ID in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property BuildingElement_ID As Integer
        Get
            Return Me._BuildingElement_ID
        End Get
        Set(value As Integer)
            If (Me._BuildingElement_ID <> value) Then
                Me.ReportPropertyChanging("BuildingElement_ID")
                Me._BuildingElement_ID = StructuralObject.SetValidValue(value, "BuildingElement_ID")
                Me.ReportPropertyChanged("BuildingElement_ID")
            End If
        End Set
    End Property
    Private _BuildingElement_ID As Integer
'''<summary>
''' There are no comments for LocationCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property LocationCode As String
        Get
            Return Me._LocationCode
        End Get
        Set(value As String)
            ' LocationCode is a required key member in this view. It takes part in the key guard,
            ' so on a new instance assigning Nothing passes without an error.
            If (Me._LocationCode <> value) Then
                Me.ReportPropertyChanging("LocationCode")
                Me._LocationCode = StructuralObject.SetValidValue(value, False, "LocationCode")
                Me.ReportPropertyChanged("LocationCode")
            End If
        End Set
    End Property
    Private _LocationCode As String
'''<summary>
''' There are no comments for CostClassCode in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()>
    Public Property CostClassCode As String
        Get
            Return Me._CostClassCode
        End Get
        Set(value As String)
            If (Me._CostClassCode <> value) Then
                ' CostClassCode is the last key member. Together with LocationCode, it splits one
                ' component in one building element into one row per location and cost class.
                Me.ReportPropertyChanging("CostClassCode")
                Me._CostClassCode = StructuralObject.SetValidValue(value, False, "CostClassCode")
                Me.ReportPropertyChanged("CostClassCode")
            End If
        End Set
    End Property
    Private _CostClassCode As String
'''<summary>
''' There are no comments for CostClassLabor in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property CostClassLabor As Nullable(Of Short)
        Get
            Return Me._CostClassLabor
        End Get
        Set(value As Nullable(Of Short))
            Me.ReportPropertyChanging("CostClassLabor")
            Me._CostClassLabor = StructuralObject.SetValidValue(value, "CostClassLabor")
            Me.ReportPropertyChanged("CostClassLabor")
        End Set
    End Property
    Private _CostClassLabor As Nullable(Of Short)
'''<summary>
''' There are no comments for TotalPriceIncSoc in the schema.
'''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property TotalPriceIncSoc As Nullable(Of Double)
        Get
            Return Me._TotalPriceIncSoc
        End Get
        Set(value As Nullable(Of Double))
            ' TotalPriceIncSoc is nullable and outside the key. It has no guard, so every
            ' assignment raises notifications.
            Me.ReportPropertyChanging("TotalPriceIncSoc")
            Me._TotalPriceIncSoc = StructuralObject.SetValidValue(value, "TotalPriceIncSoc")
            Me.ReportPropertyChanged("TotalPriceIncSoc")
        End Set
    End Property
    Private _TotalPriceIncSoc As Nullable(Of Double)

    #Region "Factory Method"
    ''' <summary>
    ''' Create a new QComponentDetailedSummaryByCostClass object.
    ''' </summary>
    ''' <param name="project_ID">Initial value of Project_ID.</param>
    ''' <param name="component_ID">Initial value of Component_ID.</param>
    ''' <param name="buildingElement_ID">Initial value of BuildingElement_ID.</param>
    ''' <param name="locationCode">Initial value of LocationCode.</param>
    ''' <param name="costClassCode">Initial value of CostClassCode.</param>
    Public Shared Function CreateQComponentDetailedSummaryByCostClass(project_ID As Integer, component_ID As Integer, buildingElement_ID As Integer, locationCode As String, costClassCode As String) As QComponentDetailedSummaryByCostClass
        ' The key is Project_ID, Component_ID, BuildingElement_ID, LocationCode and CostClassCode.
        ' CostClassLabor and TotalPriceIncSoc are not set by the factory and stay Nothing.
        Dim detailedSummaryByCostClass As New QComponentDetailedSummaryByCostClass()
        detailedSummaryByCostClass.Project_ID = project_ID
        detailedSummaryByCostClass.Component_ID = component_ID
        detailedSummaryByCostClass.BuildingElement_ID = buildingElement_ID
        detailedSummaryByCostClass.LocationCode = locationCode
        detailedSummaryByCostClass.CostClassCode = costClassCode
        Return detailedSummaryByCostClass
    End Function
    
    #End Region
End Class
