' Represents one TCMModel YleSaannosto row as an Entity Framework EntityObject keyed by an integer
' ID. Only the key is required, so CreateYleSaannosto takes just the ID. The optional nullable
' integer, the Selite string and the upsize_ts byte array are left at Nothing for the caller to
' set. Every setter validates through StructuralObject and raises change notifications around the
' field write. The key setter alone skips the write when the value is unchanged.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleSaannosto"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class YleSaannosto
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleSaannosto object.
    '''</summary>
    '''<param name="id">Initial value of ID.</param>
    Public Shared Function CreateYleSaannosto(ByVal id As Integer) As YleSaannosto
        ' Before the ID assignment the new object has ID 0 and every optional property Nothing.
        Dim saannosto As New YleSaannosto()
        ' Calling CreateYleSaannosto(0) raises no change events: the key setter sees 0 already in
        ' the field and returns without writing.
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
    Public Property YleLitteranimikkeisto_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._YleLitteranimikkeisto_ID
        End Get
        Set
            ' The Nullable(Of Integer) overload has no isNullable flag; Nothing passes straight
            ' through and is stored as an empty value.
            Me.ReportPropertyChanging("YleLitteranimikkeisto_ID")
            Me._YleLitteranimikkeisto_ID = StructuralObject.SetValidValue(value, "YleLitteranimikkeisto_ID")
            Me.ReportPropertyChanged("YleLitteranimikkeisto_ID")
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
            ' True here lets Selite be Nothing, matching IsNullable:=true on the attribute.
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
            ' Unlike the other getters, the byte array is returned through
            ' StructuralObject.GetValidValue instead of the raw field.
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            ' Nothing is accepted for upsize_ts because the flag is true, so the array may stay
            ' unset.
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts As Byte()

    #End Region

End Class
