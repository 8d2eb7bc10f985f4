Option Strict On
Option Explicit On


Namespace TCMBudgetModel
    
    <System.Serializable(),  _
     System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="PrecursivePlan"),  _
     System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Partial Public Class PrecursivePlan
        Inherits System.Data.Objects.DataClasses.EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        ''' Create a new PrecursivePlan object.
        '''</summary>
        '''<param name="precursivePlan_ID">Initial value of the PrecursivePlan_ID property.</param>
        '''<param name="litterarivi_ID">Initial value of the Litterarivi_ID property.</param>
        '''<param name="name">Initial value of the Name property.</param>
        '''<param name="quantity">Initial value of the Quantity property.</param>
        '''<param name="price">Initial value of the Price property.</param>
        '''<param name="userName">Initial value of the UserName property.</param>
        '''<param name="unit">Initial value of the Unit property.</param>
        Public Shared Function CreatePrecursivePlan(precursivePlan_ID As System.Guid, litterarivi_ID As Integer, name As String, quantity As Double, price As Double, userName As String, unit As String) As PrecursivePlan
            Dim precursivePlan As New PrecursivePlan
            precursivePlan.PrecursivePlan_ID = precursivePlan_ID
            precursivePlan.Litterarivi_ID = litterarivi_ID
            precursivePlan.Name = name
            precursivePlan.Quantity = quantity
            precursivePlan.Price = price
            precursivePlan.UserName = userName
            precursivePlan.Unit = unit
            Return precursivePlan
        End Function
        
        #End Region
        
        #Region "Primitive Properties"
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PrecursivePlan_ID() As System.Guid
            Get
                Return Me._PrecursivePlan_ID
            End Get
            Set
                If (Me._PrecursivePlan_ID <> value) Then
                    Me.ReportPropertyChanging("PrecursivePlan_ID")
                    Me._PrecursivePlan_ID = Me.SetValidValue(value, "PrecursivePlan_ID")
                    Me.ReportPropertyChanged("PrecursivePlan_ID")
                End If
            End Set
        End Property
        Private _PrecursivePlan_ID As System.Guid
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Litterarivi_ID() As Integer
            Get
                Return Me._Litterarivi_ID
            End Get
            Set
                Me.ReportPropertyChanging("Litterarivi_ID")
                Me._Litterarivi_ID = Me.SetValidValue(value, "Litterarivi_ID")
                Me.ReportPropertyChanged("Litterarivi_ID")
            End Set
        End Property
        Private _Litterarivi_ID As Integer
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                Me._Name = Me.SetValidValue(value, false, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        Private _Name As String
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Quantity() As Double
            Get
                Return Me._Quantity
            End Get
            Set
                Me.ReportPropertyChanging("Quantity")
                Me._Quantity = Me.SetValidValue(value, "Quantity")
                Me.ReportPropertyChanged("Quantity")
            End Set
        End Property
        Private _Quantity As Double
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Price() As Double
            Get
                Return Me._Price
            End Get
            Set
                Me.ReportPropertyChanging("Price")
                Me._Price = Me.SetValidValue(value, "Price")
                Me.ReportPropertyChanged("Price")
            End Set
        End Property
        Private _Price As Double
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set
                Me.ReportPropertyChanging("CreateTime")
                Me._CreateTime = Me.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As Global.System.Nullable(Of Date)
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set
                Me.ReportPropertyChanging("UserName")
                Me._UserName = Me.SetValidValue(value, false, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As String
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PrecursivePlanDate() As Global.System.Nullable(Of Date)
            Get
                Return Me._PrecursivePlanDate
            End Get
            Set
                Me.ReportPropertyChanging("PrecursivePlanDate")
                Me._PrecursivePlanDate = Me.SetValidValue(value, "PrecursivePlanDate")
                Me.ReportPropertyChanged("PrecursivePlanDate")
            End Set
        End Property
        Private _PrecursivePlanDate As Global.System.Nullable(Of Date)
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set
                Me.ReportPropertyChanging("Unit")
                Me._Unit = Me.SetValidValue(value, false, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        Private _Unit As String
        
        #End Region
        
        #Region "Navigation Properties"
        
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         Global.System.Runtime.Serialization.DataMemberAttribute(),  _
         System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "LetterPrecursivePlan", "Letter")>  _
        Public Property Letter() As Letter
            Get
                Return CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Letter)("TCMBudgetModel.LetterPrecursivePlan", "Letter").Value
            End Get
            Set
                CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Letter)("TCMBudgetModel.LetterPrecursivePlan", "Letter").Value = value
            End Set
        End Property
        
        <Global.System.ComponentModel.BrowsableAttribute(false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LetterReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of Letter)
            Get
                Return CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Letter)("TCMBudgetModel.LetterPrecursivePlan", "Letter")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Letter)("TCMBudgetModel.LetterPrecursivePlan", "Letter", value)
                End If
            End Set
        End Property
        
        #End Region
        
    End Class
    
End Namespace
