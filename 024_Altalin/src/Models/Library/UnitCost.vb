' Defines library cost and unit items: a cost per unit with currency and reference quantity,
' per-cost-group breakdown entries that each own such a cost and a set of group references, unit
' definitions with type, name and conversion factor, and labor time per unit expressed in a time
' unit. Breakdown entries and unit definitions live in dictionaries keyed by a normalized code,
' and each dictionary hands out detached list snapshots through Values. UnitCost, UnitDefinition
' and UnitLabor take their context from the parent they are given, so the parent must be set or
' propagated before context-dependent lookups give useful results. Locking runs from an item down
' to its owned children through the PropagateModelLock overrides, and most setters silently drop
' writes once the item is read-only.
Imports Altalin.Utilities.Tools
Imports Altalin.Enumerations
Imports Altalin.Utilities
Imports Altalin.Models

Namespace Models.Library


#Region "UnitCost"
    Public Class UnitCost
        Inherits ModelItemBase

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The parent goes through the ParentItem property rather than the field, so the context is
        ''' derived from the parent right at construction.
        ''' </summary>
        Public Sub New(ByRef ParentItem As Models.ModelItemBase)
            MyBase.New()
            Me.ParentItem = ParentItem
        End Sub
#End Region

#Region "Public functions"

#End Region

#Region "Clone functions"
        ''' <summary>
        ''' Only the three values are copied. The clone has no parent, so it keeps the default
        ''' stand-alone context, and as a new instance it is not read-only even when this cost is
        ''' locked.
        ''' </summary>
        Protected Overrides Function GetClone() As Object
            Return New UnitCost With {
                .CostPerUnit = Me.CostPerUnit,
                .Currency = Me.Currency,
                .BasedOnQuantity = Me.BasedOnQuantity}
        End Function
#End Region

#Region "Lock functions"
        ''' <summary>
        ''' A cost owns no lockable children, so propagation always agrees and ModelItemBase.Lock
        ''' only depends on this cost not being read-only already.
        ''' </summary>
        Friend Overrides Function PropagateModelLock(Key As String) As Boolean
            Return True
        End Function
        Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
            Return True
        End Function
#End Region

#Region "Analysis functions"

        ''' <summary>
        ''' Field-by-field equality: both quantities go through NumbersAreIdentical with 4 as its
        ''' precision argument and the currency through StringsAreIdentical; the first difference
        ''' returns False. CompareWith must not be Nothing.
        ''' </summary>
        Friend Function IsIdentical(ByRef CompareWith As UnitCost) As Boolean
            If Not NumbersAreIdentical(CostPerUnit, CompareWith.CostPerUnit, 4) Then Return False
            If Not StringsAreIdentical(Currency, CompareWith.Currency) Then Return False
            If Not NumbersAreIdentical(BasedOnQuantity, CompareWith.BasedOnQuantity, 4) Then Return False
            Return True
        End Function

#End Region

