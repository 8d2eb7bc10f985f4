Option Strict On
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization


<Serializable(),  _
 DataContract(IsReference:=true),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="ProjectUserSetting")>  _
Public Class ProjectUserSetting
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new ProjectUserSetting object.
    '''</summary>
    '''<param name="settingKey">Initial value of the SettingKey property.</param>
    '''<param name="userID">Initial value of the UserID property.</param>
    '''<param name="projekti_ID">Initial value of the Projekti_ID property.</param>
    '''<param name="stringValue">Initial value of the StringValue property.</param>
    '''<param name="numberValue">Initial value of the NumberValue property.</param>
    Public Shared Function CreateProjectUserSetting(ByVal settingKey As String, ByVal userID As String, ByVal projekti_ID As Integer, ByVal stringValue As String, ByVal numberValue As Double) As ProjectUserSetting
        Dim newSetting As New ProjectUserSetting()
        newSetting.SettingKey = settingKey
        newSetting.UserID = userID
        newSetting.Projekti_ID = projekti_ID
        newSetting.StringValue = stringValue
        newSetting.NumberValue = numberValue
        Return newSetting
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property SettingKey() As String
        Get
            Return Me._SettingKey
        End Get
        Set
            If (Me._SettingKey <> Value) Then
                Me.ReportPropertyChanging("SettingKey")
                Me._SettingKey = StructuralObject.SetValidValue(Value, false, "SettingKey")
                Me.ReportPropertyChanged("SettingKey")
            End If
        End Set
    End Property
    Private _SettingKey As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property UserID() As String
        Get
            Return Me._UserID
        End Get
        Set
            If (Me._UserID <> Value) Then
                Me.ReportPropertyChanging("UserID")
                Me._UserID = StructuralObject.SetValidValue(Value, false, "UserID")
                Me.ReportPropertyChanged("UserID")
            End If
        End Set
    End Property
    Private _UserID As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Projekti_ID() As Integer
        Get
            Return Me._Projekti_ID
        End Get
        Set
            If (Me._Projekti_ID <> Value) Then
                Me.ReportPropertyChanging("Projekti_ID")
                Me._Projekti_ID = StructuralObject.SetValidValue(Value, "Projekti_ID")
                Me.ReportPropertyChanged("Projekti_ID")
            End If
        End Set
    End Property
    Private _Projekti_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property StringValue() As String
        Get
            Return Me._StringValue
        End Get
        Set
            Me.ReportPropertyChanging("StringValue")
            Me._StringValue = StructuralObject.SetValidValue(Value, false, "StringValue")
            Me.ReportPropertyChanged("StringValue")
        End Set
    End Property
    Private _StringValue As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property NumberValue() As Double
        Get
            Return Me._NumberValue
        End Get
        Set
            Me.ReportPropertyChanging("NumberValue")
            Me._NumberValue = StructuralObject.SetValidValue(Value, "NumberValue")
            Me.ReportPropertyChanged("NumberValue")
        End Set
    End Property
    Private _NumberValue As Double
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property DateValue() As Global.System.Nullable(Of Date)
        Get
            Return Me._DateValue
        End Get
        Set
            Me.ReportPropertyChanging("DateValue")
            Me._DateValue = StructuralObject.SetValidValue(Value, "DateValue")
            Me.ReportPropertyChanged("DateValue")
        End Set
    End Property
    Private _DateValue As Global.System.Nullable(Of Date)
    
    #End Region
    
End Class
