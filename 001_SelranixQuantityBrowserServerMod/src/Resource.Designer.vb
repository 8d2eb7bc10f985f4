Imports System
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization



<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="Resource"),  _
 Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class Resource
    Inherits EntityObject
    
    '''<summary>
    '''Create a new Resource object.
    '''</summary>
    '''<param name="resourceID">Initial value of the ResourceID property.</param>
    '''<param name="componentID">Initial value of the ComponentID property.</param>
    '''<param name="alePros">Initial value of the AlePros property.</param>
    '''<param name="hinnoiteltuPanoksilla">Initial value of the HinnoiteltuPanoksilla property.</param>
    '''<param name="hintaLukittu">Initial value of the HintaLukittu property.</param>
    '''<param name="ryhma">Initial value of the Ryhma property.</param>
    '''<param name="kerroin">Initial value of the Kerroin property.</param>
    '''<param name="sopimus">Initial value of the Sopimus property.</param>
    '''<param name="tSPercent">Initial value of the TSPercent property.</param>
    '''<param name="litteraKohdistusPanos">Initial value of the LitteraKohdistusPanos property.</param>
    '''<param name="nimi2">Initial value of the Nimi2 property.</param>
    '''<param name="rowCode">Initial value of the RowCode property.</param>
    '''<param name="source">Initial value of the Source property.</param>
    '''<param name="weblink">Initial value of the Weblink property.</param>
    '''<param name="contractArea">Initial value of the ContractArea property.</param>
    '''<param name="contractCategory">Initial value of the ContractCategory property.</param>
    '''<param name="priceSource">Initial value of the PriceSource property.</param>
    Public Shared Function CreateResource(ByVal resourceID As Integer, ByVal componentID As Integer, ByVal alePros As Double, ByVal hinnoiteltuPanoksilla As Short, ByVal hintaLukittu As Short, ByVal ryhma As String, ByVal kerroin As Double, ByVal sopimus As String, ByVal tSPercent As Double, ByVal litteraKohdistusPanos As Short, ByVal nimi2 As String, ByVal rowCode As String, ByVal source As Short, ByVal weblink As String, ByVal contractArea As String, ByVal contractCategory As Short, ByVal priceSource As Short) As Resource
        Dim newResource As Resource = New Resource()
        newResource.ResourceID = resourceID
        newResource.ComponentID = componentID
        newResource.AlePros = alePros
        newResource.HinnoiteltuPanoksilla = hinnoiteltuPanoksilla
        newResource.HintaLukittu = hintaLukittu
        newResource.Ryhma = ryhma
        newResource.Kerroin = kerroin
        newResource.Sopimus = sopimus
        newResource.TSPercent = tSPercent
        newResource.LitteraKohdistusPanos = litteraKohdistusPanos
        newResource.Nimi2 = nimi2
        newResource.RowCode = rowCode
        newResource.Source = source
        newResource.Weblink = weblink
        newResource.ContractArea = contractArea
        newResource.ContractCategory = contractCategory
        newResource.PriceSource = priceSource
        Return newResource
    End Function
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ResourceID() As Integer
        Get
            Return Me._ResourceID
        End Get
        Set
            If (Me._ResourceID <> value) Then
                Me.ReportPropertyChanging("ResourceID")
                Me._ResourceID = StructuralObject.SetValidValue(value, "ResourceID")
                Me.ReportPropertyChanged("ResourceID")
            End If
        End Set
    End Property
    Private _ResourceID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Menekki() As Global.System.Nullable(Of Double)
        Get
            Return Me._Menekki
        End Get
        Set
            Me.ReportPropertyChanging("Menekki")
            Me._Menekki = StructuralObject.SetValidValue(value, "Menekki")
            Me.ReportPropertyChanged("Menekki")
        End Set
    End Property
    Private _Menekki As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property HukkaPros() As Global.System.Nullable(Of Double)
        Get
            Return Me._HukkaPros
        End Get
        Set
            Me.ReportPropertyChanging("HukkaPros")
            Me._HukkaPros = StructuralObject.SetValidValue(value, "HukkaPros")
            Me.ReportPropertyChanged("HukkaPros")
        End Set
    End Property
    Private _HukkaPros As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ComponentID() As Integer
        Get
            Return Me._ComponentID
        End Get
        Set
            Me.ReportPropertyChanging("ComponentID")
            Me._ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            Me.ReportPropertyChanged("ComponentID")
        End Set
    End Property
    Private _ComponentID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Hinta() As Global.System.Nullable(Of Double)
        Get
            Return Me._Hinta
        End Get
        Set
            Me.ReportPropertyChanging("Hinta")
            Me._Hinta = StructuralObject.SetValidValue(value, "Hinta")
            Me.ReportPropertyChanged("Hinta")
        End Set
    End Property
    Private _Hinta As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ValuuttaTunnus() As String
        Get
            Return Me._ValuuttaTunnus
        End Get
        Set
            Me.ReportPropertyChanging("ValuuttaTunnus")
            Me._ValuuttaTunnus = StructuralObject.SetValidValue(value, true, "ValuuttaTunnus")
            Me.ReportPropertyChanged("ValuuttaTunnus")
        End Set
    End Property
    Private _ValuuttaTunnus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Kiintea() As String
        Get
            Return Me._Kiintea
        End Get
        Set
            Me.ReportPropertyChanging("Kiintea")
            Me._Kiintea = StructuralObject.SetValidValue(value, true, "Kiintea")
            Me.ReportPropertyChanged("Kiintea")
        End Set
    End Property
    Private _Kiintea As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ClassCode() As String
        Get
            Return Me._ClassCode
        End Get
        Set
            Me.ReportPropertyChanging("ClassCode")
            Me._ClassCode = StructuralObject.SetValidValue(value, true, "ClassCode")
            Me.ReportPropertyChanged("ClassCode")
        End Set
    End Property
    Private _ClassCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property AlePros() As Double
        Get
            Return Me._AlePros
        End Get
        Set
            Me.ReportPropertyChanging("AlePros")
            Me._AlePros = StructuralObject.SetValidValue(value, "AlePros")
            Me.ReportPropertyChanged("AlePros")
        End Set
    End Property
    Private _AlePros As Double
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property AlvPros() As Global.System.Nullable(Of Double)
        Get
            Return Me._AlvPros
        End Get
        Set
            Me.ReportPropertyChanging("AlvPros")
            Me._AlvPros = StructuralObject.SetValidValue(value, "AlvPros")
            Me.ReportPropertyChanged("AlvPros")
        End Set
    End Property
    Private _AlvPros As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Indeksi() As Global.System.Nullable(Of Double)
        Get
            Return Me._Indeksi
        End Get
        Set
            Me.ReportPropertyChanging("Indeksi")
            Me._Indeksi = StructuralObject.SetValidValue(value, "Indeksi")
            Me.ReportPropertyChanged("Indeksi")
        End Set
    End Property
    Private _Indeksi As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YlePanosHinnasto_OmaTunnus() As String
        Get
            Return Me._YlePanosHinnasto_OmaTunnus
        End Get
        Set
            Me.ReportPropertyChanging("YlePanosHinnasto_OmaTunnus")
            Me._YlePanosHinnasto_OmaTunnus = StructuralObject.SetValidValue(value, true, "YlePanosHinnasto_OmaTunnus")
            Me.ReportPropertyChanged("YlePanosHinnasto_OmaTunnus")
        End Set
    End Property
    Private _YlePanosHinnasto_OmaTunnus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YlePanosHinnasto_YID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._YlePanosHinnasto_YID
        End Get
        Set
            Me.ReportPropertyChanging("YlePanosHinnasto_YID")
            Me._YlePanosHinnasto_YID = StructuralObject.SetValidValue(value, "YlePanosHinnasto_YID")
            Me.ReportPropertyChanged("YlePanosHinnasto_YID")
        End Set
    End Property
    Private _YlePanosHinnasto_YID As Global.System.Nullable(Of Integer)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property HinnoiteltuPanoksilla() As Short
        Get
            Return Me._HinnoiteltuPanoksilla
        End Get
        Set
            Me.ReportPropertyChanging("HinnoiteltuPanoksilla")
            Me._HinnoiteltuPanoksilla = StructuralObject.SetValidValue(value, "HinnoiteltuPanoksilla")
            Me.ReportPropertyChanged("HinnoiteltuPanoksilla")
        End Set
    End Property
    Private _HinnoiteltuPanoksilla As Short
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YlePanosAlaRyhma_Tunnus() As String
        Get
            Return Me._YlePanosAlaRyhma_Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("YlePanosAlaRyhma_Tunnus")
            Me._YlePanosAlaRyhma_Tunnus = StructuralObject.SetValidValue(value, true, "YlePanosAlaRyhma_Tunnus")
            Me.ReportPropertyChanged("YlePanosAlaRyhma_Tunnus")
        End Set
    End Property
    Private _YlePanosAlaRyhma_Tunnus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property JarjestysNro() As String
        Get
            Return Me._JarjestysNro
        End Get
        Set
            Me.ReportPropertyChanging("JarjestysNro")
            Me._JarjestysNro = StructuralObject.SetValidValue(value, true, "JarjestysNro")
            Me.ReportPropertyChanged("JarjestysNro")
        End Set
    End Property
    Private _JarjestysNro As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property HintaLukittu() As Short
        Get
            Return Me._HintaLukittu
        End Get
        Set
            Me.ReportPropertyChanging("HintaLukittu")
            Me._HintaLukittu = StructuralObject.SetValidValue(value, "HintaLukittu")
            Me.ReportPropertyChanged("HintaLukittu")
        End Set
    End Property
    Private _HintaLukittu As Short
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Nimi1() As String
        Get
            Return Me._Nimi1
        End Get
        Set
            Me.ReportPropertyChanging("Nimi1")
            Me._Nimi1 = StructuralObject.SetValidValue(value, true, "Nimi1")
            Me.ReportPropertyChanged("Nimi1")
        End Set
    End Property
    Private _Nimi1 As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MyyntiYksikko() As String
        Get
            Return Me._MyyntiYksikko
        End Get
        Set
            Me.ReportPropertyChanging("MyyntiYksikko")
            Me._MyyntiYksikko = StructuralObject.SetValidValue(value, true, "MyyntiYksikko")
            Me.ReportPropertyChanged("MyyntiYksikko")
        End Set
    End Property
    Private _MyyntiYksikko As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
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
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Kerroin() As Double
        Get
            Return Me._Kerroin
        End Get
        Set
            Me.ReportPropertyChanging("Kerroin")
            Me._Kerroin = StructuralObject.SetValidValue(value, "Kerroin")
            Me.ReportPropertyChanged("Kerroin")
        End Set
    End Property
    Private _Kerroin As Double
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Sopimus() As String
        Get
            Return Me._Sopimus
        End Get
        Set
            Me.ReportPropertyChanging("Sopimus")
            Me._Sopimus = StructuralObject.SetValidValue(value, false, "Sopimus")
            Me.ReportPropertyChanged("Sopimus")
        End Set
    End Property
    Private _Sopimus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YlePanosAlennusRyhma_ID() As String
        Get
            Return Me._YlePanosAlennusRyhma_ID
        End Get
        Set
            Me.ReportPropertyChanging("YlePanosAlennusRyhma_ID")
            Me._YlePanosAlennusRyhma_ID = StructuralObject.SetValidValue(value, true, "YlePanosAlennusRyhma_ID")
            Me.ReportPropertyChanged("YlePanosAlennusRyhma_ID")
        End Set
    End Property
    Private _YlePanosAlennusRyhma_ID As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Voimassa() As Global.System.Nullable(Of Date)
        Get
            Return Me._Voimassa
        End Get
        Set
            Me.ReportPropertyChanging("Voimassa")
            Me._Voimassa = StructuralObject.SetValidValue(value, "Voimassa")
            Me.ReportPropertyChanged("Voimassa")
        End Set
    End Property
    Private _Voimassa As Global.System.Nullable(Of Date)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MuutosPvm() As Global.System.Nullable(Of Date)
        Get
            Return Me._MuutosPvm
        End Get
        Set
            Me.ReportPropertyChanging("MuutosPvm")
            Me._MuutosPvm = StructuralObject.SetValidValue(value, "MuutosPvm")
            Me.ReportPropertyChanged("MuutosPvm")
        End Set
    End Property
    Private _MuutosPvm As Global.System.Nullable(Of Date)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property EANKoodi() As String
        Get
            Return Me._EANKoodi
        End Get
        Set
            Me.ReportPropertyChanging("EANKoodi")
            Me._EANKoodi = StructuralObject.SetValidValue(value, true, "EANKoodi")
            Me.ReportPropertyChanged("EANKoodi")
        End Set
    End Property
    Private _EANKoodi As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleToimittaja_ID() As String
        Get
            Return Me._YleToimittaja_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleToimittaja_ID")
            Me._YleToimittaja_ID = StructuralObject.SetValidValue(value, true, "YleToimittaja_ID")
            Me.ReportPropertyChanged("YleToimittaja_ID")
        End Set
    End Property
    Private _YleToimittaja_ID As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ToimittajaTunnus() As String
        Get
            Return Me._ToimittajaTunnus
        End Get
        Set
            Me.ReportPropertyChanging("ToimittajaTunnus")
            Me._ToimittajaTunnus = StructuralObject.SetValidValue(value, true, "ToimittajaTunnus")
            Me.ReportPropertyChanged("ToimittajaTunnus")
        End Set
    End Property
    Private _ToimittajaTunnus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MyyntiEranYksikko() As String
        Get
            Return Me._MyyntiEranYksikko
        End Get
        Set
            Me.ReportPropertyChanging("MyyntiEranYksikko")
            Me._MyyntiEranYksikko = StructuralObject.SetValidValue(value, true, "MyyntiEranYksikko")
            Me.ReportPropertyChanged("MyyntiEranYksikko")
        End Set
    End Property
    Private _MyyntiEranYksikko As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MyyntiEranNettoSisalto() As Global.System.Nullable(Of Double)
        Get
            Return Me._MyyntiEranNettoSisalto
        End Get
        Set
            Me.ReportPropertyChanging("MyyntiEranNettoSisalto")
            Me._MyyntiEranNettoSisalto = StructuralObject.SetValidValue(value, "MyyntiEranNettoSisalto")
            Me.ReportPropertyChanged("MyyntiEranNettoSisalto")
        End Set
    End Property
    Private _MyyntiEranNettoSisalto As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TSPercent() As Double
        Get
            Return Me._TSPercent
        End Get
        Set
            Me.ReportPropertyChanging("TSPercent")
            Me._TSPercent = StructuralObject.SetValidValue(value, "TSPercent")
            Me.ReportPropertyChanged("TSPercent")
        End Set
    End Property
    Private _TSPercent As Double
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Littera() As String
        Get
            Return Me._Littera
        End Get
        Set
            Me.ReportPropertyChanging("Littera")
            Me._Littera = StructuralObject.SetValidValue(value, true, "Littera")
            Me.ReportPropertyChanged("Littera")
        End Set
    End Property
    Private _Littera As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Summa() As Global.System.Nullable(Of Short)
        Get
            Return Me._Summa
        End Get
        Set
            Me.ReportPropertyChanging("Summa")
            Me._Summa = StructuralObject.SetValidValue(value, "Summa")
            Me.ReportPropertyChanged("Summa")
        End Set
    End Property
    Private _Summa As Global.System.Nullable(Of Short)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property LitteraKohdistusPanos() As Short
        Get
            Return Me._LitteraKohdistusPanos
        End Get
        Set
            Me.ReportPropertyChanging("LitteraKohdistusPanos")
            Me._LitteraKohdistusPanos = StructuralObject.SetValidValue(value, "LitteraKohdistusPanos")
            Me.ReportPropertyChanged("LitteraKohdistusPanos")
        End Set
    End Property
    Private _LitteraKohdistusPanos As Short
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YlePriceList_ID() As String
        Get
            Return Me._YlePriceList_ID
        End Get
        Set
            Me.ReportPropertyChanging("YlePriceList_ID")
            Me._YlePriceList_ID = StructuralObject.SetValidValue(value, true, "YlePriceList_ID")
            Me.ReportPropertyChanged("YlePriceList_ID")
        End Set
    End Property
    Private _YlePriceList_ID As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Nimi2() As String
        Get
            Return Me._Nimi2
        End Get
        Set
            Me.ReportPropertyChanging("Nimi2")
            Me._Nimi2 = StructuralObject.SetValidValue(value, false, "Nimi2")
            Me.ReportPropertyChanged("Nimi2")
        End Set
    End Property
    Private _Nimi2 As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property RowCode() As String
        Get
            Return Me._RowCode
        End Get
        Set
            Me.ReportPropertyChanging("RowCode")
            Me._RowCode = StructuralObject.SetValidValue(value, false, "RowCode")
            Me.ReportPropertyChanged("RowCode")
        End Set
    End Property
    Private _RowCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Source() As Short
        Get
            Return Me._Source
        End Get
        Set
            Me.ReportPropertyChanging("Source")
            Me._Source = StructuralObject.SetValidValue(value, "Source")
            Me.ReportPropertyChanged("Source")
        End Set
    End Property
    Private _Source As Short
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Weblink() As String
        Get
            Return Me._Weblink
        End Get
        Set
            Me.ReportPropertyChanging("Weblink")
            Me._Weblink = StructuralObject.SetValidValue(value, false, "Weblink")
            Me.ReportPropertyChanged("Weblink")
        End Set
    End Property
    Private _Weblink As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ContractArea() As String
        Get
            Return Me._ContractArea
        End Get
        Set
            Me.ReportPropertyChanging("ContractArea")
            Me._ContractArea = StructuralObject.SetValidValue(value, false, "ContractArea")
            Me.ReportPropertyChanged("ContractArea")
        End Set
    End Property
    Private _ContractArea As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ContractCategory() As Short
        Get
            Return Me._ContractCategory
        End Get
        Set
            Me.ReportPropertyChanging("ContractCategory")
            Me._ContractCategory = StructuralObject.SetValidValue(value, "ContractCategory")
            Me.ReportPropertyChanged("ContractCategory")
        End Set
    End Property
    Private _ContractCategory As Short
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property PriceSource() As Short
        Get
            Return Me._PriceSource
        End Get
        Set
            Me.ReportPropertyChanging("PriceSource")
            Me._PriceSource = StructuralObject.SetValidValue(value, "PriceSource")
            Me.ReportPropertyChanged("PriceSource")
        End Set
    End Property
    Private _PriceSource As Short
    
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMModel", "ComponentResource", "Component")>  _
    Public Property Component() As Component
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentResource", "Component").Value
        End Get
        Set
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentResource", "Component").Value = value
        End Set
    End Property
    
    <BrowsableAttribute(false),  _
     DataMemberAttribute()>  _
    Public Property ComponentReference() As EntityReference(Of Component)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentResource", "Component")
        End Get
        Set
            If (Not (value) Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component)("TCMModel.ComponentResource", "Component", value)
            End If
        End Set
    End Property
    