#Region "Properties"

        Private dCostPerUnit As Double
        Public Property CostPerUnit() As Double
            Get
                Return dCostPerUnit
            End Get
            Set(ByVal value As Double)
                ' Writes on a locked cost are dropped without an error, so the setter gives no
                ' sign of whether the value took effect; the same holds for Currency and
                ' BasedOnQuantity.
                If Me.IsReadOnly Then Return
                dCostPerUnit = value
            End Set
        End Property

        Private sCurrency As String
        Public Property Currency() As String
            Get
                Return sCurrency
            End Get
            Set(ByVal value As String)
                If Me.IsReadOnly Then Return
                sCurrency = value
            End Set
        End Property

        Private dBasedOnQuantity As Double
        Public Property BasedOnQuantity() As Double
            Get
                Return dBasedOnQuantity
            End Get
            Set(ByVal value As Double)
                If Me.IsReadOnly Then Return
                dBasedOnQuantity = value
            End Set
        End Property

        ''' <summary>
        ''' Back-reference to the owning item; GetClone does not copy it.
        ''' </summary>
        Private oParentItem As ModelItemBase
        Friend Property ParentItem() As ModelItemBase
            Get
                Return oParentItem
            End Get
            Set(ByVal value As ModelItemBase)

                ' A locked cost keeps its old parent and context, so re-parenting it from a
                ' breakdown item has no effect while it is locked.
                If Me.IsReadOnly Then Return

                oParentItem = value
                ' Clearing the parent returns the cost to StandAlone.
                If oParentItem Is Nothing Then
                    Me.SetContext(ModelContext.StandAlone)
                    Return
                End If
                ' The context follows the parent: a StandAlone or Parent owner makes this cost
                ' Parent, List, Model and Managed carry over unchanged, and any other value gives
                ' Unknown. For example, an owner in Managed context yields Managed here.
                Select Case oParentItem.Context
                    Case ModelContext.StandAlone, ModelContext.Parent
                        Me.SetContext(ModelContext.Parent)
                        Return
                    Case ModelContext.List
                        Me.SetContext(ModelContext.List)
                        Return
                    Case ModelContext.Model
                        Me.SetContext(ModelContext.Model)
                        Return
                    Case ModelContext.Managed
                        Me.SetContext(ModelContext.Managed)
                        Return
                    Case Else
                        Me.SetContext(ModelContext.Unknown)
                        Return
                End Select
            End Set
        End Property
#End Region

    End Class
#End Region

    ''' <summary>
    ''' Detached list of breakdown items; Add is Friend, so code outside the assembly can only read,
    ''' search and copy it.
    ''' </summary>
    Public Class UnitCostBreakdownCollection
        Inherits System.Collections.ReadOnlyCollectionBase

        Friend Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Exceptions from the inner list are turned into False; Nothing is accepted and stored as
        ''' an entry.
        ''' </summary>
        Friend Function Add(ByRef TheUnitCostBreakdown As UnitCostBreakdownItem) As Boolean
            Try
                InnerList.Add(TheUnitCostBreakdown)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' The index must lie inside the list; the inner list throws otherwise.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As UnitCostBreakdownItem
            Get
                Return CType(InnerList.Item(Index), UnitCostBreakdownItem)
            End Get
        End Property

        Public Function IndexOf(ByVal Value As UnitCostBreakdownItem) As Integer
            Return InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As UnitCostBreakdownItem) As Boolean
            Return InnerList.Contains(Value)
        End Function

        Public Sub CopyTo(ByRef array As UnitCostBreakdownItem(), ByVal index As Integer)
            InnerList.CopyTo(array, index)
        End Sub
    End Class
#Region "Dictionary"

#Region "Unit cost breakdown dictionary"
    ''' <summary>
    ''' Breakdown entries keyed by the normalized cost group code, so each normalized code appears
    ''' at most once.
    ''' </summary>
    Public Class UnitCostBreakdownDictionary
        Inherits LibraryModelChildDictionaryBase


#Region "Constructors"
        Public Sub New()
            MyBase.new()
        End Sub
        Public Sub New(ByRef ParentItem As LibraryModelItemBase)
            MyBase.new(ParentItem)
        End Sub
#End Region

#Region "Functions"

#End Region

#Region "Clone function"
        ''' <summary>
        ''' Deep copy: each entry is cloned and passed through Add, which recomputes the key from
        ''' the clone's CostGroupCode and points the clone at the new dictionary. The new dictionary
        ''' is built with the parameterless constructor, so no parent item is passed to it.
        ''' </summary>
        Protected Overrides Function GetClone() As Object
            Dim oClone As New UnitCostBreakdownDictionary
            Dim oEnum As IDictionaryEnumerator = Me.Dictionary.GetEnumerator
            While oEnum.MoveNext
                Dim oEntry As DictionaryEntry = CType(oEnum.Current, DictionaryEntry)
                oClone.Add(CType(CType(oEntry.Value, UnitCostBreakdownItem).Clone, UnitCostBreakdownItem))
            End While
            Return oClone
        End Function
