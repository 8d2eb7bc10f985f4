Option Strict On
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization


<Serializable(),  _
 DataContract(IsReference:=true),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QBuildingElementDetailedSummary")>  _
Public Class QBuildingElementDetailedSummary
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new QBuildingElementDetailedSummary object.
    '''</summary>
    '''<param name="project_ID">Initial value of the Project_ID property.</param>
    '''<param name="calcCode">Initial value of the CalcCode property.</param>
    '''<param name="calcDescription">Initial value of the CalcDescription property.</param>
    '''<param name="buildingElement_ID">Initial value of the BuildingElement_ID property.</param>
    '''<param name="classCode">Initial value of the ClassCode property.</param>
    '''<param name="classDescription">Initial value of the ClassDescription property.</param>
    '''<param name="code">Initial value of the Code property.</param>
    '''<param name="name">Initial value of the Name property.</param>
    '''<param name="unit">Initial value of the Unit property.</param>
    Public Shared Function CreateQBuildingElementDetailedSummary(ByVal project_ID As Integer, ByVal calcCode As String, ByVal calcDescription As String, ByVal buildingElement_ID As Integer, ByVal classCode As String, ByVal classDescription As String, ByVal code As String, ByVal name As String, ByVal unit As String) As QBuildingElementDetailedSummary
        Dim newSummary As New QBuildingElementDetailedSummary()
        newSummary.Project_ID = project_ID
        newSummary.CalcCode = calcCode
        newSummary.CalcDescription = calcDescription
        newSummary.BuildingElement_ID = buildingElement_ID
        newSummary.ClassCode = classCode
        newSummary.ClassDescription = classDescription
        newSummary.Code = code
        newSummary.Name = name
        newSummary.Unit = unit
        Return newSummary
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Project_ID() As Integer
        Get
            Return Me._Project_ID
        End Get
        Set
            Me.ReportPropertyChanging("Project_ID")
            Me._Project_ID = StructuralObject.SetValidValue(Value, "Project_ID")
            Me.ReportPropertyChanged("Project_ID")
        End Set
    End Property
    Private _Project_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Calculation_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Calculation_ID
        End Get
        Set
            Me.ReportPropertyChanging("Calculation_ID")
            Me._Calculation_ID = StructuralObject.SetValidValue(Value, "Calculation_ID")
            Me.ReportPropertyChanged("Calculation_ID")
        End Set
    End Property
    Private _Calculation_ID As Global.System.Nullable(Of Integer)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property CalcCode() As String
        Get
            Return Me._CalcCode
        End Get
        Set
            Me.ReportPropertyChanging("CalcCode")
            Me._CalcCode = StructuralObject.SetValidValue(Value, false, "CalcCode")
            Me.ReportPropertyChanged("CalcCode")
        End Set
    End Property
    Private _CalcCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property CalcDescription() As String
        Get
            Return Me._CalcDescription
        End Get
        Set
            Me.ReportPropertyChanging("CalcDescription")
            Me._CalcDescription = StructuralObject.SetValidValue(Value, false, "CalcDescription")
            Me.ReportPropertyChanged("CalcDescription")
        End Set
    End Property
    Private _CalcDescription As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property BuildingElement_ID() As Integer
        Get
            Return Me._BuildingElement_ID
        End Get
        Set
            If (Me._BuildingElement_ID <> Value) Then
                Me.ReportPropertyChanging("BuildingElement_ID")
                Me._BuildingElement_ID = StructuralObject.SetValidValue(Value, "BuildingElement_ID")
                Me.ReportPropertyChanged("BuildingElement_ID")
            End If
        End Set
    End Property
    Private _BuildingElement_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ClassCode() As String
        Get
            Return Me._ClassCode
        End Get
        Set
            Me.ReportPropertyChanging("ClassCode")
            Me._ClassCode = StructuralObject.SetValidValue(Value, false, "ClassCode")
            Me.ReportPropertyChanged("ClassCode")
        End Set
    End Property
    Private _ClassCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ClassDescription() As String
        Get
            Return Me._ClassDescription
        End Get
        Set
            Me.ReportPropertyChanging("ClassDescription")
            Me._ClassDescription = StructuralObject.SetValidValue(Value, false, "ClassDescription")
            Me.ReportPropertyChanged("ClassDescription")
        End Set
    End Property
    Private _ClassDescription As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            Me.ReportPropertyChanging("Code")
            Me._Code = StructuralObject.SetValidValue(Value, false, "Code")
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(Value, false, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Quantity() As Global.System.Nullable(Of Double)
        Get
            Return Me._Quantity
        End Get
        Set
            Me.ReportPropertyChanging("Quantity")
            Me._Quantity = StructuralObject.SetValidValue(Value, "Quantity")
            Me.ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Unit() As String
        Get
            Return Me._Unit
        End Get
        Set
            Me.ReportPropertyChanging("Unit")
            Me._Unit = StructuralObject.SetValidValue(Value, false, "Unit")
            Me.ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property LocationCode() As String
        Get
            Return Me._LocationCode
        End Get
        Set
            Me.ReportPropertyChanging("LocationCode")
            Me._LocationCode = StructuralObject.SetValidValue(Value, true, "LocationCode")
            Me.ReportPropertyChanged("LocationCode")
        End Set
    End Property
    Private _LocationCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property LocationName() As String
        Get
            Return Me._LocationName
        End Get
        Set
            Me.ReportPropertyChanging("LocationName")
            Me._LocationName = StructuralObject.SetValidValue(Value, true, "LocationName")
            Me.ReportPropertyChanged("LocationName")
        End Set
    End Property
    Private _LocationName As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PricePerUnit() As Global.System.Nullable(Of Double)
        Get
            Return Me._PricePerUnit
        End Get
        Set
            Me.ReportPropertyChanging("PricePerUnit")
            Me._PricePerUnit = StructuralObject.SetValidValue(Value, "PricePerUnit")
            Me.ReportPropertyChanged("PricePerUnit")
        End Set
    End Property
    Private _PricePerUnit As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property HoursPerUnit() As Global.System.Nullable(Of Double)
        Get
            Return Me._HoursPerUnit
        End Get
        Set
            Me.ReportPropertyChanging("HoursPerUnit")
            Me._HoursPerUnit = StructuralObject.SetValidValue(Value, "HoursPerUnit")
            Me.ReportPropertyChanged("HoursPerUnit")
        End Set
    End Property
    Private _HoursPerUnit As Global.System.Nullable(Of Double)
    
    #End Region
    
End Class
