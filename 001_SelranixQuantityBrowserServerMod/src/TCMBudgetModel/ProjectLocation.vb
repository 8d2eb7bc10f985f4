' Defines an Entity Framework entity for one ProjectLocation row of the TCMBudgetModel conceptual
' model: a key, several required values, two optional ones and a single link to a Project1 parent.
' Every scalar setter wraps its write in ReportPropertyChanging/ReportPropertyChanged so the
' ObjectContext and PropertyChanged listeners observe edits. Required strings reject Nothing. The
' parent link is read and written only through the RelationshipManager under the
' Project1ProjectLocation association. CreateProjectLocation fills the non-nullable members so a
' new instance meets those checks before it is added to a context.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace TCMBudgetModel
    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <Serializable()> _
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ProjectLocation")> _
    <DataContractAttribute(IsReference:=true)> _
    Public Class ProjectLocation
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
    
        '''<summary>
        ''' Create a new ProjectLocation object.
        '''</summary>
        '''<param name="projectLocationID">Initial value of the ProjectLocationID property.</param>
        '''<param name="code">Initial value of the Code property.</param>
        '''<param name="projectID">Initial value of the ProjectID property.</param>
        '''<param name="orderNo">Initial value of the OrderNo property.</param>
        '''<param name="unit">Initial value of the Unit property.</param>
        '''<param name="scale">Initial value of the Scale property.</param>
        Public Shared Function CreateProjectLocation(ByVal projectLocationID As Global.System.Int32, ByVal code As Global.System.String, ByVal projectID As Global.System.Int32, ByVal orderNo As Global.System.Double, ByVal unit As Global.System.String, ByVal scale As Global.System.Int32) As ProjectLocation
            ' Name and upsize_ts are nullable and not parameters, so they start as Nothing. The
            ' other members are set below through their setters, so validation and notifications
            ' apply.
            Dim newProjectLocation As ProjectLocation = New ProjectLocation()
            ' A new instance's key is 0, so a projectLocationID of 0 leaves the key setter silent,
            ' while any other value raises one Changing/Changed pair.
            newProjectLocation.ProjectLocationID = projectLocationID
            ' Code and Unit are required strings. Nothing for either throws from its setter, and
            ' no object is returned.
            newProjectLocation.Code = code
            newProjectLocation.ProjectID = projectID
            newProjectLocation.OrderNo = orderNo
            newProjectLocation.Unit = unit
            newProjectLocation.Scale = scale
            Return newProjectLocation
        End Function

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property ProjectLocationID() As Global.System.Int32
            Get
                Return Me._ProjectLocationID
            End Get
            Set(ByVal value As Global.System.Int32)
                ' Key property: the comparison means assigning the current value raises no change
                ' report, whereas the non-key setters below report on every assignment.
                If (Me._ProjectLocationID <> value) Then
                    Me.ReportPropertyChanging("ProjectLocationID")
                    Me._ProjectLocationID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectLocationID")
                    Me.ReportPropertyChanged("ProjectLocationID")
                End If
            End Set
        End Property
        Private _ProjectLocationID As Global.System.Int32

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property Code() As Global.System.String
            Get
                Return Me._Code
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("Code")
                ' Required: Nothing throws a ConstraintException after ReportPropertyChanging has
                ' run, leaving _Code unchanged and ReportPropertyChanged not raised. An empty
                ' string passes.
                Me._Code = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property Name() As Global.System.String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("Name")
                ' Optional: true lets Nothing be stored, matching IsNullable:=true on the
                ' attribute.
                Me._Name = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        Private _Name As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property ProjectID() As Global.System.Int32
            Get
                Return Me._ProjectID
            End Get
            Set(ByVal value As Global.System.Int32)
                Me.ReportPropertyChanging("ProjectID")
                Me._ProjectID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        Private _ProjectID As Global.System.Int32

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property upsize_ts() As Global.System.Byte()
            Get
                ' This is the only getter in the class that routes its field through GetValidValue
                ' instead of returning it directly. The result may be Nothing, because the
                ' property is nullable.
                Return Global.System.Data.Objects.DataClasses.StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set(ByVal value As Global.System.Byte())
                Me.ReportPropertyChanging("upsize_ts")
                ' true allows Nothing. No length is checked here, so an array of any size is
                ' accepted.
                Me._upsize_ts = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Global.System.Byte()

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property OrderNo() As Global.System.Double
            Get
                Return Me._OrderNo
            End Get
            Set(ByVal value As Global.System.Double)
                Me.ReportPropertyChanging("OrderNo")
                ' Stored without range or NaN checks, and fractional values such as 2.5 are kept
                ' exactly as given.
                Me._OrderNo = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "OrderNo")
                Me.ReportPropertyChanged("OrderNo")
            End Set
        End Property
        Private _OrderNo As Global.System.Double

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property Unit() As Global.System.String
            Get
                Return Me._Unit
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("Unit")
                ' Unit is required like Code: only Nothing is rejected, so an empty string is
                ' stored.
                Me._Unit = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        Private _Unit As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property Scale() As Global.System.Int32
            Get
                Return Me._Scale
            End Get
            Set(ByVal value As Global.System.Int32)
                Me.ReportPropertyChanging("Scale")
                ' Int32 with no range check; negative values and 0 are stored unchanged.
                Me._Scale = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Scale")
                Me.ReportPropertyChanged("Scale")
            End Set
        End Property
        Private _Scale As Global.System.Int32

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute()> _
        <SoapIgnoreAttribute()> _
        <DataMemberAttribute()> _
        <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1ProjectLocation", "Project1")> _
        Public Property Project1() As Project1
            Get
                ' Returns the Value of the Project1 reference, which is Nothing when no parent is
                ' attached or loaded.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLocation", "Project1").Value
            End Get
            Set(ByVal value As Project1)
                ' Setting Value replaces the parent, or detaches it when Nothing, and the
                ' relationship manager updates the Project1 end of the association.
                CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLocation", "Project1").Value = value
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false)> _
        <DataMemberAttribute()> _
        Public Property Project1Reference() As Global.System.Data.Objects.DataClasses.EntityReference(Of Project1)
            Get
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLocation", "Project1")
            End Get
            Set(ByVal value As Global.System.Data.Objects.DataClasses.EntityReference(Of Project1))
                ' A Nothing reference is ignored. A non-null one is attached through
                ' InitializeRelatedReference so DataContract deserialization can restore the link.
                If (Not (value) Is Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLocation", "Project1", value)
                End If
            End Set
        End Property

    End Class

End Namespace