#End Region

#Region "Lock functions"
#End Region

#Region "Propagators"
        ''' <summary>
        ''' Re-attaches every stored entry to this dictionary; Add does the same for a single entry.
        ''' </summary>
        Friend Overrides Sub PropagateParentItem()
            Dim oEnum As IDictionaryEnumerator = Me.Dictionary.GetEnumerator
            While oEnum.MoveNext
                Dim oEntry As DictionaryEntry = CType(oEnum.Current, DictionaryEntry)
                CType(oEntry.Value, UnitCostBreakdownItem).ParentDictionary = Me
            End While
        End Sub

#End Region


#Region "Collection operators Add Remove Items Keys"
        ''' <summary>
        ''' Returns False without change when the dictionary is locked, the item is Nothing or its
        ''' code is empty. An unset code field is Nothing, which Visual Basic string comparison
        ''' treats as equal to an empty string, so such items are rejected as well.
        ''' </summary>
        Public Function Add(ByRef Item As UnitCostBreakdownItem) As Boolean
            'validators
            If Me.IsReadOnly Then Return False
            If Item Is Nothing Then Return False
            If Item.CostGroupCode = "" Then Return False
            'assign parent
            Item.ParentDictionary = Me
            'add
            Dim Key As String = GetNormalizedKey(Item.CostGroupCode)
            ' An item whose normalized code matches an existing key replaces that entry, and the
            ' replaced item keeps its ParentDictionary. Example: adding two items for the same
            ' cost group leaves only the second stored, and both calls return True.
            If Me.Dictionary.Contains(Key) Then
                Me.Dictionary.Item(Key) = Item
            Else
                Me.Dictionary.Add(Key, Item)
            End If
            Return True
        End Function

        ''' <summary>
        ''' Removal goes by code, not identity, so any item carrying the same cost group code
        ''' removes the stored one; the base Remove receives the code as is.
        ''' </summary>
        Public Function Remove(ByRef Item As UnitCostBreakdownItem) As Boolean
            'validators
            If Item Is Nothing Then Return False
            If Item.CostGroupCode = "" Then Return False
            Return MyBase.Remove(Item.CostGroupCode)
        End Function

        ''' <summary>
        ''' The requested code is normalized the same way as in Add, so any spelling that normalizes
        ''' to the stored key finds it; an empty or unknown code gives Nothing rather than an error.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal CostGroupCode As String) As UnitCostBreakdownItem
            Get
                If CostGroupCode = "" Then Return Nothing
                Dim Key As String = GetNormalizedKey(CostGroupCode)
                If Dictionary.Contains(Key) Then
                    Return CType(Dictionary(Key), UnitCostBreakdownItem)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A new collection is built on each call, so later adds or removals do not show in it,
        ''' while the items themselves are shared with the dictionary. Order follows the hashtable
        ''' enumeration, not insertion order.
        ''' </summary>
        Public ReadOnly Property Values() As UnitCostBreakdownCollection
            Get
                Dim theCollection As New UnitCostBreakdownCollection
                Dim oEnum As IDictionaryEnumerator = Dictionary.GetEnumerator
                While oEnum.MoveNext
                    Dim oEntry As DictionaryEntry = CType(oEnum.Current, DictionaryEntry)
                    theCollection.Add(CType(oEntry.Value, UnitCostBreakdownItem))
                End While
                Return theCollection
            End Get
        End Property

#End Region

    End Class
#End Region

#End Region

