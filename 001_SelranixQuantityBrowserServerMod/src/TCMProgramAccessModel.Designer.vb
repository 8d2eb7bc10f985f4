Option Strict On
Option Explicit On

Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

<Serializable(), _
 EdmComplexTypeAttribute(NamespaceName:="TCMModel", Name:="fntbBuildingElementSpaceCodeResult"), _
 DataContract(IsReference:=true)> _
Public Class fntbBuildingElementSpaceCodeResult
    Inherits Global.System.Data.Objects.DataClasses.ComplexObject
    '''<summary>
    '''Create a new fntbBuildingElementSpaceCodeResult object.
    '''</summary>
    Public Shared Function CreatefntbBuildingElementSpaceCodeResult(ByVal rakenne_ID As Integer, ByVal sijainti_Tunnus As String, ByVal tila As String) As fntbBuildingElementSpaceCodeResult
        Dim fntbBuildingElementSpaceCodeResult As New fntbBuildingElementSpaceCodeResult()
        fntbBuildingElementSpaceCodeResult.Rakenne_ID = rakenne_ID
        fntbBuildingElementSpaceCodeResult.Sijainti_Tunnus = sijainti_Tunnus
        fntbBuildingElementSpaceCodeResult.Tila = tila
        Return fntbBuildingElementSpaceCodeResult
    End Function

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Rakenne_ID() As Integer
        Get
            Return Me._Rakenne_ID
        End Get
        Set
            Me.ReportPropertyChanging("Rakenne_ID")
            Me._Rakenne_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Rakenne_ID")
            Me.ReportPropertyChanged("Rakenne_ID")
        End Set
    End Property
    Private _Rakenne_ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Sijainti_Tunnus() As String
        Get
            Return Me._Sijainti_Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Sijainti_Tunnus")
            Me._Sijainti_Tunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
            Me.ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Tila() As String
        Get
            Return Me._Tila
        End Get
        Set
            Me.ReportPropertyChanging("Tila")
            Me._Tila = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Tila")
            Me.ReportPropertyChanged("Tila")
        End Set
    End Property
    Private _Tila As String

End Class

<Serializable(), _
 EdmComplexTypeAttribute(NamespaceName:="TCMModel", Name:="fntbComponentProductionDataResult"), _
 DataContract(IsReference:=true)> _
Public Class fntbComponentProductionDataResult
    Inherits Global.System.Data.Objects.DataClasses.ComplexObject
    '''<summary>
    '''Create a new fntbComponentProductionDataResult object.
    '''</summary>
    Public Shared Function CreatefntbComponentProductionDataResult(ByVal nimikkeistoTyyppi As Short, ByVal tunnus As String, ByVal selite As String, ByVal maararivi_ID As Integer, ByVal sijainti_Tunnus As String, ByVal connectType As Integer) As fntbComponentProductionDataResult
        Dim fntbComponentProductionDataResult As New fntbComponentProductionDataResult()
        fntbComponentProductionDataResult.NimikkeistoTyyppi = nimikkeistoTyyppi
        fntbComponentProductionDataResult.Tunnus = tunnus
        fntbComponentProductionDataResult.Selite = selite
        fntbComponentProductionDataResult.Maararivi_ID = maararivi_ID
        fntbComponentProductionDataResult.Sijainti_Tunnus = sijainti_Tunnus
        fntbComponentProductionDataResult.ConnectType = connectType
        Return fntbComponentProductionDataResult
    End Function

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property NimikkeistoTyyppi() As Short
        Get
            Return Me._NimikkeistoTyyppi
        End Get
        Set
            Me.ReportPropertyChanging("NimikkeistoTyyppi")
            Me._NimikkeistoTyyppi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "NimikkeistoTyyppi")
            Me.ReportPropertyChanged("NimikkeistoTyyppi")
        End Set
    End Property
    Private _NimikkeistoTyyppi As Short

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Tunnus() As String
        Get
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            Me._Tunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Selite() As String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            Me._Selite = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Rakenne_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Rakenne_ID
        End Get
        Set
            Me.ReportPropertyChanging("Rakenne_ID")
            Me._Rakenne_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Rakenne_ID")
            Me.ReportPropertyChanged("Rakenne_ID")
        End Set
    End Property
    Private _Rakenne_ID As Global.System.Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Maararivi_ID() As Integer
        Get
            Return Me._Maararivi_ID
        End Get
        Set
            Me.ReportPropertyChanging("Maararivi_ID")
            Me._Maararivi_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Maararivi_ID")
            Me.ReportPropertyChanged("Maararivi_ID")
        End Set
    End Property
    Private _Maararivi_ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Sijainti_Tunnus() As String
        Get
            Return Me._Sijainti_Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Sijainti_Tunnus")
            Me._Sijainti_Tunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
            Me.ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property StartDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._StartDate
        End Get
        Set
            Me.ReportPropertyChanging("StartDate")
            Me._StartDate = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "StartDate")
            Me.ReportPropertyChanged("StartDate")
        End Set
    End Property
    Private _StartDate As Global.System.Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property EndDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._EndDate
        End Get
        Set
            Me.ReportPropertyChanging("EndDate")
            Me._EndDate = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "EndDate")
            Me.ReportPropertyChanged("EndDate")
        End Set
    End Property
    Private _EndDate As Global.System.Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property ConnectType() As Integer
        Get
            Return Me._ConnectType
        End Get
        Set
            Me.ReportPropertyChanging("ConnectType")
            Me._ConnectType = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ConnectType")
            Me.ReportPropertyChanged("ConnectType")
        End Set
    End Property
    Private _ConnectType As Integer

