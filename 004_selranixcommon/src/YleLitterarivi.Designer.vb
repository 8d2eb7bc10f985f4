Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization



<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleLitterarivi"),  _
 SerializableAttribute(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class YleLitterarivi
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleLitterarivi object.
    '''</summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="yleLitteranimikkeisto_ID">Initial value of the YleLitteranimikkeisto_ID property.</param>
    '''<param name="tunnus">Initial value of the Tunnus property.</param>
    '''<param name="kapasiteetti">Initial value of the Kapasiteetti property.</param>
    Public Shared Function CreateYleLitterarivi(ByVal id As Global.System.Int32, ByVal yleLitteranimikkeisto_ID As Global.System.Int32, ByVal tunnus As Global.System.String, ByVal kapasiteetti As Global.System.Double) As YleLitterarivi
        Dim yleLitterarivi As YleLitterarivi = New YleLitterarivi()
        yleLitterarivi.ID = id
        yleLitterarivi.YleLitteranimikkeisto_ID = yleLitteranimikkeisto_ID
        yleLitterarivi.Tunnus = tunnus
        yleLitterarivi.Kapasiteetti = kapasiteetti
        Return yleLitterarivi
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Global.System.Int32
        Get
            Return Me._ID
        End Get
        Set
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Global.System.Int32
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleLitteranimikkeisto_ID() As Global.System.Int32
        Get
            Return Me._YleLitteranimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleLitteranimikkeisto_ID")
            Me._YleLitteranimikkeisto_ID = StructuralObject.SetValidValue(value, "YleLitteranimikkeisto_ID")
            Me.ReportPropertyChanged("YleLitteranimikkeisto_ID")
        End Set
    End Property
    Private _YleLitteranimikkeisto_ID As Global.System.Int32
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Tunnus() As Global.System.String
        Get
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            Me._Tunnus = StructuralObject.SetValidValue(value, false, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Selite() As Global.System.String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            Me._Selite = StructuralObject.SetValidValue(value, true, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Yksikko() As Global.System.String
        Get
            Return Me._Yksikko
        End Get
        Set
            Me.ReportPropertyChanging("Yksikko")
            Me._Yksikko = StructuralObject.SetValidValue(value, true, "Yksikko")
            Me.ReportPropertyChanged("Yksikko")
        End Set
    End Property
    Private _Yksikko As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property upsize_ts() As Global.System.Byte()
        Get
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts As Global.System.Byte()
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Kapasiteetti() As Global.System.Double
        Get
            Return Me._Kapasiteetti
        End Get
        Set
            Me.ReportPropertyChanging("Kapasiteetti")
            Me._Kapasiteetti = StructuralObject.SetValidValue(value, "Kapasiteetti")
            Me.ReportPropertyChanged("Kapasiteetti")
        End Set
    End Property
    Private _Kapasiteetti As Global.System.Double
    
    #End Region
    
End Class
