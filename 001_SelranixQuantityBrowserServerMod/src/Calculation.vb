' Defines an Entity Framework entity for a calculation that belongs to one project and owns
' collections of components and building elements. Scalar setters report the change to the
' tracker, validate and store the value, then confirm the change, so the object context can detect
' modifications. The related Project and both collections are reached through the entity's
' RelationshipManager, which keeps the reference property and its navigation property on one
' shared association. CreateCalculation fills the key and the other non-nullable scalars, leaving
' Name, Description and upsize_ts empty.
Imports System
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization



<Serializable()>  _
<EdmEntityType(NamespaceName:="TCMModel", Name:="Calculation"), DataContract(IsReference:=True)>  _
Public Class Calculation
    Inherits EntityObject
    
    <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), DataMember()>  _
    Public Property CalculationID() As Integer
        Get
            Return Me._CalculationID
        End Get
        Set
            ' The key setter skips notifications when the new value equals the current one, for
            ' example assigning 12 to a calculation whose key is already 12.
            If (Me._CalculationID <> value) Then
                Me.ReportPropertyChanging("CalculationID")
                Me._CalculationID = StructuralObject.SetValidValue(value, "CalculationID")
                Me.ReportPropertyChanged("CalculationID")
            End If
        End Set
    End Property
    Private _CalculationID As Integer
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            Me.ReportPropertyChanging("Code")
            Me._Code = StructuralObject.SetValidValue(value, false, "Code")
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), DataMember()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            Me.ReportPropertyChanging("Name")
            ' Passing true marks Name as nullable, so Nothing is stored as is, whereas Code passes
            ' false and rejects Nothing with a constraint error.
            Me._Name = StructuralObject.SetValidValue(value, true, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property ProjectID() As Integer
        Get
            Return Me._ProjectID
        End Get
        Set
            Me.ReportPropertyChanging("ProjectID")
            Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            Me.ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Integer
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), DataMember()>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            Me.ReportPropertyChanging("Description")
            Me._Description = StructuralObject.SetValidValue(value, true, "Description")
            Me.ReportPropertyChanged("Description")
        End Set
    End Property
    Private _Description As String
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property MukanaLaajuusTiedoissa() As Short
        Get
            Return Me._MukanaLaajuusTiedoissa
        End Get
        Set
            Me.ReportPropertyChanging("MukanaLaajuusTiedoissa")
            Me._MukanaLaajuusTiedoissa = StructuralObject.SetValidValue(value, "MukanaLaajuusTiedoissa")
            Me.ReportPropertyChanged("MukanaLaajuusTiedoissa")
        End Set
    End Property
    Private _MukanaLaajuusTiedoissa As Short
    
    ''' <summary>
    ''' upsize_ts is a nullable byte array; the getter goes through GetValidValue and the setter
    ''' through SetValidValue with nullability true, so Nothing is accepted in both directions.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), DataMember()>  _
    Public Property upsize_ts() As Byte()
        Get
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts() As Byte
    
    ''' <summary>
    ''' Components returns the live EntityCollection for the CalculationComponent association, so
    ''' items added to or removed from it change the relationship tracked by the context.
    ''' </summary>
    <EdmRelationshipNavigationProperty("TCMModel", "CalculationComponent", "Component"), XmlIgnore(),  _
     SoapIgnore(),  _
     DataMember()>  _
    Public Property Components() As EntityCollection(Of Component)
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Component)("TCMModel.CalculationComponent", "Component")
        End Get
        Set
            ' Assigning Nothing to a collection property does nothing; a non-null collection is
            ' handed to InitializeRelatedCollection, which is how a deserialized collection is
            ' attached to this entity.
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Component)("TCMModel.CalculationComponent", "Component", value)
            End If
        End Set
    End Property
    
    <EdmRelationshipNavigationProperty("TCMModel", "CalculationBuildingElement", "BuildingElement"), XmlIgnore(),  _
     SoapIgnore(),  _
     DataMember()>  _
    Public Property BuildingElements() As EntityCollection(Of BuildingElement)
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElement)("TCMModel.CalculationBuildingElement", "BuildingElement")
        End Get
        Set
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElement)("TCMModel.CalculationBuildingElement", "BuildingElement", value)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Project exposes the Value of the same EntityReference that ProjectReference returns, so
    ''' setting either one changes the single related project.
    ''' </summary>
    <EdmRelationshipNavigationProperty("TCMModel", "ProjectCalculation", "Project"), XmlIgnore(),  _
     SoapIgnore(),  _
     DataMember()>  _
    Public Property Project() As Project
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("TCMModel.ProjectCalculation", "Project").Value
        End Get
        Set
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("TCMModel.ProjectCalculation", "Project").Value = value
        End Set
    End Property
    
    <Browsable(false),  _
     DataMember()>  _
    Public Property ProjectReference() As EntityReference(Of Project)
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("TCMModel.ProjectCalculation", "Project")
        End Get
        Set
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project)("TCMModel.ProjectCalculation", "Project", value)
            End If
        End Set
    End Property
    
    '''<summary>
    '''Create a new Calculation object.
    '''</summary>
    '''<param name="calculationID">Initial value of the CalculationID property.</param>
    '''<param name="code">Initial value of the Code property.</param>
    '''<param name="projectID">Initial value of the ProjectID property.</param>
    '''<param name="mukanaLaajuusTiedoissa">Initial value of the MukanaLaajuusTiedoissa property.</param>
    Public Shared Function CreateCalculation(ByVal calculationID As Integer, ByVal code As String, ByVal projectID As Integer, ByVal mukanaLaajuusTiedoissa As Short) As Calculation
        ' Only the key, Code, ProjectID and MukanaLaajuusTiedoissa are set, each through its
        ' validating setter, so a Nothing code fails here; the Project link is not set, even
        ' though ProjectID is filled.
        Dim calculation As Calculation = New Calculation()
        calculation.CalculationID = calculationID
        calculation.Code = code
        calculation.ProjectID = projectID
        calculation.MukanaLaajuusTiedoissa = mukanaLaajuusTiedoissa
        Return calculation
    End Function
    
End Class
