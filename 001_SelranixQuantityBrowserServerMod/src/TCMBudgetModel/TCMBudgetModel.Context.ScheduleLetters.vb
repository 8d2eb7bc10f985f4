' Defines one Entity Framework entity for a schedule letter row. It bundles ten non-nullable key
' columns with several nullable descriptive, quantity, hour and date columns. Callers build a
' fully keyed instance through the shared factory. Afterwards they read and write the properties.
' Each setter brackets its field write with ReportPropertyChanging and ReportPropertyChanged so
' the object context's change tracking sees every edit. Key setters skip both notifications when
' the assigned value equals the stored one, while non-key setters always report.
Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Data.EntityClient
Imports System.Xml.Serialization
Imports System.Runtime.Serialization


Namespace TCMBudgetModel

    ''' <summary>
    ''' Serializable permits binary serialization, and DataContract with IsReference True makes data
    ''' contract serialization keep object identity, so one instance reached twice in a graph is
    ''' written once. Inheriting EntityObject supplies the change reporting and entity key plumbing
    ''' used by every setter below.
    ''' </summary>
    <Serializable()>  _
    <EdmEntityType(NamespaceName:="TCMBudgetModel", Name:="QScheduleLetter")>  _
    <DataContract(IsReference:=True)>  _
    Public Class QScheduleLetter
        Inherits EntityObject
    
    #Region "Factory Method"
    
        '''<summary>
        '''Create a new QScheduleLetter object.
        '''</summary>
        '''<param name="projekti_ID">Initial value of Projekti_ID.</param>
        '''<param name="letter_ID">Initial value of Letter_ID.</param>
        '''<param name="code">Initial value of Code.</param>
        '''<param name="quantityLocked">Initial value of QuantityLocked.</param>
        '''<param name="locked">Initial value of Locked.</param>
        '''<param name="capacity">Initial value of Capacity.</param>
        '''<param name="workingConsumption">Initial value of WorkingConsumption.</param>
        '''<param name="userName">Initial value of UserName.</param>
        '''<param name="scheduleQuantity">Initial value of ScheduleQuantity.</param>
        '''<param name="duration">Initial value of Duration.</param>
        Public Shared Function CreateQScheduleLetter(ByVal projekti_ID As Integer, ByVal letter_ID As Integer, ByVal code As String, ByVal quantityLocked As Integer, ByVal locked As Integer, ByVal capacity As Double, ByVal workingConsumption As Double, ByVal userName As String, ByVal scheduleQuantity As Double, ByVal duration As Double) As QScheduleLetter
            ' The new instance starts with every field at its default (0, 0.0 or Nothing), and all
            ' ten arguments are assigned through the public properties rather than the fields. A
            ' String key passed as Nothing therefore reaches SetValidValue with nulls disallowed
            ' and fails there. For example, projekti_ID 5 differs from the default 0, so that
            ' assignment raises the Changing and Changed pair, while a letter_ID of 0 equals the
            ' default and is skipped by the guard.
            Dim qScheduleLetter As New QScheduleLetter
            qScheduleLetter.Projekti_ID = projekti_ID
            qScheduleLetter.Letter_ID = letter_ID
            qScheduleLetter.Code = code
            qScheduleLetter.QuantityLocked = quantityLocked
            qScheduleLetter.Locked = locked
            qScheduleLetter.Capacity = capacity
            qScheduleLetter.WorkingConsumption = workingConsumption
            qScheduleLetter.UserName = userName
            qScheduleLetter.ScheduleQuantity = scheduleQuantity
            ' The nullable columns are not set here and stay Nothing until assigned:
            ' ProjektiLitteraNimikkeisto_ID, Name, Unit, Quantity, KuaTotalHours, StartDate,
            ' EndDate, CreateTime, Muistio and TotalHours.
            qScheduleLetter.Duration = duration
            Return qScheduleLetter
        End Function
    
    #End Region
    #Region "Primitive Properties"
    
        ''' <summary>
        ''' This nullable foreign identifier is not part of the entity key, so its setter has no
        ''' equality guard and reports a change even when the same value is assigned again.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property ProjektiLitteraNimikkeisto_ID() As Global.System.Nullable(Of Integer)
            Get
                Return _ProjektiLitteraNimikkeisto_ID
            End Get
            Set
                 ' ReportPropertyChanging must run before the field is overwritten so the state
                 ' manager can capture the old value. ReportPropertyChanged then runs after the
                 ' write so the new value is recorded; swapping or dropping either call would
                 ' break original-value tracking.
                 Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _ProjektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)
    
        ''' <summary>
        ''' The entity key spans ten columns, namely each property whose attribute sets
        ''' EntityKeyProperty to true. Two rows are the same entity only when all ten match, so
        ''' editing any one of them changes the row's identity.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property Projekti_ID() As Integer
            Get
                Return _Projekti_ID
            End Get
            Set
                ' Key setters report only on an actual change, so re-assigning the current value,
                ' as the factory may do with defaults, leaves the entity's tracked state
                ' untouched.
                If (_Projekti_ID <> value) Then
                    Me.ReportPropertyChanging("Projekti_ID")
                    ' For value types SetValidValue returns the value as given; the property name
                    ' is passed for error reporting.
                    Me._Projekti_ID = StructuralObject.SetValidValue(value, "Projekti_ID")
                    Me.ReportPropertyChanged("Projekti_ID")
                End If
            End Set
        End Property
        Private _Projekti_ID As Integer
    
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property Letter_ID() As Integer
            Get
                Return _Letter_ID
            End Get
            Set
                If (_Letter_ID <> value) Then
                    Me.ReportPropertyChanging("Letter_ID")
                    Me._Letter_ID = StructuralObject.SetValidValue(value, "Letter_ID")
                    Me.ReportPropertyChanged("Letter_ID")
                End If
            End Set
        End Property
        Private _Letter_ID As Integer
    
        ''' <summary>
        ''' Code is a key column and, unlike Name and Unit, is declared non-nullable.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property Code() As String
            Get
                Return _Code
            End Get
            Set
                If (_Code <> value) Then
                    Me.ReportPropertyChanging("Code")
                    ' The False argument tells SetValidValue that Nothing is not allowed, so a
                    ' null assignment raises an exception instead of storing it.
                    Me._Code = StructuralObject.SetValidValue(value, false, "Code")
                    Me.ReportPropertyChanged("Code")
                End If
            End Set
        End Property
        Private _Code As String
    
        ''' <summary>
        ''' Passing True to SetValidValue accepts Nothing, matching IsNullable true in the
        ''' attribute.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value, true, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        Private _Name As String
    
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property Unit() As String
            Get
                Return _Unit
            End Get
            Set
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(value, true, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        Private _Unit As String
    
        ''' <summary>
        ''' Quantity is an optional Double separate from the required ScheduleQuantity key column;
        ''' nothing here derives one from the other.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property Quantity() As Global.System.Nullable(Of Double)
            Get
                Return _Quantity
            End Get
            Set
                Me.ReportPropertyChanging("Quantity")
                Me._Quantity = StructuralObject.SetValidValue(value, "Quantity")
                Me.ReportPropertyChanged("Quantity")
            End Set
        End Property
        Private _Quantity As Global.System.Nullable(Of Double)
    
        ''' <summary>
        ''' QuantityLocked and Locked are plain Integers in the key; the code places no range on
        ''' them, so any Integer is accepted.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property QuantityLocked() As Integer
            Get
                Return _QuantityLocked
            End Get
            Set
                If (_QuantityLocked <> value) Then
                    Me.ReportPropertyChanging("QuantityLocked")
                    Me._QuantityLocked = StructuralObject.SetValidValue(value, "QuantityLocked")
                    Me.ReportPropertyChanged("QuantityLocked")
                End If
            End Set
        End Property
        Private _QuantityLocked As Integer
    
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property Locked() As Integer
            Get
                Return _Locked
            End Get
            Set
                If (_Locked <> value) Then
                    Me.ReportPropertyChanging("Locked")
                    Me._Locked = StructuralObject.SetValidValue(value, "Locked")
                    Me.ReportPropertyChanged("Locked")
                End If
            End Set
        End Property
        Private _Locked As Integer
    
        ''' <summary>
        ''' The guard compares Doubles exactly, so a value differing only in the last bit still
        ''' counts as a change and is reported.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property Capacity() As Double
            Get
                Return _Capacity
            End Get
            Set
                If (_Capacity <> value) Then
                    Me.ReportPropertyChanging("Capacity")
                    Me._Capacity = StructuralObject.SetValidValue(value, "Capacity")
                    Me.ReportPropertyChanged("Capacity")
                End If
            End Set
        End Property
        Private _Capacity As Double
    
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property WorkingConsumption() As Double
            Get
                Return _WorkingConsumption
            End Get
            Set
                If (_WorkingConsumption <> value) Then
                    Me.ReportPropertyChanging("WorkingConsumption")
                    Me._WorkingConsumption = StructuralObject.SetValidValue(value, "WorkingConsumption")
                    Me.ReportPropertyChanged("WorkingConsumption")
                End If
            End Set
        End Property
        Private _WorkingConsumption As Double
    
        ''' <summary>
        ''' This nullable hours value is independent of TotalHours; neither setter reads or updates
        ''' any other property.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property KuaTotalHours() As Global.System.Nullable(Of Double)
            Get
                Return _KuaTotalHours
            End Get
            Set
                Me.ReportPropertyChanging("KuaTotalHours")
                Me._KuaTotalHours = StructuralObject.SetValidValue(value, "KuaTotalHours")
                Me.ReportPropertyChanged("KuaTotalHours")
            End Set
        End Property
        Private _KuaTotalHours As Global.System.Nullable(Of Double)
    
        ''' <summary>
        ''' StartDate and EndDate are stored separately with no check that the start precedes the
        ''' end; either may stay Nothing.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property StartDate() As Global.System.Nullable(Of Date)
            Get
                Return _StartDate
            End Get
            Set
                Me.ReportPropertyChanging("StartDate")
                Me._StartDate = StructuralObject.SetValidValue(value, "StartDate")
                Me.ReportPropertyChanged("StartDate")
            End Set
        End Property
        Private _StartDate As Global.System.Nullable(Of Date)
    
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property EndDate() As Global.System.Nullable(Of Date)
            Get
                Return _EndDate
            End Get
            Set
                Me.ReportPropertyChanging("EndDate")
                Me._EndDate = StructuralObject.SetValidValue(value, "EndDate")
                Me.ReportPropertyChanged("EndDate")
            End Set
        End Property
        Private _EndDate As Global.System.Nullable(Of Date)
    
        ''' <summary>
        ''' UserName belongs to the key, so the same letter under different user names forms
        ''' distinct entities. Like Code, it rejects Nothing through SetValidValue.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property UserName() As String
            Get
                Return _UserName
            End Get
            Set
                If (_UserName <> value) Then
                    Me.ReportPropertyChanging("UserName")
                    Me._UserName = StructuralObject.SetValidValue(value, false, "UserName")
                    Me.ReportPropertyChanged("UserName")
                End If
            End Set
        End Property
        Private _UserName As String
    
        ''' <summary>
        ''' CreateTime is an ordinary nullable column. It is not filled automatically by the factory
        ''' or the setter, so it stays Nothing unless a caller assigns it.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property CreateTime() As Global.System.Nullable(Of Date)
            Get
                Return _CreateTime
            End Get
            Set
                Me.ReportPropertyChanging("CreateTime")
                Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As Global.System.Nullable(Of Date)
    
        ''' <summary>
        ''' ScheduleQuantity is required and keyed, and the factory always supplies it.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property ScheduleQuantity() As Double
            Get
                Return _ScheduleQuantity
            End Get
            Set
                If (_ScheduleQuantity <> value) Then
                    Me.ReportPropertyChanging("ScheduleQuantity")
                    Me._ScheduleQuantity = StructuralObject.SetValidValue(value, "ScheduleQuantity")
                    Me.ReportPropertyChanged("ScheduleQuantity")
                End If
            End Set
        End Property
        Private _ScheduleQuantity As Double
    
        ''' <summary>
        ''' Muistio is free text that accepts Nothing and, having no equality guard, reports a
        ''' change on every assignment.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property Muistio() As String
            Get
                Return _Muistio
            End Get
            Set
                Me.ReportPropertyChanging("Muistio")
                Me._Muistio = StructuralObject.SetValidValue(value, true, "Muistio")
                Me.ReportPropertyChanged("Muistio")
            End Set
        End Property
        Private _Muistio As String
    
        ''' <summary>
        ''' Duration is a keyed Double with no unit or range enforced here, so zero and negative
        ''' values are stored as given.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false)>  _
        <DataMember()>  _
        Public Property Duration() As Double
            Get
                Return _Duration
            End Get
            Set
                If (_Duration <> value) Then
                    Me.ReportPropertyChanging("Duration")
                    Me._Duration = StructuralObject.SetValidValue(value, "Duration")
                    Me.ReportPropertyChanged("Duration")
                End If
            End Set
        End Property
        Private _Duration As Double
    
        ''' <summary>
        ''' TotalHours is stored as supplied and is not computed from Duration, Capacity or
        ''' WorkingConsumption anywhere in this class.
        ''' </summary>
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true)>  _
        <DataMember()>  _
        Public Property TotalHours() As Global.System.Nullable(Of Double)
            Get
                Return _TotalHours
            End Get
            Set
                Me.ReportPropertyChanging("TotalHours")
                Me._TotalHours = StructuralObject.SetValidValue(value, "TotalHours")
                Me.ReportPropertyChanged("TotalHours")
            End Set
        End Property
        Private _TotalHours As Global.System.Nullable(Of Double)
    
    #End Region

    End Class

End Namespace