End Class

<Serializable(), _
 EdmComplexTypeAttribute(NamespaceName:="TCMModel", Name:="fntbComponentSpaceCodeResult"), _
 DataContract(IsReference:=true)> _
Public Class fntbComponentSpaceCodeResult
    Inherits Global.System.Data.Objects.DataClasses.ComplexObject
    '''<summary>
    '''Create a new fntbComponentSpaceCodeResult object.
    '''</summary>
    Public Shared Function CreatefntbComponentSpaceCodeResult(ByVal maararivi_ID As Integer, ByVal sijainti_Tunnus As String, ByVal tila As String) As fntbComponentSpaceCodeResult
        Dim fntbComponentSpaceCodeResult As New fntbComponentSpaceCodeResult()
        fntbComponentSpaceCodeResult.Maararivi_ID = maararivi_ID
        fntbComponentSpaceCodeResult.Sijainti_Tunnus = sijainti_Tunnus
        fntbComponentSpaceCodeResult.Tila = tila
        Return fntbComponentSpaceCodeResult
    End Function

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Maararivi_ID() As Integer
        Get
            Return Me._Maararivi_ID
        End Get
        Set
            Me.ReportPropertyChanging("Maararivi_ID")
            Me._Maararivi_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Maararivi_ID")
            Me.ReportPropertyChanged("Maararivi_ID")
        End Set
    End Property
    Private _Maararivi_ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Rakenne_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Rakenne_ID
        End Get
        Set
            Me.ReportPropertyChanging("Rakenne_ID")
            Me._Rakenne_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Rakenne_ID")
            Me.ReportPropertyChanged("Rakenne_ID")
        End Set
    End Property
    Private _Rakenne_ID As Global.System.Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Sijainti_Tunnus() As String
        Get
            Return Me._Sijainti_Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Sijainti_Tunnus")
            Me._Sijainti_Tunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
            Me.ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Tila() As String
        Get
            Return Me._Tila
        End Get
        Set
            Me.ReportPropertyChanging("Tila")
            Me._Tila = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Tila")
            Me.ReportPropertyChanged("Tila")
        End Set
    End Property
    Private _Tila As String

End Class

<Serializable(), _
 EdmComplexTypeAttribute(NamespaceName:="TCMModel", Name:="fntbProjectWithUserResult"), _
 DataContract(IsReference:=true)> _
Public Class fntbProjectWithUserResult
    Inherits Global.System.Data.Objects.DataClasses.ComplexObject
    '''<summary>
    '''Create a new fntbProjectWithUserResult object.
    '''</summary>
    Public Shared Function CreatefntbProjectWithUserResult(ByVal id As Integer, ByVal versio As String, ByVal projektitunnus As String, ByVal yleNimikkeisto_ID As String) As fntbProjectWithUserResult
        Dim fntbProjectWithUserResult As New fntbProjectWithUserResult()
        fntbProjectWithUserResult.ID = id
        fntbProjectWithUserResult.Versio = versio
        fntbProjectWithUserResult.Projektitunnus = projektitunnus
        fntbProjectWithUserResult.YleNimikkeisto_ID = yleNimikkeisto_ID
        Return fntbProjectWithUserResult
    End Function

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            Me.ReportPropertyChanging("ID")
            Me._ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID")
            Me.ReportPropertyChanged("ID")
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Versio() As String
        Get
            Return Me._Versio
        End Get
        Set
            Me.ReportPropertyChanging("Versio")
            Me._Versio = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Versio")
            Me.ReportPropertyChanged("Versio")
        End Set
    End Property
    Private _Versio As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Nimi() As String
        Get
            Return Me._Nimi
        End Get
        Set
            Me.ReportPropertyChanging("Nimi")
            Me._Nimi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Nimi")
            Me.ReportPropertyChanged("Nimi")
        End Set
    End Property
    Private _Nimi As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Projektitunnus() As String
        Get
            Return Me._Projektitunnus
        End Get
        Set
            Me.ReportPropertyChanging("Projektitunnus")
            Me._Projektitunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Projektitunnus")
            Me.ReportPropertyChanged("Projektitunnus")
        End Set
    End Property
    Private _Projektitunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property PerustamisPaiva() As Global.System.Nullable(Of Date)
        Get
            Return Me._PerustamisPaiva
        End Get
        Set
            Me.ReportPropertyChanging("PerustamisPaiva")
            Me._PerustamisPaiva = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PerustamisPaiva")
            Me.ReportPropertyChanged("PerustamisPaiva")
        End Set
    End Property
    Private _PerustamisPaiva As Global.System.Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property YleProjektiRyhma_ID() As String
        Get
            Return Me._YleProjektiRyhma_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleProjektiRyhma_ID")
            Me._YleProjektiRyhma_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "YleProjektiRyhma_ID")
            Me.ReportPropertyChanged("YleProjektiRyhma_ID")
        End Set
    End Property
    Private _YleProjektiRyhma_ID As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property YleNimikkeisto_ID() As String
        Get
            Return Me._YleNimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleNimikkeisto_ID")
            Me._YleNimikkeisto_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "YleNimikkeisto_ID")
            Me.ReportPropertyChanged("YleNimikkeisto_ID")
        End Set
    End Property
    Private _YleNimikkeisto_ID As String

