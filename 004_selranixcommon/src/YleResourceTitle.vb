' Represents one TCMModel YleResourceTitle row as an Entity Framework EntityObject, with a Guid
' key, a required Code string and an integer YleLitteraNimikkeisto_ID. CreateYleResourceTitle
' takes all three required values and routes each one through its setter. Those setters validate
' the value and raise the changing and changed notifications in that order around the field write.
' The DataContract attribute with IsReference set makes the serializer keep object identity, so
' one instance reached twice is written once.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleResourceTitle"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class YleResourceTitle
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleResourceTitle object.
    '''</summary>
    '''<param name="yleResourceTitle_ID">Initial value of YleResourceTitle_ID.</param>
    '''<param name="code">Initial value of Code.</param>
    '''<param name="yleLitteraNimikkeisto_ID">Initial value of YleLitteraNimikkeisto_ID.</param>
    Public Shared Function CreateYleResourceTitle(ByVal yleResourceTitle_ID As Global.System.Guid, ByVal code As String, ByVal yleLitteraNimikkeisto_ID As Integer) As YleResourceTitle
        ' The fields start at their defaults, Guid.Empty, Nothing and 0, until the assignments
        ' below replace them.
        Dim resourceTitle As New YleResourceTitle()
        resourceTitle.YleResourceTitle_ID = yleResourceTitle_ID
        ' A Nothing code makes the non-nullable Code setter throw, so the factory never returns an
        ' object whose Code is missing.
        resourceTitle.Code = code
        resourceTitle.YleLitteraNimikkeisto_ID = yleLitteraNimikkeisto_ID
        Return resourceTitle
    End Function

    #End Region

    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleResourceTitle_ID() As Global.System.Guid
        Get
            Return Me._YleResourceTitle_ID
        End Get
        Set
            ' The key setter compares before reporting. Assigning the same Guid twice therefore
            ' produces one change pair at most, and a repeat assignment produces none.
            If (Me._YleResourceTitle_ID <> value) Then
                Me.ReportPropertyChanging("YleResourceTitle_ID")
                Me._YleResourceTitle_ID = StructuralObject.SetValidValue(value, "YleResourceTitle_ID")
                Me.ReportPropertyChanged("YleResourceTitle_ID")
            End If
        End Set
    End Property
    Private _YleResourceTitle_ID As Global.System.Guid
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            Me.ReportPropertyChanging("Code")
            ' The false flag tells SetValidValue that Nothing is not allowed, which matches
            ' IsNullable:=false on the attribute above.
            Me._Code = StructuralObject.SetValidValue(value, false, "Code")
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleLitteraNimikkeisto_ID() As Integer
        Get
            Return Me._YleLitteraNimikkeisto_ID
        End Get
        Set
            ' The integer setter has no equality check, so writing 5 over an existing 5 still
            ' raises both notifications.
            Me.ReportPropertyChanging("YleLitteraNimikkeisto_ID")
            Me._YleLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "YleLitteraNimikkeisto_ID")
            Me.ReportPropertyChanged("YleLitteraNimikkeisto_ID")
        End Set
    End Property
    Private _YleLitteraNimikkeisto_ID As Integer

    #End Region

End Class