#Region "UnitCostBreakdownItem"
    ''' <summary>
    ''' One cost group's share of a unit cost: the cost group code, an owned UnitCost and the group
    ''' references.
    ''' </summary>
    Public Class UnitCostBreakdownItem
        Inherits LibraryModelChildItemBase

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "Clone functions"
        Protected Overrides Function GetClone() As Object
            ' The private code field is set directly, and the owned UnitCost is deep-cloned; the
            ' cloned UnitCost has no parent until PropagateParentItem runs on the new item.
            Dim oClone As New UnitCostBreakdownItem With {
                .sCostGroupCode = Me.CostGroupCode,
                .UnitCost = CType(Me.UnitCost.Clone, UnitCost)}
            ' Groups has no setter, so the cloned handler is installed through SetGroupReferences.
            Dim oNewGroupReferences As GroupReferenceHandler = CType(Groups.Clone, GroupReferenceHandler)
            oClone.SetGroupReferences(oNewGroupReferences)
            Return oClone
        End Function
#End Region

#Region "Lock functions"
        ''' <summary>
        ''' Every child is tried even after one has refused, and the result is False if any refused.
        ''' Children that did lock stay locked. Without a cost group in the library there is none to
        ''' lock.
        ''' </summary>
        Friend Overrides Function PropagateModelLock(Key As String) As Boolean
            ' CostGroup resolves only in Model or Managed context with a library model present, so
            ' otherwise the first term is True and only UnitCost and Groups are actually locked.
            Dim Result As Boolean = Me.CostGroup Is Nothing OrElse Me.CostGroup.Lock(Key)
            If Not (Me.UnitCost.Lock(Key)) Then Result = False
            If Not (Groups.Lock(Key)) Then Result = False
            Return Result
        End Function

        Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
            ' Mirrors the lock: each of the three children is asked to unlock with the same key,
            ' and one refusal makes the result False without stopping the others.
            Dim Result As Boolean = Me.CostGroup Is Nothing OrElse Me.CostGroup.Unlock(Key)
            If Not (Me.UnitCost.Unlock(Key)) Then Result = False
            If Not (Groups.Unlock(Key)) Then Result = False
            Return Result
        End Function
#End Region

#Region "Propagators"
        ''' <summary>
        ''' Points the owned UnitCost and group handler back at this item so their context follows
        ''' it. The handler field is read directly, so a handler installed by SetGroupReferences is
        ''' covered too.
        ''' </summary>
        Friend Overrides Sub PropagateParentItem()
            Me.UnitCost.ParentItem = Me
            Me.oGroupReferenceHandler.ParentItem = Me
        End Sub
#End Region

#Region "Properties"
        Private sCostGroupCode As String
        Public Property CostGroupCode() As String
            Get
                Return sCostGroupCode
            End Get
            Set(ByVal value As String)
                ' Nothing is stored as an empty string, which Add and Remove treat as invalid. The
                ' dictionary key is taken when the item is added, so changing the code later does
                ' not move the entry to a new key.
                If value Is Nothing Then
                    sCostGroupCode = ""
                Else
                    sCostGroupCode = value
                End If
            End Set
        End Property

        Public ReadOnly Property CostGroup() As CostGroup
            Get
                ' The library model is consulted only in Model or Managed context; otherwise, or
                ' without a LibraryModel, the result is Nothing. The raw code is passed to
                ' GetCostGroup without normalization.
                If Me.Context = ModelContext.Model Or Me.Context = ModelContext.Managed Then
                    If Not Me.LibraryModel Is Nothing Then Return Me.LibraryModel.GetCostGroup(Me.sCostGroupCode)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Starts as a fresh UnitCost and the setter refuses Nothing, so UnitCost is never Nothing;
        ''' the lock functions and PropagateParentItem call into it without checks.
        ''' </summary>
        Private oUnitCost As UnitCost = New UnitCost
        Public Property UnitCost() As UnitCost
            Get
                Return oUnitCost
            End Get
            Set(ByVal value As UnitCost)
                If Me.IsReadOnly OrElse value Is Nothing Then Return
                oUnitCost = value
            End Set
        End Property

        Private oGroupReferenceHandler As GroupReferenceHandler = New GroupReferenceHandler
        Public ReadOnly Property Groups() As GroupReferenceHandler
            Get
                Return oGroupReferenceHandler
            End Get
        End Property
        ''' <summary>
        ''' Replaces the handler without lock or parent checks; the new handler gets this item as
        ''' parent only once PropagateParentItem runs.
        ''' </summary>
        Friend Sub SetGroupReferences(ByRef TheGroupReferences As GroupReferenceHandler)
            oGroupReferenceHandler = TheGroupReferences
        End Sub
