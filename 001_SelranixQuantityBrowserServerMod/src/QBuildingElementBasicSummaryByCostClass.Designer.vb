Option Strict On
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization


<Serializable(),  _
 DataContract(IsReference:=true),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QBuildingElementBasicSummaryByCostClass")>  _
Public Class QBuildingElementBasicSummaryByCostClass
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new QBuildingElementBasicSummaryByCostClass object.
    '''</summary>
    '''<param name="project_ID">Initial value of the Project_ID property.</param>
    '''<param name="classCode">Initial value of the ClassCode property.</param>
    '''<param name="code">Initial value of the Code property.</param>
    '''<param name="name">Initial value of the Name property.</param>
    '''<param name="unit">Initial value of the Unit property.</param>
    '''<param name="costClassCode">Initial value of the CostClassCode property.</param>
    Public Shared Function CreateQBuildingElementBasicSummaryByCostClass(ByVal project_ID As Integer, ByVal classCode As String, ByVal code As String, ByVal name As String, ByVal unit As String, ByVal costClassCode As String) As QBuildingElementBasicSummaryByCostClass
        Dim newSummary As New QBuildingElementBasicSummaryByCostClass()
        newSummary.Project_ID = project_ID
        newSummary.ClassCode = classCode
        newSummary.Code = code
        newSummary.Name = name
        newSummary.Unit = unit
        newSummary.CostClassCode = costClassCode
        Return newSummary
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Project_ID() As Integer
        Get
            Return Me._Project_ID
        End Get
        Set
            If (Me._Project_ID <> Value) Then
                Me.ReportPropertyChanging("Project_ID")
                Me._Project_ID = StructuralObject.SetValidValue(Value, "Project_ID")
                Me.ReportPropertyChanged("Project_ID")
            End If
        End Set
    End Property
    Private _Project_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ClassCode() As String
        Get
            Return Me._ClassCode
        End Get
        Set
            If (Me._ClassCode <> Value) Then
                Me.ReportPropertyChanging("ClassCode")
                Me._ClassCode = StructuralObject.SetValidValue(Value, false, "ClassCode")
                Me.ReportPropertyChanged("ClassCode")
            End If
        End Set
    End Property
    Private _ClassCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            If (Me._Code <> Value) Then
                Me.ReportPropertyChanging("Code")
                Me._Code = StructuralObject.SetValidValue(Value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End If
        End Set
    End Property
    Private _Code As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            If (Me._Name <> Value) Then
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(Value, false, "Name")
                Me.ReportPropertyChanged("Name")
            End If
        End Set
    End Property
    Private _Name As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Unit() As String
        Get
            Return Me._Unit
        End Get
        Set
            If (Me._Unit <> Value) Then
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(Value, false, "Unit")
                Me.ReportPropertyChanged("Unit")
            End If
        End Set
    End Property
    Private _Unit As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property CostClassCode() As String
        Get
            Return Me._CostClassCode
        End Get
        Set
            If (Me._CostClassCode <> Value) Then
                Me.ReportPropertyChanging("CostClassCode")
                Me._CostClassCode = StructuralObject.SetValidValue(Value, false, "CostClassCode")
                Me.ReportPropertyChanged("CostClassCode")
            End If
        End Set
    End Property
    Private _CostClassCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property CostClassLabor() As Global.System.Nullable(Of Short)
        Get
            Return Me._CostClassLabor
        End Get
        Set
            Me.ReportPropertyChanging("CostClassLabor")
            Me._CostClassLabor = StructuralObject.SetValidValue(Value, "CostClassLabor")
            Me.ReportPropertyChanged("CostClassLabor")
        End Set
    End Property
    Private _CostClassLabor As Global.System.Nullable(Of Short)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TotalPriceIncSoc() As Global.System.Nullable(Of Double)
        Get
            Return Me._TotalPriceIncSoc
        End Get
        Set
            Me.ReportPropertyChanging("TotalPriceIncSoc")
            Me._TotalPriceIncSoc = StructuralObject.SetValidValue(Value, "TotalPriceIncSoc")
            Me.ReportPropertyChanged("TotalPriceIncSoc")
        End Set
    End Property
    Private _TotalPriceIncSoc As Global.System.Nullable(Of Double)
    
    #End Region
    
End Class
