' Maps the TCMModel entity BuildingElement onto an Entity Framework EntityObject with scalar
' columns, navigation to its owning Calculation and two child collections. Scalar setters report
' each change to the change tracker around a SetValidValue call that enforces the model's
' nullability. Navigation properties read and write related objects through the entity's
' RelationshipManager, using relationship and role names that must match the TCMModel conceptual
' model. The Reference and collection setters let a serializer reattach deserialized relationship
' objects. A nested metadata class, linked through MetadataTypeAttribute, supplies display order
' for four properties to consumers of data annotations.
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' DataContract IsReference:=True preserves object identity, which matters because components and
''' quantities serialized with this element can point back to it through their own navigation
''' properties.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="BuildingElement")>  _
<Serializable()>  _
<DataContractAttribute(IsReference:=True)>  _
<System.ComponentModel.DataAnnotations.MetadataTypeAttribute(GetType(BuildingElement.BuildingElementMetadata))>  _
Public Class BuildingElement
    Inherits EntityObject
    #Region "Primitive Properties"
    
    ''' <summary>
    ''' The key property for the ObjectContext; the rest of the model reaches a building element by
    ''' this value.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property BuildingElementID() As Integer
        Get
            Return Me._BuildingElementID
        End Get
        Set
            ' Only a differing value enters change reporting, because the Entity Framework refuses
            ' key edits on tracked entities that are not newly added; reassigning the current key
            ' stays silent.
            If (Me._BuildingElementID <> value) Then
                Me.ReportPropertyChanging("BuildingElementID")
                Me._BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
                Me.ReportPropertyChanged("BuildingElementID")
            End If
        End Set
    End Property
    Private _BuildingElementID As Integer
    
    ''' <summary>
    ''' CalculationID is stored as a plain column here and is kept next to the Calculation
    ''' navigation property; this class has no code that keeps the two in step.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property CalculationID() As Integer
        Get
            Return Me._CalculationID
        End Get
        Set
            Me.ReportPropertyChanging("CalculationID")
            Me._CalculationID = StructuralObject.SetValidValue(value, "CalculationID")
            Me.ReportPropertyChanged("CalculationID")
        End Set
    End Property
    Private _CalculationID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property ClassCode() As String
        Get
            Return Me._ClassCode
        End Get
        Set
            Me.ReportPropertyChanging("ClassCode")
            ' The false argument rejects Nothing with a ConstraintException, and the same applies
            ' to ClassDefinition, Code, Name, Unit, ExtraID and UserName.
            Me._ClassCode = StructuralObject.SetValidValue(value, false, "ClassCode")
            Me.ReportPropertyChanged("ClassCode")
        End Set
    End Property
    Private _ClassCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property ClassDefinition() As String
        Get
            Return Me._ClassDefinition
        End Get
        Set
            Me.ReportPropertyChanging("ClassDefinition")
            Me._ClassDefinition = StructuralObject.SetValidValue(value, false, "ClassDefinition")
            Me.ReportPropertyChanged("ClassDefinition")
        End Set
    End Property
    Private _ClassDefinition As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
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
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, false, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property Unit() As String
        Get
            Return Me._Unit
        End Get
        Set
            Me.ReportPropertyChanging("Unit")
            Me._Unit = StructuralObject.SetValidValue(value, false, "Unit")
            Me.ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property Kommentti() As String
        Get
            Return Me._Kommentti
        End Get
        Set
            Me.ReportPropertyChanging("Kommentti")
            ' Kommentti, Muistio, LastPicture and LastZoom pass true, so Nothing is accepted and
            ' stored as-is.
            Me._Kommentti = StructuralObject.SetValidValue(value, true, "Kommentti")
            Me.ReportPropertyChanged("Kommentti")
        End Set
    End Property
    Private _Kommentti As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property Muistio() As String
        Get
            Return Me._Muistio
        End Get
        Set
            Me.ReportPropertyChanging("Muistio")
            Me._Muistio = StructuralObject.SetValidValue(value, true, "Muistio")
            Me.ReportPropertyChanged("Muistio")
        End Set
    End Property
    Private _Muistio As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property AikaLeima() As Global.System.Nullable(Of Date)
        Get
            Return Me._AikaLeima
        End Get
        Set
            Me.ReportPropertyChanging("AikaLeima")
            ' AikaLeima and CreateTime are Nullable(Of Date), so an unset value stays Nothing
            ' rather than becoming Date.MinValue.
            Me._AikaLeima = StructuralObject.SetValidValue(value, "AikaLeima")
            Me.ReportPropertyChanged("AikaLeima")
        End Set
    End Property
    Private _AikaLeima As Global.System.Nullable(Of Date)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property GroupFlag() As Integer
        Get
            Return Me._GroupFlag
        End Get
        Set
            Me.ReportPropertyChanging("GroupFlag")
            Me._GroupFlag = StructuralObject.SetValidValue(value, "GroupFlag")
            Me.ReportPropertyChanged("GroupFlag")
        End Set
    End Property
    Private _GroupFlag As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property ExtraID() As String
        Get
            Return Me._ExtraID
        End Get
        Set
            Me.ReportPropertyChanging("ExtraID")
            Me._ExtraID = StructuralObject.SetValidValue(value, false, "ExtraID")
            Me.ReportPropertyChanged("ExtraID")
        End Set
    End Property
    Private _ExtraID As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property ArchiCAD() As Short
        Get
            Return Me._ArchiCAD
        End Get
        Set
            Me.ReportPropertyChanging("ArchiCAD")
            ' Short-typed ArchiCAD is non-nullable, so a new instance holds 0 until assigned.
            Me._ArchiCAD = StructuralObject.SetValidValue(value, "ArchiCAD")
            Me.ReportPropertyChanged("ArchiCAD")
        End Set
    End Property
    Private _ArchiCAD As Short
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property LayerFile() As Global.System.Byte()
        Get
            ' Unlike the other getters, this one hands the stored array to
            ' StructuralObject.GetValidValue before returning it.
            Return StructuralObject.GetValidValue(Me._LayerFile)
        End Get
        Set
            Me.ReportPropertyChanging("LayerFile")
            ' The true argument lets LayerFile be Nothing even though LayerFileSize is
            ' non-nullable; the two are set separately and nothing here derives one from the
            ' other.
            Me._LayerFile = StructuralObject.SetValidValue(value, true, "LayerFile")
            Me.ReportPropertyChanged("LayerFile")
        End Set
    End Property
    Private _LayerFile As Global.System.Byte()
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property LayerFileSize() As Integer
        Get
            Return Me._LayerFileSize
        End Get
        Set
            Me.ReportPropertyChanging("LayerFileSize")
            Me._LayerFileSize = StructuralObject.SetValidValue(value, "LayerFileSize")
            Me.ReportPropertyChanged("LayerFileSize")
        End Set
    End Property
    Private _LayerFileSize As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property LastPicture() As String
        Get
            Return Me._LastPicture
        End Get
        Set
            Me.ReportPropertyChanging("LastPicture")
            Me._LastPicture = StructuralObject.SetValidValue(value, true, "LastPicture")
            Me.ReportPropertyChanged("LastPicture")
        End Set
    End Property
    Private _LastPicture As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property LastZoom() As String
        Get
            Return Me._LastZoom
        End Get
        Set
            Me.ReportPropertyChanging("LastZoom")
            Me._LastZoom = StructuralObject.SetValidValue(value, true, "LastZoom")
            Me.ReportPropertyChanged("LastZoom")
        End Set
    End Property
    Private _LastZoom As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property External_ID() As Global.System.Nullable(Of Guid)
        Get
            Return Me._External_ID
        End Get
        Set
            Me.ReportPropertyChanging("External_ID")
            ' External_ID is a nullable Guid, so Nothing and an all-zero Guid are distinct values.
            Me._External_ID = StructuralObject.SetValidValue(value, "External_ID")
            Me.ReportPropertyChanged("External_ID")
        End Set
    End Property
    Private _External_ID As Global.System.Nullable(Of Guid)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property CreateTime() As Global.System.Nullable(Of Date)
        Get
            Return Me._CreateTime
        End Get
        Set
            Me.ReportPropertyChanging("CreateTime")
            Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            Me.ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Global.System.Nullable(Of Date)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set
            Me.ReportPropertyChanging("UserName")
            Me._UserName = StructuralObject.SetValidValue(value, false, "UserName")
            Me.ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String
    
    #End Region
    
    #Region "Navigation Properties"
    
    ''' <summary>
    ''' XmlIgnore and SoapIgnore keep the XML and SOAP serializers from following this
    ''' back-reference into a cycle, while DataMember keeps it in data contract serialization, where
    ''' IsReference handles the cycle.
    ''' </summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMModel", "CalculationBuildingElement", "Calculation")>  _
    Public Property Calculation() As Calculation
        Get
            ' Value gives Nothing when the related Calculation has not been loaded or attached to
            ' the context.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation)("TCMModel.CalculationBuildingElement", "Calculation").Value
        End Get
        Set
            ' Writing an entity links this element to it under the CalculationBuildingElement
            ' relationship, and writing Nothing removes the link.
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation)("TCMModel.CalculationBuildingElement", "Calculation").Value = value
        End Set
    End Property
    
    ''' <summary>
    ''' Browsable(false) hides the raw EntityReference from property grids and designers, and
    ''' DataMember lets the reference travel with the entity when serialized.
    ''' </summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()>  _
    Public Property CalculationReference() As EntityReference(Of Calculation)
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation)("TCMModel.CalculationBuildingElement", "Calculation")
        End Get
        Set
            ' Nothing is skipped, so a serializer that writes null leaves the existing reference
            ' in place; a real value is handed to InitializeRelatedReference to join this entity's
            ' relationship manager.
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Calculation)("TCMModel.CalculationBuildingElement", "Calculation", value)
            End If
        End Set
    End Property
    
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMModel", "BuildingElementBuildingElementQuantity", "BuildingElementQuantity")>  _
    Public Property BuildingElementQuantities() As EntityCollection(Of BuildingElementQuantity)
        Get
            ' The returned collection holds only the quantities already loaded or attached; it
            ' stays empty until they are loaded, for example with Load or an Include in the query.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElementQuantity)("TCMModel.BuildingElementBuildingElementQuantity", "BuildingElementQuantity")
        End Get
        Set
            ' As with the Reference setter, this exists for deserialization: a non-null collection
            ' is bound to this entity, and Nothing is ignored so existing related rows are not
            ' dropped.
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElementQuantity)("TCMModel.BuildingElementBuildingElementQuantity", "BuildingElementQuantity", value)
            End If
        End Set
    End Property
    
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMModel", "BuildingElementBuildingElementComponent", "BuildingElementComponent")>  _
    Public Property BuildingElementComponents() As EntityCollection(Of BuildingElementComponent)
        Get
            ' Components are reached through the BuildingElementBuildingElementComponent
            ' relationship, the same relationship whose other end
            ' BuildingElementComponent.BuildingElement reads.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElementComponent)("TCMModel.BuildingElementBuildingElementComponent", "BuildingElementComponent")
        End Get
        Set
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElementComponent)("TCMModel.BuildingElementBuildingElementComponent", "BuildingElementComponent", value)
            End If
        End Set
    End Property
    
    #End Region
    
    #Region "Factory Method"
    
   '''<summary>
   '''Create a new BuildingElement object.
   '''</summary>
   '''<param name="buildingElementID">Initial value of the BuildingElementID property.</param>
   '''<param name="calculationID">Initial value of the CalculationID property.</param>
   '''<param name="classCode">Initial value of the ClassCode property.</param>
   '''<param name="classDefinition">Initial value of the ClassDefinition property.</param>
   '''<param name="code">Initial value of the Code property.</param>
   '''<param name="name">Initial value of the Name property.</param>
   '''<param name="unit">Initial value of the Unit property.</param>
   '''<param name="groupFlag">Initial value of the GroupFlag property.</param>
   '''<param name="extraID">Initial value of the ExtraID property.</param>
   '''<param name="archiCAD">Initial value of the ArchiCAD property.</param>
   '''<param name="layerFileSize">Initial value of the LayerFileSize property.</param>
   '''<param name="userName">Initial value of the UserName property.</param>
    Public Shared Function CreateBuildingElement(ByVal buildingElementID As Integer, ByVal calculationID As Integer, ByVal classCode As String, ByVal classDefinition As String, ByVal code As String, ByVal name As String, ByVal unit As String, ByVal groupFlag As Integer, ByVal extraID As String, ByVal archiCAD As Short, ByVal layerFileSize As Integer, ByVal userName As String) As BuildingElement
        ' Only the non-nullable columns are set; each string assignment throws on Nothing, in
        ' argument order, so CreateBuildingElement(1, 2, Nothing, …) fails at ClassCode before the
        ' later columns are set.
        Dim buildingElement As New BuildingElement
        buildingElement.BuildingElementID = buildingElementID
        buildingElement.CalculationID = calculationID
        buildingElement.ClassCode = classCode
        buildingElement.ClassDefinition = classDefinition
        buildingElement.Code = code
        buildingElement.Name = name
        buildingElement.Unit = unit
        buildingElement.GroupFlag = groupFlag
        buildingElement.ExtraID = extraID
        buildingElement.ArchiCAD = archiCAD
        buildingElement.LayerFileSize = layerFileSize
        buildingElement.UserName = userName
        Return buildingElement
    End Function
    #End Region
    
    ''' <summary>
    ''' Its fields exist only to carry attributes: data annotation consumers match them to
    ''' BuildingElement properties by name, so a renamed property silently loses its Display order
    ''' here.
    ''' </summary>
    Friend NotInheritable Class BuildingElementMetadata
        ''' <summary>
        ''' The private constructor keeps the class from being instantiated, since only its field
        ''' attributes are read.
        ''' </summary>
        Private Sub New()
        End Sub
        ''' <summary>
        ''' Order values 0 to 3 put BuildingElementID, Code, Name and ClassCode first, in that
        ''' sequence, for consumers that honour DisplayAttribute ordering.
        ''' </summary>
        <System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=0)> _
        Public BuildingElementID As Integer
        
        <System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=1)> _
        Public Code As String
        
        <System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=2)> _
        Public Name As String
        
        <System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=3)> _
        Public ClassCode As String
        
    End Class
    
End Class