#End Region

    End Class
#End Region

#Region "Unit definitions"


#Region "UnitDefinition"
    ''' <summary>
    ''' A measurement unit whose code, type, name and conversion factor are fixed at construction;
    ''' only the parent link can change later.
    ''' </summary>
    Public Class UnitDefinition
        Inherits LibraryModelItemBase

#Region "Constructors"

        ''' <summary>
        ''' Values are copied from the definition UnitConverter returns for the code, so the stored
        ''' UnitCode is the converter's, not necessarily the argument as written. The lookup must
        ''' return an object, since its members are read at once.
        ''' </summary>
        Public Sub New(ByVal UnitCode As String)
            Dim oUnit As UnitDefinition = UnitConverter.GetUnitDefinition(UnitCode)
            sUnitCode = oUnit.UnitCode
            eUnitType = oUnit.UnitType
            eUnitName = oUnit.UnitName
            dConversionFactor = oUnit.ConversionFactor
        End Sub

        ''' <summary>
        ''' Delegates with a conversion factor of 1.
        ''' </summary>
        Public Sub New(ByVal UnitCode As String, ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName)
            Me.New(UnitCode, UnitType, UnitName, 1)
        End Sub

        Public Sub New(ByVal UnitCode As String, ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName, ByVal ConversionFactor As Double)
            sUnitCode = UnitCode
            eUnitType = UnitType
            eUnitName = UnitName
            dConversionFactor = ConversionFactor
        End Sub
#End Region

#Region "Properties"

        ''' <summary>
        ''' Validity is judged by UnitConverter from type and name alone; code and factor are not
        ''' checked.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Return UnitConverter.UnitIsValid(eUnitType, eUnitName)
            End Get
        End Property

        Private sUnitCode As String
        Public ReadOnly Property UnitCode() As String
            Get
                Return sUnitCode
            End Get
        End Property

        Private eUnitType As MeasureUnitType
        Public ReadOnly Property UnitType() As MeasureUnitType
            Get
                Return eUnitType
            End Get
        End Property

        Private eUnitName As MeasureUnitName
        Public ReadOnly Property UnitName() As MeasureUnitName
            Get
                Return eUnitName
            End Get
        End Property

        Private dConversionFactor As Double
        Public ReadOnly Property ConversionFactor() As Double
            Get
                Return dConversionFactor
            End Get
        End Property
#End Region

#Region "Clone functions"
        ''' <summary>
        ''' Uses the four-argument constructor, so the converter is not consulted again and the
        ''' exact factor is kept; the parent is not copied.
        ''' </summary>
        Protected Overrides Function GetClone() As Object
            Return New UnitDefinition(Me.UnitCode, Me.UnitType, Me.UnitName, Me.ConversionFactor)
        End Function
#End Region

#Region "Propagators"
        ''' <summary>
        ''' A unit definition owns no children to re-parent.
        ''' </summary>
        Friend Overrides Sub PropagateParent()
        End Sub
#End Region