End Class

<EdmComplexTypeAttribute(NamespaceName:="TCMModel", Name:="fntbBuildingElementProductionDataResult"),  _
 Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class fntbBuildingElementProductionDataResult
    Inherits ComplexObject
    
    '''<summary>
    '''Create a new fntbBuildingElementProductionDataResult object.
    '''</summary>
    '''<param name="nimikkeistoTyyppi">Initial value of the NimikkeistoTyyppi property.</param>
    '''<param name="tunnus">Initial value of the Tunnus property.</param>
    '''<param name="selite">Initial value of the Selite property.</param>
    '''<param name="rakenne_ID">Initial value of the Rakenne_ID property.</param>
    '''<param name="sijainti_Tunnus">Initial value of the Sijainti_Tunnus property.</param>
    '''<param name="connectType">Initial value of the ConnectType property.</param>
    Public Shared Function CreatefntbBuildingElementProductionDataResult(ByVal nimikkeistoTyyppi As Short, ByVal tunnus As String, ByVal selite As String, ByVal rakenne_ID As Integer, ByVal sijainti_Tunnus As String, ByVal connectType As Integer) As fntbBuildingElementProductionDataResult
        Dim newResult As fntbBuildingElementProductionDataResult = New fntbBuildingElementProductionDataResult()
        newResult.NimikkeistoTyyppi = nimikkeistoTyyppi
        newResult.Tunnus = tunnus
        newResult.Selite = selite
        newResult.Rakenne_ID = rakenne_ID
        newResult.Sijainti_Tunnus = sijainti_Tunnus
        newResult.ConnectType = connectType
        Return newResult
    End Function
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property NimikkeistoTyyppi() As Short
        Get
            Return Me._NimikkeistoTyyppi
        End Get
        Set
            Me.ReportPropertyChanging("NimikkeistoTyyppi")
            Me._NimikkeistoTyyppi = StructuralObject.SetValidValue(value, "NimikkeistoTyyppi")
            Me.ReportPropertyChanged("NimikkeistoTyyppi")
        End Set
    End Property
    Private _NimikkeistoTyyppi As Short
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Tunnus() As String
        Get
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            Me._Tunnus = StructuralObject.SetValidValue(value, false, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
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
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Rakenne_ID() As Integer
        Get
            Return Me._Rakenne_ID
        End Get
        Set
            Me.ReportPropertyChanging("Rakenne_ID")
            Me._Rakenne_ID = StructuralObject.SetValidValue(value, "Rakenne_ID")
            Me.ReportPropertyChanged("Rakenne_ID")
        End Set
    End Property
    Private _Rakenne_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property StartDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._StartDate
        End Get
        Set
            Me.ReportPropertyChanging("StartDate")
            Me._StartDate = StructuralObject.SetValidValue(value, "StartDate")
            Me.ReportPropertyChanged("StartDate")
        End Set
    End Property
    Private _StartDate As Global.System.Nullable(Of Date)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property EndDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._EndDate
        End Get
        Set
            Me.ReportPropertyChanging("EndDate")
            Me._EndDate = StructuralObject.SetValidValue(value, "EndDate")
            Me.ReportPropertyChanged("EndDate")
        End Set
    End Property
    Private _EndDate As Global.System.Nullable(Of Date)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Sijainti_Tunnus() As String
        Get
            Return Me._Sijainti_Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Sijainti_Tunnus")
            Me._Sijainti_Tunnus = StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
            Me.ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ConnectType() As Integer
        Get
            Return Me._ConnectType
        End Get
        Set
            Me.ReportPropertyChanging("ConnectType")
            Me._ConnectType = StructuralObject.SetValidValue(value, "ConnectType")
            Me.ReportPropertyChanged("ConnectType")
        End Set
    End Property
    Private _ConnectType As Integer
    
End Class