End Class

<Serializable(), _
 EdmComplexTypeAttribute(NamespaceName:="TCMModel", Name:="fntbQBrowserFinishedProjectsResult"), _
 DataContract(IsReference:=true)> _
Public Class fntbQBrowserFinishedProjectsResult
    Inherits Global.System.Data.Objects.DataClasses.ComplexObject
    '''<summary>
    '''Create a new fntbQBrowserFinishedProjectsResult object.
    '''</summary>
    Public Shared Function CreatefntbQBrowserFinishedProjectsResult(ByVal id As Integer, ByVal versio As String, ByVal projektitunnus As String) As fntbQBrowserFinishedProjectsResult
        Dim fntbQBrowserFinishedProjectsResult As New fntbQBrowserFinishedProjectsResult()
        fntbQBrowserFinishedProjectsResult.ID = id
        fntbQBrowserFinishedProjectsResult.Versio = versio
        fntbQBrowserFinishedProjectsResult.Projektitunnus = projektitunnus
        Return fntbQBrowserFinishedProjectsResult
    End Function

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            Me.ReportPropertyChanging("ID")
            Me._ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID")
            Me.ReportPropertyChanged("ID")
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Versio() As String
        Get
            Return Me._Versio
        End Get
        Set
            Me.ReportPropertyChanging("Versio")
            Me._Versio = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Versio")
            Me.ReportPropertyChanged("Versio")
        End Set
    End Property
    Private _Versio As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Nimi() As String
        Get
            Return Me._Nimi
        End Get
        Set
            Me.ReportPropertyChanging("Nimi")
            Me._Nimi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Nimi")
            Me.ReportPropertyChanged("Nimi")
        End Set
    End Property
    Private _Nimi As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Projektitunnus() As String
        Get
            Return Me._Projektitunnus
        End Get
        Set
            Me.ReportPropertyChanging("Projektitunnus")
            Me._Projektitunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Projektitunnus")
            Me.ReportPropertyChanged("Projektitunnus")
        End Set
    End Property
    Private _Projektitunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property PerustamisPaiva() As Global.System.Nullable(Of Date)
        Get
            Return Me._PerustamisPaiva
        End Get
        Set
            Me.ReportPropertyChanging("PerustamisPaiva")
            Me._PerustamisPaiva = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PerustamisPaiva")
            Me.ReportPropertyChanged("PerustamisPaiva")
        End Set
    End Property
    Private _PerustamisPaiva As Global.System.Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property YleProjektiRyhma_ID() As String
        Get
            Return Me._YleProjektiRyhma_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleProjektiRyhma_ID")
            Me._YleProjektiRyhma_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "YleProjektiRyhma_ID")
            Me.ReportPropertyChanged("YleProjektiRyhma_ID")
        End Set
    End Property
    Private _YleProjektiRyhma_ID As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ProjectOwner() As String
        Get
            Return Me._ProjectOwner
        End Get
        Set
            Me.ReportPropertyChanging("ProjectOwner")
            Me._ProjectOwner = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ProjectOwner")
            Me.ReportPropertyChanged("ProjectOwner")
        End Set
    End Property
    Private _ProjectOwner As String

End Class

<Serializable(), _
 EdmComplexTypeAttribute(NamespaceName:="TCMModel", Name:="fntbResourceProductionDataResult"), _
 DataContract(IsReference:=true)> _
Public Class fntbResourceProductionDataResult
    Inherits Global.System.Data.Objects.DataClasses.ComplexObject
    '''<summary>
    '''Create a new fntbResourceProductionDataResult object.
    '''</summary>
    Public Shared Function CreatefntbResourceProductionDataResult(ByVal nimikkeistoTyyppi As Short, ByVal tunnus As String, ByVal selite As String, ByVal maararivi_ID As Integer, ByVal sijainti_Tunnus As String, ByVal connectType As Integer) As fntbResourceProductionDataResult
        Dim fntbResourceProductionDataResult As New fntbResourceProductionDataResult()
        fntbResourceProductionDataResult.NimikkeistoTyyppi = nimikkeistoTyyppi
        fntbResourceProductionDataResult.Tunnus = tunnus
        fntbResourceProductionDataResult.Selite = selite
        fntbResourceProductionDataResult.Maararivi_ID = maararivi_ID
        fntbResourceProductionDataResult.Sijainti_Tunnus = sijainti_Tunnus
        fntbResourceProductionDataResult.ConnectType = connectType
        Return fntbResourceProductionDataResult
    End Function

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property NimikkeistoTyyppi() As Short
        Get
            Return Me._NimikkeistoTyyppi
        End Get
        Set
            Me.ReportPropertyChanging("NimikkeistoTyyppi")
            Me._NimikkeistoTyyppi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "NimikkeistoTyyppi")
            Me.ReportPropertyChanged("NimikkeistoTyyppi")
        End Set
    End Property
    Private _NimikkeistoTyyppi As Short

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Tunnus() As String
        Get
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            Me._Tunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Selite() As String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            Me._Selite = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Rakenne_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Rakenne_ID
        End Get
        Set
            Me.ReportPropertyChanging("Rakenne_ID")
            Me._Rakenne_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Rakenne_ID")
            Me.ReportPropertyChanged("Rakenne_ID")
        End Set
    End Property
    Private _Rakenne_ID As Global.System.Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Maararivi_ID() As Integer
        Get
            Return Me._Maararivi_ID
        End Get
        Set
            Me.ReportPropertyChanging("Maararivi_ID")
            Me._Maararivi_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Maararivi_ID")
            Me.ReportPropertyChanged("Maararivi_ID")
        End Set
    End Property
    Private _Maararivi_ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property Sijainti_Tunnus() As String
        Get
            Return Me._Sijainti_Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Sijainti_Tunnus")
            Me._Sijainti_Tunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
            Me.ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property MRPanos_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._MRPanos_ID
        End Get
        Set
            Me.ReportPropertyChanging("MRPanos_ID")
            Me._MRPanos_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MRPanos_ID")
            Me.ReportPropertyChanged("MRPanos_ID")
        End Set
    End Property
    Private _MRPanos_ID As Global.System.Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property StartDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._StartDate
        End Get
        Set
            Me.ReportPropertyChanging("StartDate")
            Me._StartDate = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "StartDate")
            Me.ReportPropertyChanged("StartDate")
        End Set
    End Property
    Private _StartDate As Global.System.Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property EndDate() As Global.System.Nullable(Of Date)
        Get
            Return Me._EndDate
        End Get
        Set
            Me.ReportPropertyChanging("EndDate")
            Me._EndDate = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "EndDate")
            Me.ReportPropertyChanged("EndDate")
        End Set
    End Property
    Private _EndDate As Global.System.Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property ConnectType() As Integer
        Get
            Return Me._ConnectType
        End Get
        Set
            Me.ReportPropertyChanging("ConnectType")
            Me._ConnectType = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ConnectType")
            Me.ReportPropertyChanged("ConnectType")
        End Set
    End Property
    Private _ConnectType As Integer

End Class