#Region "Lock functions"
        ''' <summary>
        ''' No children, so locking depends only on this definition not being read-only already.
        ''' </summary>
        Friend Overrides Function PropagateModelLock(Key As String) As Boolean
            Return True
        End Function
        Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
            Return True
        End Function
#End Region

#Region "Analysis functions"

        ''' <summary>
        ''' Code via StringsAreIdentical, type and name by exact enum equality, factor via
        ''' NumbersAreIdentical with precision argument 4; CompareWith must not be Nothing.
        ''' </summary>
        Friend Function IsIdentical(ByRef CompareWith As UnitDefinition) As Boolean
            If Not StringsAreIdentical(UnitCode, CompareWith.UnitCode) Then Return False
            If UnitType <> CompareWith.UnitType Then Return False
            If UnitName <> CompareWith.UnitName Then Return False
            If Not NumbersAreIdentical(ConversionFactor, CompareWith.ConversionFactor, 4) Then Return False
            Return True
        End Function
#End Region

#Region "Parent item"


        Private oParentItem As ModelItemBase
        Friend Property ParentItem() As ModelItemBase
            Get
                Return oParentItem
            End Get
            Set(ByVal value As ModelItemBase)

                ' A locked definition keeps its old parent and context.
                If Me.IsReadOnly Then Return

                oParentItem = value
                If oParentItem Is Nothing Then
                    Me.SetContext(ModelContext.StandAlone)
                    Return
                End If
                ' Same mapping as UnitCost.ParentItem: a StandAlone or Parent owner gives Parent,
                ' List, Model and Managed carry over, and any other value gives Unknown.
                Select Case oParentItem.Context
                    Case ModelContext.StandAlone, ModelContext.Parent
                        Me.SetContext(ModelContext.Parent)
                        Return
                    Case ModelContext.List
                        Me.SetContext(ModelContext.List)
                        Return
                    Case ModelContext.Model
                        Me.SetContext(ModelContext.Model)
                        Return
                    Case ModelContext.Managed
                        Me.SetContext(ModelContext.Managed)
                        Return
                    Case Else
                        Me.SetContext(ModelContext.Unknown)
                        Return
                End Select
            End Set
        End Property


#End Region

    End Class
#End Region

#Region "UnitDefinitionCollection"
    ''' <summary>
    ''' Detached list of unit definitions; only code inside the assembly can add to it.
    ''' </summary>
    Public Class UnitDefinitionCollection
        Inherits System.Collections.ReadOnlyCollectionBase

        Friend Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Exceptions from the inner list are turned into False.
        ''' </summary>
        Friend Function Add(ByRef TheUnitDefinition As UnitDefinition) As Boolean
            Try
                InnerList.Add(TheUnitDefinition)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        Default Public ReadOnly Property Item(ByVal Index As Integer) As UnitDefinition
            Get
                Return CType(InnerList.Item(Index), UnitDefinition)
            End Get
        End Property

        Public Function IndexOf(ByVal Value As UnitDefinition) As Integer
            Return InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As UnitDefinition) As Boolean
            Return InnerList.Contains(Value)
        End Function

        Public Sub CopyTo(ByRef array As UnitDefinition(), ByVal index As Integer)
            InnerList.CopyTo(array, index)
        End Sub
    End Class
#End Region

#Region "Collection"
    ''' <summary>
    ''' Unit definitions of a library model keyed by the normalized unit code; a later definition
    ''' with the same key replaces the earlier one.
    ''' </summary>
    Public Class UnitDefinitionDictionary
        Inherits LibraryModelDictionaryBase

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        Friend Sub New(ByRef TheLibraryModel As LibraryModel)
            MyBase.New(TheLibraryModel)
        End Sub
#End Region

#Region "Clone function"
        ''' <summary>
        ''' Each definition is cloned and re-added through Add, so keys are recomputed from the
        ''' clones' codes; the copy is built without a library model.
        ''' </summary>
        Protected Overrides Function GetClone() As Object
            Dim oClone As New UnitDefinitionDictionary
            Dim oEntry As DictionaryEntry
            Dim oEnum As IDictionaryEnumerator = Me.Dictionary.GetEnumerator
            While oEnum.MoveNext
                oEntry = CType(oEnum.Current, DictionaryEntry)
                oClone.Add(CType(CType(oEntry.Value, UnitDefinition).Clone, UnitDefinition))
            End While
            Return oClone
        End Function
#End Region

#Region "Lock functions"
#End Region

#Region "Propagators"
        ''' <summary>
        ''' Re-attaches every stored definition to this dictionary, as Add does for one.
        ''' </summary>
        Friend Overrides Sub PropagateLibraryModel()
            Dim oEnum As IDictionaryEnumerator = Me.Dictionary.GetEnumerator
            Dim oEntry As DictionaryEntry

            While oEnum.MoveNext
                oEntry = CType(oEnum.Current, DictionaryEntry)
                CType(oEntry.Value, UnitDefinition).ParentDictionary = Me
            End While
        End Sub

