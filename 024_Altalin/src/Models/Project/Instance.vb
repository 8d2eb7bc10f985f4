' Base for every project instance. It tracks a quantity that is either a single scalar or split
' across location codes, links the instance to a parent instance and a ProjectModel, and guards
' writes with a key-based lock. Lock and Unlock call PropagateReadOnly, and setting ProjectModel
' calls PropagateProjectModel, so subclasses can pass that state on to what they own. Context
' works out the running mode from the two links, and Locations resolves codes only in Model or
' Managed context, which in turn gates writes to the default location. When the parent is a
' BuildingElementInstance whose child template marks this code as a factor, Quantity and
' QuantitiesByLocation are derived from the parent's values times that factor instead of from
' stored data.
Namespace Models.Project
Public MustInherit Class Instance
    Implements Interfaces.IWithModelContext, Interfaces.IWithModelLock
#Region "IWithModelLock Implementation"
    Private bReadOnly As Boolean = False
    ''' <summary>
    ''' Key given to the last Lock. It is Protected so subclasses can read it, and a successful
    ''' Unlock clears it to "".
    ''' </summary>
    Protected sLockKey As String = ""
    ''' <summary>
    ''' Hook run after the lock state changes, letting subclasses lock or unlock whatever they own.
    ''' </summary>
    Protected MustOverride Sub PropagateReadOnly(ByVal Value As Boolean)
    Public ReadOnly Property IsReadOnly() As Boolean Implements Interfaces.IWithModelLock.IsReadOnly
        Get
            Return bReadOnly
        End Get
    End Property
    ''' <summary>
    ''' Always succeeds and replaces any earlier key, so only the most recent key can unlock. The
    ''' subclass hook runs after the flag is already set.
    ''' </summary>
    Public Function Lock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Lock
        bReadOnly = True
        sLockKey = Key
        Me.PropagateReadOnly(True)
        Return True
    End Function
    Public Function Unlock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Unlock
        ' A wrong key leaves the instance locked, and PropagateReadOnly is not called.
        If sLockKey = Key Then
            bReadOnly = False
            sLockKey = ""
            Me.PropagateReadOnly(False)
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    Public Sub New()
        MyBase.New()
        ' Gives TemplateReference, the scalar quantity and the location dictionary non-Nothing
        ' values before anything else touches them.
        Me.EmptyInitialization()
    End Sub
    Public Sub New(ByRef Template As Altalin.Models.Library.AssemblyTemplate)
        MyBase.New()
        Me.EmptyInitialization()
        ' A Nothing template keeps the Unknown placeholder reference set by EmptyInitialization.
        If Not Template Is Nothing Then
            Me.oTemplateReference = New Altalin.Models.Library.TemplateReference(Template)
        End If
    End Sub
    Public Sub New(ByRef Template As Altalin.Models.Library.ItemTemplate)
        MyBase.New()
        Me.EmptyInitialization()
        If Not Template Is Nothing Then
            Me.oTemplateReference = New Altalin.Models.Library.TemplateReference(Template)
        End If
    End Sub

#Region "Execution context & Project model"
    ''' <summary>
    ''' Starting state is a zero scalar quantity and an empty location dictionary.
    ''' HasQuantitiesByLocation is therefore False, and Quantity reads 0 until values are added.
    ''' </summary>
    Private Sub EmptyInitialization()
        Me.oTemplateReference = New Library.TemplateReference(Enumerations.TemplateType.Unknown, "", "")
        Me.oQuantity = New Quantity(0)
        Me.oQuantityByLocation = New QuantityByLocationDictionary
    End Sub
    Public ReadOnly Property Context() As Enumerations.ModelContext Implements Interfaces.IWithModelContext.Context
        Get
            ' A ProjectModel link wins over a parent link. With a model, the result is Managed if
            ' the model itself is Managed and Model otherwise. Without one, it is Parent when a
            ' parent instance is set and StandAlone when neither link is set.
            If Me.oProjectModel Is Nothing Then
                If Me.oParentInstance Is Nothing Then
                    Return Enumerations.ModelContext.StandAlone
                Else
                    Return Enumerations.ModelContext.Parent
                End If
            Else
                If Me.oProjectModel.Context = Enumerations.ModelContext.Managed Then
                    Return Enumerations.ModelContext.Managed
                Else
                    Return Enumerations.ModelContext.Model
                End If
            End If
        End Get
    End Property
#End Region

#Region "Public Properties"
    Public Property Description() As String
        Get
            Return Me.sDescription
        End Get
        Set(ByVal value As String)
            If Not Me.IsReadOnly Then
                Me.sDescription = value
            End If
        End Set
    End Property
    Private sDescription As String
    Public Property TemplateReference() As Library.TemplateReference
        Get
            Return oTemplateReference
        End Get
        Set(ByVal value As Library.TemplateReference)
            If Not Me.IsReadOnly Then
                ' Nothing is ignored, so TemplateReference cannot become Nothing through this
                ' setter.
                If Not value Is Nothing Then
                    oTemplateReference = value
                End If
            End If
        End Set
    End Property
    Private oTemplateReference As Altalin.Models.Library.TemplateReference
    Public ReadOnly Property QuantityType() As Enumerations.QuantityType
        Get
            ' Only a BuildingElementInstance parent supplies a type, read from its child component
            ' template under this instance's TemplateCode. Any other parent, or no parent, gives
            ' Unknown.
            If Me.ParentInstance Is Nothing Then
                Return Enumerations.QuantityType.Unknown
            Else
                If TypeOf Me.ParentInstance Is BuildingElementInstance Then
                    Return CType(Me.ParentInstance, BuildingElementInstance).Template.ChildComponentTemplates.Item(Me.TemplateReference.TemplateCode).QuantityType
                Else
                    Return Enumerations.QuantityType.Unknown
                End If
            End If
        End Get
    End Property

    Public Sub ClearQuantity()
        ' Does nothing while locked. The default location code is kept, but HasDefaultLocation
        ' turns False because no locations remain.
        If Me.IsReadOnly Then Exit Sub
        Me.oQuantity = New Quantity(0)
        Me.oQuantityByLocation = New QuantityByLocationDictionary
    End Sub
    Public Property Quantity() As Double
        Get
            ' Starts as Fixed and switches to Factor only when the parent's child component
            ' template says so. No other type is chosen here.
            Dim QuantityType As Enumerations.QuantityType = Enumerations.QuantityType.Fixed
            Dim QuantityFactor As Double
            If Not Me.ParentInstance Is Nothing Then
                If TypeOf Me.ParentInstance Is BuildingElementInstance Then
                    'Check if code of child component exists in parent component
                    Dim CTemplate As Altalin.Models.Library.ChildComponentTemplate = CType(Me.ParentInstance, BuildingElementInstance).Template.ChildComponentTemplates.Item(Me.TemplateReference.TemplateCode)
                    If CTemplate.QuantityType = Enumerations.QuantityType.Factor Then
                        QuantityType = Enumerations.QuantityType.Factor
                        QuantityFactor = CTemplate.Factor
                    End If
                End If
            End If
            Select Case QuantityType
                Case Enumerations.QuantityType.Fixed
                    'Calculate total
                    If Me.HasQuantitiesByLocation Then
                        Dim SumQty As Double = 0
                        Dim DEntry As DictionaryEntry
                        For Each DEntry In Me.QuantitiesByLocation
                            SumQty += CType(DEntry.Value, LocationQuantity).d
                        Next
                        Return SumQty
                    Else
                        Return Me.oQuantity.d
                    End If
                Case Enumerations.QuantityType.Factor
                    'Calls ParentInstance.Quantity
                    'Returns instance quantity factor based on Parent instance Quantity without location data
                    Return Me.ParentInstance.Quantity * QuantityFactor
                Case Else
                    Return 0
            End Select
        End Get
        Set(ByVal value As Double)
            'Not allowed if ReadOnly mode
            If Not Me.IsReadOnly Then
                'Exists Quantities by location, must use DefaultLocation
                If Me.HasQuantitiesByLocation Then
                    'CSet quantity correlates to default location
                    If Me.HasDefaultLocation Then
                        ' Only the default location is overwritten. With locations A=3 (the
                        ' default) and B=4, setting 10 makes the getter return 14, not 10. When
                        ' the type is Factor, the getter ignores whatever is written here.
                        Me.DefaultLocation.d = value
                    Else
                        'Not possibile to set value
                        Exit Property
                    End If
                Else
                    'Not exists quantities by location: quantity is still scalar
                    Me.oQuantity.d = value
                End If
            Else
                'readinmode
                Exit Property
            End If
        End Set
    End Property
    Public ReadOnly Property QuantitiesByDesignEntity() As DesignEntityQuantityCollection
        Get
            ' Entities from every location go through a DesignEntityQuantityDictionary, so a
            ' handle that appears in several locations comes out once, merged by that dictionary's
            ' Add. Without location data, the scalar quantity's own entities are returned.
            If HasQuantitiesByLocation Then
                'internal quantity is by location, return by design entity
                Dim DEQD As New DesignEntityQuantityDictionary
                Dim DEntry As DictionaryEntry
                Dim LQ As LocationQuantity
                For Each DEntry In Me.oQuantityByLocation
                    LQ = CType(DEntry.Value, LocationQuantity)

                    'Add Design Entities grouping by their Handle
                    Dim Q As DesignEntityQuantity
                    For Each Q In LQ.DesignEntityDictionary.Values
                        DEQD.Add(Q)
                    Next
                Next
                Return DEQD.Values
            Else
                'the internal quantity is scalar
                Return Me.oQuantity.DesignEntityDictionary.Values
            End If
        End Get
    End Property

    Public Function AddQuantity(ByVal QuantityToAdd As Quantity) As Boolean
        If QuantityToAdd Is Nothing Then
            Return False
        End If
        ' Goes to the default location when location data exists, returning False if none is set
        ' or resolvable. Otherwise the quantity is added into the scalar, and that call's result
        ' is returned.
        If Me.HasQuantitiesByLocation Then
            If Me.HasDefaultLocation Then
                Me.DefaultLocation.AddQuantity(QuantityToAdd)
                Return True
            Else
                Return False
            End If
        Else
            Return Me.oQuantity.AddQuantity(QuantityToAdd)
        End If
    End Function
    Public ReadOnly Property HasQuantitiesByLocation() As Boolean
        Get
            ' Looks only at the stored location dictionary, never at the factor-derived view that
            ' QuantitiesByLocation may return.
            If Me.oQuantityByLocation Is Nothing Then
                Return False
            ElseIf Me.oQuantityByLocation.Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public ReadOnly Property HasDefaultLocation() As Boolean
        Get
            ' Requires stored location data, a non-empty default code, and that code among
            ' Locations. Locations is empty outside Model and Managed context, so for StandAlone
            ' and Parent instances this is False. Once such an instance has locations, the
            ' Quantity setter and AddQuantity cannot write.
            If Not Me.HasQuantitiesByLocation Then
                Return False
            Else
                If Me.sDefaultLocationCode = "" Then
                    Return False
                Else
                    Return Me.Locations.ContainsKey(Me.sDefaultLocationCode)
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property DefaultLocation() As LocationQuantity
        Get
            If Not Me.HasDefaultLocation Then
                Return Nothing
            Else
                Return Me.QuantitiesByLocation.Item(Me.sDefaultLocationCode)
            End If
        End Get
    End Property
    Public ReadOnly Property DefaultLocationCode() As String
        Get
            Return Me.sDefaultLocationCode
        End Get
    End Property

    Public ReadOnly Property QuantitiesByLocation() As QuantityByLocationDictionary
        Get
            Dim Result As QuantityByLocationDictionary
            'Choose based on quantity type
            Select Case Me.QuantityType
                Case Enumerations.QuantityType.Factor
                    'Calculate from parent instance quantity by location
                    If TypeOf Me.ParentInstance Is BuildingElementInstance Then
                        Dim ParentComponent As BuildingElementInstance = CType(Me.ParentInstance, BuildingElementInstance)

                        Dim QuantityFactor As Double = ParentComponent.Template.ChildComponentTemplates.Item(Me.TemplateReference.TemplateCode).Factor
                        Result = New QuantityByLocationDictionary
                        Dim DEntry As DictionaryEntry
                        Dim LocationCode As String
                        Dim LocationQty As Double
                        For Each DEntry In ParentComponent.QuantitiesByLocation

                            LocationCode = CStr(DEntry.Key)
                            ' Each parent location's amount is scaled by the factor. For example,
                            ' parent location A at 20 with Factor 0.25 yields A at 5.
                            LocationQty = CType(DEntry.Value, Altalin.Models.Project.LocationQuantity).d * QuantityFactor
                            Result.Add(LocationCode, LocationQty)
                        Next
                        Return Result
                    Else
                        Return New QuantityByLocationDictionary
                    End If
                Case Else
                    If Me.oQuantityByLocation Is Nothing Then
                        Me.oQuantityByLocation = New QuantityByLocationDictionary
                    End If
                    Return Me.oQuantityByLocation
            End Select
        End Get
    End Property
    Public Function SetQuantityForLocation(ByVal LocationCode As String, ByVal Quantity As Double) As Boolean
        If Me.IsReadOnly Then
            Return False
        Else
            ' The Set overloads use the dictionary's two-argument Add, while the Add overloads
            ' pass True as a third argument. All four write straight to the stored dictionary, not
            ' to the factor-derived view.
            Return Me.oQuantityByLocation.Add(LocationCode, Quantity)
        End If
    End Function
    Public Function AddQuantityForLocation(ByVal LocationCode As String, ByVal Quantity As Double) As Boolean
        If Me.IsReadOnly Then
            Return False
        Else
            Return Me.oQuantityByLocation.Add(LocationCode, Quantity, True)
        End If
    End Function
    Public Function SetQuantityForLocation(ByVal LocationCode As String, ByRef TheLocationQuantity As LocationQuantity) As Boolean
        If Me.IsReadOnly Then
            Return False
        Else
            Return Me.oQuantityByLocation.Add(LocationCode, TheLocationQuantity)
        End If
    End Function
    Public Function AddQuantityForLocation(ByVal LocationCode As String, ByRef TheLocationQuantity As LocationQuantity) As Boolean
        If Me.IsReadOnly Then
            Return False
        Else
            Return Me.oQuantityByLocation.Add(LocationCode, TheLocationQuantity, True)
        End If
    End Function
    Public Function RemoveQuantityFromLocation(ByVal LocationCode As String) As Boolean
        If Me.IsReadOnly Then
            Return False
        End If
        If Me.QuantitiesByLocation.Remove(LocationCode) Then
            'Remove was successful
            If Not Me.HasQuantitiesByLocation Then
                ' Once the last location is gone, the scalar is reset so Quantity cannot fall back
                ' to an old value. A scalar of 5, later replaced by locations that are then all
                ' removed, reads 0 rather than 5.
                Me.oQuantity = New Quantity(0)
            End If
            Return True
        Else
            'Remove wasn't succesful
            Return False
        End If
    End Function
    ''' <summary>
    ''' Accepts only a code found in Locations. It fails outside Model and Managed context, and for
    ''' any code the ProjectModel's LocationDictionary does not know or that has no stored quantity.
    ''' </summary>
    Public Function SetDefaultLocation(ByVal LocationCode As String) As Boolean
        If LocationCode Is Nothing Then
            Return False
        ElseIf LocationCode = "" Then
            Return False
        ElseIf Not Me.Locations.ContainsKey(LocationCode) Then
            Return False
        Else
            Me.sDefaultLocationCode = LocationCode
            Return True
        End If
    End Function
    Public ReadOnly Property Locations() As LocationDictionary
        Get
            ' Built fresh on each call from the stored location codes, keeping only those known to
            ' the ProjectModel's LocationDictionary. Unknown codes are left out without notice.
            Dim ReturnedList As New LocationDictionary
            If Me.Context = Enumerations.ModelContext.Model Or
               Me.Context = Enumerations.ModelContext.Managed Then
                If Not Me.ProjectModel Is Nothing Then
                    'Creates a dictionary that contains the locations coherent with the location keys, if exists in locationdictionary of projectmodel
                    Dim DEntry As DictionaryEntry
                    For Each DEntry In Me.oQuantityByLocation
                        If Me.ProjectModel.LocationDictionary.ContainsKey(CStr(DEntry.Key)) Then
                            ReturnedList.Add(Me.ProjectModel.LocationDictionary(CStr(DEntry.Key)))
                        End If
                    Next
                End If
            End If

            Return ReturnedList
        End Get
    End Property

    ''' <summary>
    ''' Scalar quantity used when no location data exists. It is kept but ignored by the Quantity
    ''' getter while locations are present.
    ''' </summary>
    Private oQuantity As Quantity
    Private oQuantityByLocation As QuantityByLocationDictionary
    ''' <summary>
    ''' Default location code. It counts only while it also appears in Locations.
    ''' </summary>
    Private sDefaultLocationCode As String = ""

    Friend Property ProjectModel() As ProjectModel
        Get
            Return oProjectModel
        End Get
        Set(ByVal value As ProjectModel)
            ' Unlike most setters, this one applies even while locked. It always calls
            ' PropagateProjectModel so subclasses can pass the model on.
            oProjectModel = value
            Me.PropagateProjectModel()
        End Set
    End Property
    Friend MustOverride Sub PropagateProjectModel()
    Private oProjectModel As ProjectModel

    Friend Property ParentInstance() As Instance
        Get
            Return Me.oParentInstance
        End Get
        Set(ByVal value As Instance)
            If Not Me.IsReadOnly Then
                ' Adopts the parent's ProjectModel only when the parent has one, and writes the
                ' field directly, so PropagateProjectModel is not called. A parent without a model
                ' leaves any existing link unchanged.
                Me.oParentInstance = value
                If Not Me.oParentInstance Is Nothing Then
                    If Not Me.oParentInstance.oProjectModel Is Nothing Then
                        Me.oProjectModel = Me.oParentInstance.ProjectModel
                    End If
                End If
            End If
        End Set
    End Property
    Private oParentInstance As Instance
#End Region




End Class
End Namespace
