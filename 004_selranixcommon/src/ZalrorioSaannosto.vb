' Entity class ZalrorioSaannosto of the production model (ProductionEntities), the counterpart of YleSaannosto
' under the other table prefix; same shape, own table.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="ZalrorioSaannosto"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class ZalrorioSaannosto
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new ZalrorioSaannosto object.
    '''</summary>
    '''<param name="id">Initial value of ID.</param>
    Public Shared Function CreateYleSaannosto(ByVal id As Integer) As ZalrorioSaannosto
        Dim saannosto As New ZalrorioSaannosto()
        saannosto.ID = id
        Return saannosto
    End Function

    #End Region

    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Integer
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
    Private _ID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ZalrorioLitteranimikkeisto_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._YleLitteranimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("ZalrorioLitteranimikkeisto_ID")
            Me._YleLitteranimikkeisto_ID = StructuralObject.SetValidValue(value, "ZalrorioLitteranimikkeisto_ID")
            Me.ReportPropertyChanged("ZalrorioLitteranimikkeisto_ID")
        End Set
    End Property
    Private _YleLitteranimikkeisto_ID As Global.System.Nullable(Of Integer)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Selite() As String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            Me._Selite = StructuralObject.SetValidValue(value, true, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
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
    Private _upsize_ts As Byte()

    #End Region

End Class
