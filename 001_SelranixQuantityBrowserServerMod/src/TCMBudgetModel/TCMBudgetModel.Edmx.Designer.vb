Option Strict On
Option Explicit On

Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace TCMBudgetModel
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="spGetProcurementLettersWithPlannerDates_Result")>  _
    Public Class spGetProcurementLettersWithPlannerDates_Result
        Inherits ComplexObject
        
        '''<summary>
        '''There are no comments for Property ProjektiLitteraNimikkeisto_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ProjektiLitteraNimikkeisto_ID() As System.Nullable(Of Integer)
            Get
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set
                Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value,"ProjektiLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _ProjektiLitteraNimikkeisto_ID As System.Nullable(Of Integer)
        
        '''<summary>
        '''There are no comments for Property Projekti_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Projekti_ID() As Integer
            Get
                Return Me._Projekti_ID
            End Get
            Set
                Me.ReportPropertyChanging("Projekti_ID")
                Me._Projekti_ID = StructuralObject.SetValidValue(value,"Projekti_ID")
                Me.ReportPropertyChanged("Projekti_ID")
            End Set
        End Property
        Private _Projekti_ID As Integer
        
        '''<summary>
        '''There are no comments for Property Letter_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Letter_ID() As Integer
            Get
                Return Me._Letter_ID
            End Get
            Set
                Me.ReportPropertyChanging("Letter_ID")
                Me._Letter_ID = StructuralObject.SetValidValue(value,"Letter_ID")
                Me.ReportPropertyChanged("Letter_ID")
            End Set
        End Property
        Private _Letter_ID As Integer
        
        '''<summary>
        '''There are no comments for Property Code in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set
                Me.ReportPropertyChanging("Code")
                Me._Code = StructuralObject.SetValidValue(value,false,"Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As String
        
        '''<summary>
        '''There are no comments for Property Name in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value,true,"Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        Private _Name As String
        
        '''<summary>
        '''There are no comments for Property Unit in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(value,true,"Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        Private _Unit As String
        
        '''<summary>
        '''There are no comments for Property ComponentQuantity in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ComponentQuantity() As System.Nullable(Of Double)
            Get
                Return Me._ComponentQuantity
            End Get
            Set
                Me.ReportPropertyChanging("ComponentQuantity")
                Me._ComponentQuantity = StructuralObject.SetValidValue(value,"ComponentQuantity")
                Me.ReportPropertyChanged("ComponentQuantity")
            End Set
        End Property
        Private _ComponentQuantity As System.Nullable(Of Double)
        
        '''<summary>
        '''There are no comments for Property ResourceQuantity in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ResourceQuantity() As System.Nullable(Of Double)
            Get
                Return Me._ResourceQuantity
            End Get
            Set
                Me.ReportPropertyChanging("ResourceQuantity")
                Me._ResourceQuantity = StructuralObject.SetValidValue(value,"ResourceQuantity")
                Me.ReportPropertyChanged("ResourceQuantity")
            End Set
        End Property
        Private _ResourceQuantity As System.Nullable(Of Double)
        
        '''<summary>
        '''There are no comments for Property LetterQuantity in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property LetterQuantity() As System.Nullable(Of Double)
            Get
                Return Me._LetterQuantity
            End Get
            Set
                Me.ReportPropertyChanging("LetterQuantity")
                Me._LetterQuantity = StructuralObject.SetValidValue(value,"LetterQuantity")
                Me.ReportPropertyChanged("LetterQuantity")
            End Set
        End Property
        Private _LetterQuantity As System.Nullable(Of Double)
        
        '''<summary>
        '''There are no comments for Property QuantityLocked in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property QuantityLocked() As Integer
            Get
                Return Me._QuantityLocked
            End Get
            Set
                Me.ReportPropertyChanging("QuantityLocked")
                Me._QuantityLocked = StructuralObject.SetValidValue(value,"QuantityLocked")
                Me.ReportPropertyChanged("QuantityLocked")
            End Set
        End Property
        Private _QuantityLocked As Integer
        
        '''<summary>
        '''There are no comments for Property KuaTotalHours in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property KuaTotalHours() As System.Nullable(Of Double)
            Get
                Return Me._KuaTotalHours
            End Get
            Set
                Me.ReportPropertyChanging("KuaTotalHours")
                Me._KuaTotalHours = StructuralObject.SetValidValue(value,"KuaTotalHours")
                Me.ReportPropertyChanged("KuaTotalHours")
            End Set
        End Property
        Private _KuaTotalHours As System.Nullable(Of Double)
        
        '''<summary>
        '''There are no comments for Property KuaTotalPrice in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property KuaTotalPrice() As System.Nullable(Of Double)
            Get
                Return Me._KuaTotalPrice
            End Get
            Set
                Me.ReportPropertyChanging("KuaTotalPrice")
                Me._KuaTotalPrice = StructuralObject.SetValidValue(value,"KuaTotalPrice")
                Me.ReportPropertyChanged("KuaTotalPrice")
            End Set
        End Property
        Private _KuaTotalPrice As System.Nullable(Of Double)
        
        '''<summary>
        '''There are no comments for Property PrecursivePlanTotalSum in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PrecursivePlanTotalSum() As System.Nullable(Of Double)
            Get
                Return Me._PrecursivePlanTotalSum
            End Get
            Set
                Me.ReportPropertyChanging("PrecursivePlanTotalSum")
                Me._PrecursivePlanTotalSum = StructuralObject.SetValidValue(value,"PrecursivePlanTotalSum")
                Me.ReportPropertyChanged("PrecursivePlanTotalSum")
            End Set
        End Property
        Private _PrecursivePlanTotalSum As System.Nullable(Of Double)
        
        '''<summary>
        '''There are no comments for Property ProcurementType_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ProcurementType_ID() As System.Nullable(Of System.Guid)
            Get
                Return Me._ProcurementType_ID
            End Get
            Set
                Me.ReportPropertyChanging("ProcurementType_ID")
                Me._ProcurementType_ID = StructuralObject.SetValidValue(value,"ProcurementType_ID")
                Me.ReportPropertyChanged("ProcurementType_ID")
            End Set
        End Property
        Private _ProcurementType_ID As System.Nullable(Of System.Guid)
        
        '''<summary>
        '''There are no comments for Property ResponsibilityTitle_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ResponsibilityTitle_ID() As System.Nullable(Of System.Guid)
            Get
                Return Me._ResponsibilityTitle_ID
            End Get
            Set
                Me.ReportPropertyChanging("ResponsibilityTitle_ID")
                Me._ResponsibilityTitle_ID = StructuralObject.SetValidValue(value,"ResponsibilityTitle_ID")
                Me.ReportPropertyChanged("ResponsibilityTitle_ID")
            End Set
        End Property
        Private _ResponsibilityTitle_ID As System.Nullable(Of System.Guid)
        
        '''<summary>
        '''There are no comments for Property UserName in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set
                Me.ReportPropertyChanging("UserName")
                Me._UserName = StructuralObject.SetValidValue(value,false,"UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As String
        
        '''<summary>
        '''There are no comments for Property CreateTime in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property CreateTime() As System.Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set
                Me.ReportPropertyChanging("CreateTime")
                Me._CreateTime = StructuralObject.SetValidValue(value,"CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As System.Nullable(Of Date)
        
        '''<summary>
        '''There are no comments for Property Muistio in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Muistio() As String
            Get
                Return Me._Muistio
            End Get
            Set
                Me.ReportPropertyChanging("Muistio")
                Me._Muistio = StructuralObject.SetValidValue(value,true,"Muistio")
                Me.ReportPropertyChanged("Muistio")
            End Set
        End Property
        Private _Muistio As String
        
        '''<summary>
        '''There are no comments for Property DetailLevel in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property DetailLevel() As Short
            Get
                Return Me._DetailLevel
            End Get
            Set
                Me.ReportPropertyChanging("DetailLevel")
                Me._DetailLevel = StructuralObject.SetValidValue(value,"DetailLevel")
                Me.ReportPropertyChanged("DetailLevel")
            End Set
        End Property
        Private _DetailLevel As Short
        
        '''<summary>
        '''There are no comments for Property StartDate in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property StartDate() As System.Nullable(Of Date)
            Get
                Return Me._StartDate
            End Get
            Set
                Me.ReportPropertyChanging("StartDate")
                Me._StartDate = StructuralObject.SetValidValue(value,"StartDate")
                Me.ReportPropertyChanged("StartDate")
            End Set
        End Property
        Private _StartDate As System.Nullable(Of Date)
        
        '''<summary>
        '''There are no comments for Property EndDate in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property EndDate() As System.Nullable(Of Date)
            Get
                Return Me._EndDate
            End Get
            Set
                Me.ReportPropertyChanging("EndDate")
                Me._EndDate = StructuralObject.SetValidValue(value,"EndDate")
                Me.ReportPropertyChanged("EndDate")
            End Set
        End Property
        Private _EndDate As System.Nullable(Of Date)
        
        '''<summary>
        '''There are no comments for Property State in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property State() As Short
            Get
                Return Me._State
            End Get
            Set
                Me.ReportPropertyChanging("State")
                Me._State = StructuralObject.SetValidValue(value,"State")
                Me.ReportPropertyChanged("State")
            End Set
        End Property
        Private _State As Short
        
        '''<summary>
        '''There are no comments for Property PlannerStartDate in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PlannerStartDate() As System.Nullable(Of Date)
            Get
                Return Me._PlannerStartDate
            End Get
            Set
                Me.ReportPropertyChanging("PlannerStartDate")
                Me._PlannerStartDate = StructuralObject.SetValidValue(value,"PlannerStartDate")
                Me.ReportPropertyChanged("PlannerStartDate")
            End Set
        End Property
        Private _PlannerStartDate As System.Nullable(Of Date)
        
        '''<summary>
        '''There are no comments for Property PlannerEndDate in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PlannerEndDate() As System.Nullable(Of Date)
            Get
                Return Me._PlannerEndDate
            End Get
            Set
                Me.ReportPropertyChanging("PlannerEndDate")
                Me._PlannerEndDate = StructuralObject.SetValidValue(value,"PlannerEndDate")
                Me.ReportPropertyChanged("PlannerEndDate")
            End Set
        End Property
        Private _PlannerEndDate As System.Nullable(Of Date)
        
        '''<summary>
        '''Create a new spGetProcurementLettersWithPlannerDates_Result object.
        '''</summary>
        '''<param name="projekti_ID">Initial value of the Projekti_ID property.</param>
        '''<param name="letter_ID">Initial value of the Letter_ID property.</param>
        '''<param name="code">Initial value of the Code property.</param>
        '''<param name="quantityLocked">Initial value of the QuantityLocked property.</param>
        '''<param name="userName">Initial value of the UserName property.</param>
        '''<param name="detailLevel">Initial value of the DetailLevel property.</param>
        '''<param name="state">Initial value of the State property.</param>
        Public Shared Function CreatespGetProcurementLettersWithPlannerDates_Result(projekti_ID As Integer, letter_ID As Integer, code As String, quantityLocked As Integer, userName As String, detailLevel As Short, state As Short) As spGetProcurementLettersWithPlannerDates_Result
            Dim spGetProcurementLettersWithPlannerDates_Result As spGetProcurementLettersWithPlannerDates_Result = New spGetProcurementLettersWithPlannerDates_Result()
            spGetProcurementLettersWithPlannerDates_Result.Projekti_ID = projekti_ID
            spGetProcurementLettersWithPlannerDates_Result.Letter_ID = letter_ID
            spGetProcurementLettersWithPlannerDates_Result.Code = code
            spGetProcurementLettersWithPlannerDates_Result.QuantityLocked = quantityLocked
            spGetProcurementLettersWithPlannerDates_Result.UserName = userName
            spGetProcurementLettersWithPlannerDates_Result.DetailLevel = detailLevel
            spGetProcurementLettersWithPlannerDates_Result.State = state
            Return spGetProcurementLettersWithPlannerDates_Result
        End Function

    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="spGetProjectBudgetLettersWithCostEstimate_Result")>  _
    Public Class spGetProjectBudgetLettersWithCostEstimate_Result
        Inherits ComplexObject
        
        '''<summary>
        '''There are no comments for Property LKLittera in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property LKLittera() As String
            Get
                Return Me._LKLittera
            End Get
            Set
                Me.ReportPropertyChanging("LKLittera")
                Me._LKLittera = StructuralObject.SetValidValue(value,true,"LKLittera")
                Me.ReportPropertyChanged("LKLittera")
            End Set
        End Property
        Private _LKLittera As String
        
        '''<summary>
        '''There are no comments for Property MRPLKKustannusLajiTunnus in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MRPLKKustannusLajiTunnus() As String
            Get
                Return Me._MRPLKKustannusLajiTunnus
            End Get
            Set
                Me.ReportPropertyChanging("MRPLKKustannusLajiTunnus")
                Me._MRPLKKustannusLajiTunnus = StructuralObject.SetValidValue(value,false,"MRPLKKustannusLajiTunnus")
                Me.ReportPropertyChanged("MRPLKKustannusLajiTunnus")
            End Set
        End Property
        Private _MRPLKKustannusLajiTunnus As String
        
        '''<summary>
        '''There are no comments for Property HintaYht in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property HintaYht() As System.Nullable(Of Double)
            Get
                Return Me._HintaYht
            End Get
            Set
                Me.ReportPropertyChanging("HintaYht")
                Me._HintaYht = StructuralObject.SetValidValue(value,"HintaYht")
                Me.ReportPropertyChanged("HintaYht")
            End Set
        End Property
        Private _HintaYht As System.Nullable(Of Double)
        
        '''<summary>
        '''There are no comments for Property TunnitYht in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TunnitYht() As System.Nullable(Of Double)
            Get
                Return Me._TunnitYht
            End Get
            Set
                Me.ReportPropertyChanging("TunnitYht")
                Me._TunnitYht = StructuralObject.SetValidValue(value,"TunnitYht")
                Me.ReportPropertyChanged("TunnitYht")
            End Set
        End Property
        Private _TunnitYht As System.Nullable(Of Double)
        
        '''<summary>
        '''Create a new spGetProjectBudgetLettersWithCostEstimate_Result object.
        '''</summary>
        '''<param name="mRPLKKustannusLajiTunnus">Initial value of the MRPLKKustannusLajiTunnus property.</param>
        Public Shared Function CreatespGetProjectBudgetLettersWithCostEstimate_Result(mRPLKKustannusLajiTunnus As String) As spGetProjectBudgetLettersWithCostEstimate_Result
            Dim spGetProjectBudgetLettersWithCostEstimate_Result As spGetProjectBudgetLettersWithCostEstimate_Result = New spGetProjectBudgetLettersWithCostEstimate_Result()
            spGetProjectBudgetLettersWithCostEstimate_Result.MRPLKKustannusLajiTunnus = mRPLKKustannusLajiTunnus
            Return spGetProjectBudgetLettersWithCostEstimate_Result
        End Function

    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="spGetResourceQuantitiesForLetterConnecting_Result")>  _
    Public Class spGetResourceQuantitiesForLetterConnecting_Result
        Inherits ComplexObject
        
        '''<summary>
        '''There are no comments for Property BuildingElement_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property BuildingElement_ID() As System.Nullable(Of Integer)
            Get
                Return Me._BuildingElement_ID
            End Get
            Set
                Me.ReportPropertyChanging("BuildingElement_ID")
                Me._BuildingElement_ID = StructuralObject.SetValidValue(value,"BuildingElement_ID")
                Me.ReportPropertyChanged("BuildingElement_ID")
            End Set
        End Property
        Private _BuildingElement_ID As System.Nullable(Of Integer)
        
        '''<summary>
        '''There are no comments for Property Resource_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Resource_ID() As Integer
            Get
                Return Me._Resource_ID
            End Get
            Set
                Me.ReportPropertyChanging("Resource_ID")
                Me._Resource_ID = StructuralObject.SetValidValue(value,"Resource_ID")
                Me.ReportPropertyChanged("Resource_ID")
            End Set
        End Property
        Private _Resource_ID As Integer
        
        '''<summary>
        '''There are no comments for Property Component_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Component_ID() As Integer
            Get
                Return Me._Component_ID
            End Get
            Set
                Me.ReportPropertyChanging("Component_ID")
                Me._Component_ID = StructuralObject.SetValidValue(value,"Component_ID")
                Me.ReportPropertyChanged("Component_ID")
            End Set
        End Property
        Private _Component_ID As Integer
        
        '''<summary>
        '''There are no comments for Property Space_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Space_ID() As System.Nullable(Of Integer)
            Get
                Return Me._Space_ID
            End Get
            Set
                Me.ReportPropertyChanging("Space_ID")
                Me._Space_ID = StructuralObject.SetValidValue(value,"Space_ID")
                Me.ReportPropertyChanged("Space_ID")
            End Set
        End Property
        Private _Space_ID As System.Nullable(Of Integer)
        
        '''<summary>
        '''There are no comments for Property LocationCode in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property LocationCode() As String
            Get
                Return Me._LocationCode
            End Get
            Set
                Me.ReportPropertyChanging("LocationCode")
                Me._LocationCode = StructuralObject.SetValidValue(value,false,"LocationCode")
                Me.ReportPropertyChanged("LocationCode")
            End Set
        End Property
        Private _LocationCode As String
        
        '''<summary>
        '''There are no comments for Property Unit in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(value,true,"Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        Private _Unit As String
        
        '''<summary>
        '''Create a new spGetResourceQuantitiesForLetterConnecting_Result object.
        '''</summary>
        '''<param name="resource_ID">Initial value of the Resource_ID property.</param>
        '''<param name="component_ID">Initial value of the Component_ID property.</param>
        '''<param name="locationCode">Initial value of the LocationCode property.</param>
        Public Shared Function CreatespGetResourceQuantitiesForLetterConnecting_Result(resource_ID As Integer, component_ID As Integer, locationCode As String) As spGetResourceQuantitiesForLetterConnecting_Result
            Dim spGetResourceQuantitiesForLetterConnecting_Result As spGetResourceQuantitiesForLetterConnecting_Result = New spGetResourceQuantitiesForLetterConnecting_Result()
            spGetResourceQuantitiesForLetterConnecting_Result.Resource_ID = resource_ID
            spGetResourceQuantitiesForLetterConnecting_Result.Component_ID = component_ID
            spGetResourceQuantitiesForLetterConnecting_Result.LocationCode = locationCode
            Return spGetResourceQuantitiesForLetterConnecting_Result
        End Function

    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="spGetResourcesForLetterConnecting_Result")>  _
    Public Class spGetResourcesForLetterConnecting_Result
        Inherits ComplexObject
        
        '''<summary>
        '''There are no comments for Property ResourceID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ResourceID() As Integer
            Get
                Return Me._ResourceID
            End Get
            Set
                Me.ReportPropertyChanging("ResourceID")
                Me._ResourceID = StructuralObject.SetValidValue(value,"ResourceID")
                Me.ReportPropertyChanged("ResourceID")
            End Set
        End Property
        Private _ResourceID As Integer
        
        '''<summary>
        '''There are no comments for Property Component_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Component_ID() As System.Nullable(Of Integer)
            Get
                Return Me._Component_ID
            End Get
            Set
                Me.ReportPropertyChanging("Component_ID")
                Me._Component_ID = StructuralObject.SetValidValue(value,"Component_ID")
                Me.ReportPropertyChanged("Component_ID")
            End Set
        End Property
        Private _Component_ID As System.Nullable(Of Integer)
        
        '''<summary>
        '''Create a new spGetResourcesForLetterConnecting_Result object.
        '''</summary>
        '''<param name="resourceID">Initial value of the ResourceID property.</param>
        Public Shared Function CreatespGetResourcesForLetterConnecting_Result(resourceID As Integer) As spGetResourcesForLetterConnecting_Result
            Dim spGetResourcesForLetterConnecting_Result As spGetResourcesForLetterConnecting_Result = New spGetResourcesForLetterConnecting_Result()
            spGetResourcesForLetterConnecting_Result.ResourceID = resourceID
            Return spGetResourcesForLetterConnecting_Result
        End Function

    End Class
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="spProjectLevelRightCC_InsertOrUpdate_Result")>  _
    Public Class spProjectLevelRightCC_InsertOrUpdate_Result
        Inherits ComplexObject
        
        '''<summary>
        '''There are no comments for Property ProjektiSuojausRaportointi_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ProjektiSuojausRaportointi_ID() As Integer
            Get
                Return Me._ProjektiSuojausRaportointi_ID
            End Get
            Set
                Me.ReportPropertyChanging("ProjektiSuojausRaportointi_ID")
                Me._ProjektiSuojausRaportointi_ID = StructuralObject.SetValidValue(value,"ProjektiSuojausRaportointi_ID")
                Me.ReportPropertyChanged("ProjektiSuojausRaportointi_ID")
            End Set
        End Property
        Private _ProjektiSuojausRaportointi_ID As Integer
        
        '''<summary>
        '''There are no comments for Property Projekti_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Projekti_ID() As System.Nullable(Of Integer)
            Get
                Return Me._Projekti_ID
            End Get
            Set
                Me.ReportPropertyChanging("Projekti_ID")
                Me._Projekti_ID = StructuralObject.SetValidValue(value,"Projekti_ID")
                Me.ReportPropertyChanged("Projekti_ID")
            End Set
        End Property
        Private _Projekti_ID As System.Nullable(Of Integer)
        
        '''<summary>
        '''There are no comments for Property MuutosOikeus in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MuutosOikeus() As Short
            Get
                Return Me._MuutosOikeus
            End Get
            Set
                Me.ReportPropertyChanging("MuutosOikeus")
                Me._MuutosOikeus = StructuralObject.SetValidValue(value,"MuutosOikeus")
                Me.ReportPropertyChanged("MuutosOikeus")
            End Set
        End Property
        Private _MuutosOikeus As Short
        
        '''<summary>
        '''There are no comments for Property KatseluOikeus in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property KatseluOikeus() As Short
            Get
                Return Me._KatseluOikeus
            End Get
            Set
                Me.ReportPropertyChanging("KatseluOikeus")
                Me._KatseluOikeus = StructuralObject.SetValidValue(value,"KatseluOikeus")
                Me.ReportPropertyChanged("KatseluOikeus")
            End Set
        End Property
        Private _KatseluOikeus As Short
        
        '''<summary>
        '''There are no comments for Property YleSaKayttajatTavoite_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleSaKayttajatTavoite_ID() As String
            Get
                Return Me._YleSaKayttajatTavoite_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleSaKayttajatTavoite_ID")
                Me._YleSaKayttajatTavoite_ID = StructuralObject.SetValidValue(value,false,"YleSaKayttajatTavoite_ID")
                Me.ReportPropertyChanged("YleSaKayttajatTavoite_ID")
            End Set
        End Property
        Private _YleSaKayttajatTavoite_ID As String
        
        '''<summary>
        '''Create a new spProjectLevelRightCC_InsertOrUpdate_Result object.
        '''</summary>
        '''<param name="projektiSuojausRaportointi_ID">Initial value of the ProjektiSuojausRaportointi_ID property.</param>
        '''<param name="muutosOikeus">Initial value of the MuutosOikeus property.</param>
        '''<param name="katseluOikeus">Initial value of the KatseluOikeus property.</param>
        '''<param name="yleSaKayttajatTavoite_ID">Initial value of the YleSaKayttajatTavoite_ID property.</param>
        Public Shared Function CreatespProjectLevelRightCC_InsertOrUpdate_Result(projektiSuojausRaportointi_ID As Integer, muutosOikeus As Short, katseluOikeus As Short, yleSaKayttajatTavoite_ID As String) As spProjectLevelRightCC_InsertOrUpdate_Result
            Dim spProjectLevelRightCC_InsertOrUpdate_Result As spProjectLevelRightCC_InsertOrUpdate_Result = New spProjectLevelRightCC_InsertOrUpdate_Result()
            spProjectLevelRightCC_InsertOrUpdate_Result.ProjektiSuojausRaportointi_ID = projektiSuojausRaportointi_ID
            spProjectLevelRightCC_InsertOrUpdate_Result.MuutosOikeus = muutosOikeus
            spProjectLevelRightCC_InsertOrUpdate_Result.KatseluOikeus = katseluOikeus
            spProjectLevelRightCC_InsertOrUpdate_Result.YleSaKayttajatTavoite_ID = yleSaKayttajatTavoite_ID
            Return spProjectLevelRightCC_InsertOrUpdate_Result
        End Function

    End Class
    
End Namespace
