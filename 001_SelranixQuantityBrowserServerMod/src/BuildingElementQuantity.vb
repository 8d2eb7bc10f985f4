' Defines an Entity Framework entity that pairs a building element with a quantity (Maara) and
' carries descriptive text, optional links, the entering user, a timestamp and a
' source-application label. Every scalar setter follows the same order: announce the change to the
' change tracker, validate and store the value, then confirm the change, so the object context can
' mark the entity modified. The BuildingElement and BuildingElementReference properties both go
' through the entity's RelationshipManager on the same association, so they always see the same
' related BuildingElement. Instances are built either by the parameterless constructor plus
' setters, or by CreateBuildingElementQuantity, which fills every non-nullable scalar.
Imports System
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization



''' <summary>
''' The EdmEntityType attribute ties this class to the BuildingElementQuantity type in the TCMModel
''' conceptual model, and DataContract with IsReference lets the serializer keep object references
''' instead of duplicating shared graph nodes.
''' </summary>
<Serializable()>  _
<EdmEntityType(NamespaceName:="TCMModel", Name:="BuildingElementQuantity"), DataContract(IsReference:=True)>  _
Public Class BuildingElementQuantity
    Inherits EntityObject
    
    ''' <summary>
    ''' RASijainti_ID is the entity key, so it identifies the row for the object context and must be
    ''' set before the entity is attached or saved.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), DataMember()>  _
    Public Property RASijainti_ID() As Integer
        Get
            Return Me._RASijainti_ID
        End Get
        Set
            ' Only the key setter compares first: assigning the current value, say 5 over 5, skips
            ' both notifications and leaves the tracker untouched, while the other setters always
            ' report, even when the value is unchanged.
            If (Me._RASijainti_ID <> value) Then
                Me.ReportPropertyChanging("RASijainti_ID")
                Me._RASijainti_ID = StructuralObject.SetValidValue(value, "RASijainti_ID")
                Me.ReportPropertyChanged("RASijainti_ID")
            End If
        End Set
    End Property
    Private _RASijainti_ID As Integer
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property BuildingElementID() As Integer
        Get
            Return Me._BuildingElementID
        End Get
        Set
            Me.ReportPropertyChanging("BuildingElementID")
            Me._BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
            Me.ReportPropertyChanged("BuildingElementID")
        End Set
    End Property
    Private _BuildingElementID As Integer
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property Sijainti_Tunnus() As String
        Get
            Return Me._Sijainti_Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Sijainti_Tunnus")
            ' Passing false to SetValidValue marks the string as non-nullable, so assigning
            ' Nothing here raises a constraint error before the field is changed; Selite, Ryhma,
            ' UserName and SourceApplication follow the same rule.
            Me._Sijainti_Tunnus = StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
            Me.ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As String
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property Maara() As Double
        Get
            Return Me._Maara
        End Get
        Set
            Me.ReportPropertyChanging("Maara")
            Me._Maara = StructuralObject.SetValidValue(value, "Maara")
            Me.ReportPropertyChanged("Maara")
        End Set
    End Property
    Private _Maara As Double
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property Selite() As String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            Me._Selite = StructuralObject.SetValidValue(value, false, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property Ryhma() As String
        Get
            Return Me._Ryhma
        End Get
        Set
            Me.ReportPropertyChanging("Ryhma")
            Me._Ryhma = StructuralObject.SetValidValue(value, false, "Ryhma")
            Me.ReportPropertyChanged("Ryhma")
        End Set
    End Property
    Private _Ryhma As String
    
    ''' <summary>
    ''' Nullable scalars such as Osamitta_ID, KalusteVaruste_ID and CreateTime accept Nothing
    ''' without error, so a new entity leaves them empty unless they are set explicitly.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), DataMember()>  _
    Public Property Osamitta_ID() As  Global.System.Nullable(Of Integer)
        Get
            Return Me._Osamitta_ID
        End Get
        Set
            Me.ReportPropertyChanging("Osamitta_ID")
            Me._Osamitta_ID = StructuralObject.SetValidValue(value, "Osamitta_ID")
            Me.ReportPropertyChanged("Osamitta_ID")
        End Set
    End Property
    Private _Osamitta_ID As  Global.System.Nullable(Of Integer)
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), DataMember()>  _
    Public Property KalusteVaruste_ID() As  Global.System.Nullable(Of Integer)
        Get
            Return Me._KalusteVaruste_ID
        End Get
        Set
            Me.ReportPropertyChanging("KalusteVaruste_ID")
            Me._KalusteVaruste_ID = StructuralObject.SetValidValue(value, "KalusteVaruste_ID")
            Me.ReportPropertyChanged("KalusteVaruste_ID")
        End Set
    End Property
    Private _KalusteVaruste_ID As  Global.System.Nullable(Of Integer)
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property MaaraLahde() As Short
        Get
            Return Me._MaaraLahde
        End Get
        Set
            Me.ReportPropertyChanging("MaaraLahde")
            Me._MaaraLahde = StructuralObject.SetValidValue(value, "MaaraLahde")
            Me.ReportPropertyChanged("MaaraLahde")
        End Set
    End Property
    Private _MaaraLahde As Short
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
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
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), DataMember()>  _
    Public Property CreateTime() As  Global.System.Nullable(Of Date)
        Get
            Return Me._CreateTime
        End Get
        Set
            Me.ReportPropertyChanging("CreateTime")
            Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            Me.ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As  Global.System.Nullable(Of Date)
    
    <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=false), DataMember()>  _
    Public Property SourceApplication() As String
        Get
            Return Me._SourceApplication
        End Get
        Set
            Me.ReportPropertyChanging("SourceApplication")
            Me._SourceApplication = StructuralObject.SetValidValue(value, false, "SourceApplication")
            Me.ReportPropertyChanged("SourceApplication")
        End Set
    End Property
    Private _SourceApplication As String
    
    ''' <summary>
    ''' The navigation property reads and writes the Value of the shared EntityReference for the
    ''' BuildingElementBuildingElementQuantity association; it is excluded from XML and SOAP
    ''' serialization but kept for data contracts.
    ''' </summary>
    <EdmRelationshipNavigationProperty("TCMModel", "BuildingElementBuildingElementQuantity", "BuildingElement"), XmlIgnore(),  _
     SoapIgnore(),  _
     DataMember()>  _
    Public Property BuildingElement() As BuildingElement
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementQuantity", "BuildingElement").Value
        End Get
        Set
            ' Assigning Nothing here clears the related BuildingElement through the relationship
            ' manager, unlike the reference setter below, which ignores Nothing.
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementQuantity", "BuildingElement").Value = value
        End Set
    End Property
    
    <Browsable(false),  _
     DataMember()>  _
    Public Property BuildingElementReference() As EntityReference(Of BuildingElement)
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementQuantity", "BuildingElement")
        End Get
        Set
            ' A Nothing reference is skipped rather than passed on, so InitializeRelatedReference
            ' is only called with a real EntityReference, typically one rebuilt during
            ' deserialization.
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementQuantity", "BuildingElement", value)
            End If
        End Set
    End Property
    
    '''<summary>
    '''Create a new BuildingElementQuantity object.
    '''</summary>
    '''<param name="rASijainti_ID">Initial value of the RASijainti_ID property.</param>
    '''<param name="buildingElementID">Initial value of the BuildingElementID property.</param>
    '''<param name="sijainti_Tunnus">Initial value of the Sijainti_Tunnus property.</param>
    '''<param name="maara">Initial value of the Maara property.</param>
    '''<param name="selite">Initial value of the Selite property.</param>
    '''<param name="ryhma">Initial value of the Ryhma property.</param>
    '''<param name="maaraLahde">Initial value of the MaaraLahde property.</param>
    '''<param name="userName">Initial value of the UserName property.</param>
    '''<param name="sourceApplication">Initial value of the SourceApplication property.</param>
    Public Shared Function CreateBuildingElementQuantity(ByVal rASijainti_ID As Integer, ByVal buildingElementID As Integer, ByVal sijainti_Tunnus As String, ByVal maara As Double, ByVal selite As String, ByVal ryhma As String, ByVal maaraLahde As Short, ByVal userName As String, ByVal sourceApplication As String) As BuildingElementQuantity
        ' The factory sets only the non-nullable scalars, in the order of its parameters; each
        ' assignment goes through the validating setter, so a Nothing string argument fails here,
        ' and the nullable properties and the BuildingElement link are left for the caller to set.
        Dim buildingElementQuantity As BuildingElementQuantity = New BuildingElementQuantity()
        buildingElementQuantity.RASijainti_ID = rASijainti_ID
        buildingElementQuantity.BuildingElementID = buildingElementID
        buildingElementQuantity.Sijainti_Tunnus = sijainti_Tunnus
        buildingElementQuantity.Maara = maara
        buildingElementQuantity.Selite = selite
        buildingElementQuantity.Ryhma = ryhma
        buildingElementQuantity.MaaraLahde = maaraLahde
        buildingElementQuantity.UserName = userName
        buildingElementQuantity.SourceApplication = sourceApplication
        Return buildingElementQuantity
    End Function
    
End Class