#Region "Collection operators Add Remove Items Keys"
        ''' <summary>
        ''' A locked dictionary, Nothing or an empty or unset unit code gives False. Example: a
        ''' definition whose code normalizes to an existing key replaces that entry and still
        ''' returns True.
        ''' </summary>
        Public Function Add(ByRef Item As UnitDefinition) As Boolean
            'validators
            If Me.IsReadOnly Then Return False
            If Item Is Nothing Then Return False
            If Item.UnitCode = "" Then Return False
            'assign parent
            Item.ParentDictionary = Me
            'add
            Dim Key As String = GetNormalizedKey(Item.UnitCode)
            If Me.Dictionary.Contains(Key) Then
                Me.Dictionary.Item(Key) = Item
            Else
                Me.Dictionary.Add(Key, Item)
            End If
            Return True
        End Function

        Public Function Remove(ByRef Item As UnitDefinition) As Boolean
            'validators
            If Item Is Nothing Then Return False
            ' Removal is by code, so any definition with the same code removes the stored one; the
            ' code is handed to the base Remove as is.
            Return MyBase.Remove(Item.UnitCode)
        End Function

        ''' <summary>
        ''' The argument is normalized like the key in Add; empty codes and misses return Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal UnitCode As String) As UnitDefinition
            Get
                If UnitCode = "" Then Return Nothing
                Dim Key As String = GetNormalizedKey(UnitCode)
                If Dictionary.Contains(Key) Then
                    Return CType(Dictionary(Key), UnitDefinition)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A new snapshot on each call, in hashtable order; the definitions are shared with the
        ''' dictionary, not copied.
        ''' </summary>
        Public ReadOnly Property Values() As UnitDefinitionCollection
            Get
                Dim theCollection As New UnitDefinitionCollection
                Dim oEnum As IDictionaryEnumerator = Dictionary.GetEnumerator
                While oEnum.MoveNext
                    Dim oEntry As DictionaryEntry = CType(oEnum.Current, DictionaryEntry)
                    theCollection.Add(CType(oEntry.Value, UnitDefinition))
                End While
                Return theCollection
            End Get
        End Property

#End Region
#End Region

    End Class

    ''' <summary>
    ''' Result carrying a unit definition dictionary; Payload starts empty and the setter ignores
    ''' Nothing, so readers never receive Nothing.
    ''' </summary>
    Public Class UnitDefinitionListResult
        Inherits Result
        Private oPayload As UnitDefinitionDictionary = New UnitDefinitionDictionary
        Public Property Payload() As UnitDefinitionDictionary
            Get
                Return oPayload
            End Get
            Set(value As UnitDefinitionDictionary)
                If Not value Is Nothing Then oPayload = value
            End Set
        End Property
    End Class
#End Region

#Region "UnitLabor"
    ''' <summary>
    ''' Labor time needed per unit, with its time unit held as an owned, lockable child.
    ''' </summary>
    Public Class UnitLabor
        Inherits LibraryModelItemBase

