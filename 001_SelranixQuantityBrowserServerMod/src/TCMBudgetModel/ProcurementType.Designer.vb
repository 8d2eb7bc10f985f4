Option Strict On
Option Explicit On


Namespace TCMBudgetModel
    
    <System.Serializable(),  _
     System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ProcurementType"),  _
     System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Partial Public Class ProcurementType
        Inherits System.Data.Objects.DataClasses.EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        ''' Create a new ProcurementType object.
        '''</summary>
        '''<param name="procurementType_ID">Initial value of the ProcurementType_ID property.</param>
        '''<param name="code">Initial value of the Code property.</param>
        '''<param name="projektiLitteraNimikkeisto_ID">Initial value of the ProjektiLitteraNimikkeisto_ID property.</param>
        Public Shared Function CreateProcurementType(procurementType_ID As System.Guid, code As String, projektiLitteraNimikkeisto_ID As Integer) As ProcurementType
            Dim procurementType As New ProcurementType
            procurementType.ProcurementType_ID = procurementType_ID
            procurementType.Code = code
            procurementType.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeisto_ID
            Return procurementType
        End Function
        
        #End Region
        
        #Region "Primitive Properties"
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProcurementType_ID() As System.Guid
            Get
                Return Me._ProcurementType_ID
            End Get
            Set
                If (Me._ProcurementType_ID <> value) Then
                    Me.ReportPropertyChanging("ProcurementType_ID")
                    Me._ProcurementType_ID = Me.SetValidValue(value, "ProcurementType_ID")
                    Me.ReportPropertyChanged("ProcurementType_ID")
                End If
            End Set
        End Property
        Private _ProcurementType_ID As System.Guid
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set
                Me.ReportPropertyChanging("Code")
                Me._Code = Me.SetValidValue(value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As String
        
        <System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjektiLitteraNimikkeisto_ID() As Integer
            Get
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set
                Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                Me._ProjektiLitteraNimikkeisto_ID = Me.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _ProjektiLitteraNimikkeisto_ID As Integer
        
        #End Region
        
        #Region "Navigation Properties"
        
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         Global.System.Runtime.Serialization.DataMemberAttribute(),  _
         System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjectLetterLibraryProcurementType", "ProjectLetterLibrary")>  _
        Public Property ProjectLetterLibrary() As ProjectLetterLibrary
            Get
                Return CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryProcurementType", "ProjectLetterLibrary").Value
            End Get
            Set
                CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryProcurementType", "ProjectLetterLibrary").Value = value
            End Set
        End Property
        
        <Global.System.ComponentModel.BrowsableAttribute(false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjectLetterLibraryReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of ProjectLetterLibrary)
            Get
                Return CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryProcurementType", "ProjectLetterLibrary")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryProcurementType", "ProjectLetterLibrary", value)
                End If
            End Set
        End Property
        
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         Global.System.Runtime.Serialization.DataMemberAttribute(),  _
         System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProcurementTypeLetter", "Letter")>  _
        Public Property Letters() As Global.System.Data.Objects.DataClasses.EntityCollection(Of Letter)
            Get
                Return CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Letter)("TCMBudgetModel.ProcurementTypeLetter", "Letter")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Letter)("TCMBudgetModel.ProcurementTypeLetter", "Letter", value)
                End If
            End Set
        End Property
        
        #End Region
        
    End Class
    
End Namespace