#Region "Constructors"
        Public Sub New()
            MyBase.New()
            ' A default time unit is built through the converter-lookup constructor and parented
            ' to this item at once.
            oTimeUnit = New UnitDefinition("")
            oTimeUnit.ParentItem = Me
        End Sub

        Friend Sub New(ByRef ParentItem As ModelItemBase)
            ' MyClass.New runs this class's parameterless constructor, so the default time unit
            ' exists before ParentItem is set and its PropagateParent call re-parents it.
            MyClass.New()
            Me.ParentItem = ParentItem
        End Sub
#End Region

#Region "Lock functions"
        Protected Overrides Function GetClone() As Object
            ' New UnitLabor first builds its own default time unit; the initializer then replaces
            ' it through the TimeUnit setter, which ignores Nothing, so a missing source unit
            ' leaves the default in place. The cloned unit is not parented to the new labor item
            ' here; PropagateParent does that.
            Return New UnitLabor With {
                .TimePerUnit = Me.TimePerUnit,
                .TimeUnit = If(Not IsNothing(Me.TimeUnit), CType(Me.TimeUnit.Clone, UnitDefinition), Nothing)}
        End Function

        ''' <summary>
        ''' Delegates to the time unit. A unit definition has no children, so this fails only when
        ''' the time unit is already read-only, for example locked on its own, and then the labor
        ''' item cannot be locked either.
        ''' </summary>
        Friend Overrides Function PropagateModelLock(Key As String) As Boolean
            Return Me.TimeUnit.Lock(Key)
        End Function

        ''' <summary>
        ''' Succeeds only if the time unit was locked with this same key.
        ''' </summary>
        Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
            Return Me.TimeUnit.Unlock(Key)
        End Function

#End Region

#Region "Propagators"

        ''' <summary>
        ''' Re-points the current time unit at this item, which matters after TimeUnit was replaced
        ''' through its setter.
        ''' </summary>
        Friend Overrides Sub PropagateParent()
            If Not Me.TimeUnit Is Nothing Then oTimeUnit.ParentItem = Me
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' True only for a time-duration unit; TimePerUnit and the conversion factor play no part.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                If TimeUnit.UnitType = MeasureUnitType.TimeDurationMeasure Then Return True
                Return False
            End Get
        End Property

        Private dTimePerUnit As Double
        Public Property TimePerUnit() As Double
            Get
                Return dTimePerUnit
            End Get
            Set(ByVal value As Double)
                If Me.IsReadOnly Then Return
                dTimePerUnit = value
            End Set
        End Property

        Private oTimeUnit As UnitDefinition
        Public Property TimeUnit() As UnitDefinition
            Get
                Return oTimeUnit
            End Get
            Set(ByVal value As UnitDefinition)
                ' A new time unit is not re-parented here; ParentItem or PropagateParent does
                ' that.
                If Me.IsReadOnly OrElse value Is Nothing Then Return
                oTimeUnit = value
            End Set
        End Property
#End Region

#Region "Parent item"

        Private oParentItem As ModelItemBase
        Friend Property ParentItem() As ModelItemBase
            Get
                Return oParentItem
            End Get
            Set(ByVal value As ModelItemBase)

                ' A locked labor item keeps its parent and context, yet PropagateParent below
                ' still runs.
                If Not Me.IsReadOnly Then
                    oParentItem = value
                    If oParentItem Is Nothing Then
                        Me.SetContext(ModelContext.StandAlone)
                    Else
                        ' Same context mapping as UnitDefinition.ParentItem.
                        Select Case oParentItem.Context
                            Case ModelContext.StandAlone, ModelContext.Parent
                                Me.SetContext(ModelContext.Parent)
                            Case ModelContext.List
                                Me.SetContext(ModelContext.List)
                            Case ModelContext.Model
                                Me.SetContext(ModelContext.Model)
                            Case ModelContext.Managed
                                Me.SetContext(ModelContext.Managed)
                            Case Else
                                Me.SetContext(ModelContext.Unknown)
                        End Select
                    End If
                End If
                PropagateParent()
            End Set
        End Property
#End Region

    End Class
#End Region

#End Region

End Namespace
