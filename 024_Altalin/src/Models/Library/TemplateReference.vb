' Identifies a template by type plus code and/or ID, with a parent code and ID for child templates
' and an optional library key. Constructors either take the parts directly or read them from a
' template model, taking the library key only when the template's context is Model or Managed.
' Every code setter also stores a normalized form, and Key builds a lookup string from those
' normalized codes. Validity rules, lock handling and type-specific equality decide how references
' can be matched and changed.
Imports Altalin.Interfaces
Imports Altalin.Enumerations
Imports Altalin.Utilities

Namespace Models.Library

    Public Class TemplateReference
        Implements IWithModelLock
        Implements ICloneable

        Private eType As TemplateType
        Private sTemplateCode As String
        Private sTemplateID As String
        Private sParentTemplateCode As String
        Private sParentTemplateID As String
        ''' <summary>
        ''' An empty library key means the reference is not tied to a library; see
        ''' IsLibraryReference.
        ''' </summary>
        Private sLibraryKey As String = ""
        Private sNormalizedTemplateCode As String
        Private sNormalizedParentTemplateCode As String
        Private bReadOnly As Boolean = False
        ''' <summary>
        ''' Holds the key passed to the last Lock call; Unlock only clears the read-only flag when
        ''' it is given this same key.
        ''' </summary>
        Protected sLockKey As String = ""

#Region "Constructors"

        Public Sub New()

            Me.Type = TemplateType.Unknown

        End Sub
        ''' <summary>
        ''' All overloads assign through the property setters, so normalized codes are computed at
        ''' once; a new instance is unlocked, so the setters always accept these values.
        ''' </summary>
        Public Sub New(ByVal Type As TemplateType, ByVal TemplateCode As String, ByVal TemplateID As String)

            Me.Type = Type
            Me.TemplateCode = TemplateCode
            Me.TemplateID = TemplateID

        End Sub
        Public Sub New(ByVal Type As TemplateType, ByVal TemplateCode As String, ByVal TemplateID As String, ByVal LibraryKey As String)

            Me.Type = Type
            Me.TemplateCode = TemplateCode
            Me.TemplateID = TemplateID
            Me.LibraryKey = LibraryKey

        End Sub
        Public Sub New(ByVal Type As TemplateType, ByVal TemplateCode As String, ByVal TemplateID As String, ByVal ParentTemplateCode As String, ByVal ParentTemplateID As String)

            Me.Type = Type
            Me.ParentTemplateCode = ParentTemplateCode
            Me.ParentTemplateID = ParentTemplateID
            Me.TemplateCode = TemplateCode
            Me.TemplateID = TemplateID

        End Sub
        Public Sub New(ByVal Type As TemplateType, ByVal TemplateCode As String, ByVal TemplateID As String, ByVal ParentTemplateCode As String, ByVal ParentTemplateID As String, ByVal LibraryKey As String)

            Me.Type = Type
            Me.ParentTemplateCode = ParentTemplateCode
            Me.ParentTemplateID = ParentTemplateID
            Me.TemplateCode = TemplateCode
            Me.TemplateID = TemplateID
            Me.LibraryKey = LibraryKey

        End Sub
        ''' <summary>
        ''' Type is set only for BuildingElementTemplate or ComponentTemplate instances; any other
        ''' AssemblyTemplate subtype leaves Type at its field default while code and ID are still
        ''' copied.
        ''' </summary>
        Public Sub New(ByVal TheTemplate As AssemblyTemplate)

            If TheTemplate Is Nothing = False Then
                If TypeOf TheTemplate Is BuildingElementTemplate Then
                    Me.Type = TemplateType.BuildingElement
                ElseIf TypeOf TheTemplate Is ComponentTemplate Then
                    Me.Type = TemplateType.Component
                End If
                Me.TemplateCode = TheTemplate.Code
                Me.TemplateID = TheTemplate.ID
                Select Case TheTemplate.Context
                    Case ModelContext.Model, ModelContext.Managed
                        ' Only Model and Managed contexts have a parent library model to read the
                        ' key from; in other contexts LibraryKey stays empty.
                        Me.LibraryKey = TheTemplate.ParentLibraryModel.Key
                    Case Else
                        'Do nothing
                End Select
            End If

        End Sub
        ''' <summary>
        ''' Only the code is taken from an item template, so TemplateID stays empty and
        ''' IsIDReference is False for such a reference.
        ''' </summary>
        Public Sub New(ByVal TheTemplate As ItemTemplate)

            If TheTemplate Is Nothing = False Then
                Me.Type = TemplateType.Item
                Me.TemplateCode = TheTemplate.Code
                Select Case TheTemplate.Context
                    Case ModelContext.Model, ModelContext.Managed
                        Me.LibraryKey = TheTemplate.ParentLibraryModel.Key
                    Case Else
                        'Do nothing
                End Select
            End If

        End Sub
        ''' <summary>
        ''' The component template's code and ID become this reference's own values, and the
        ''' building element template's become the parent values. The library key is reached through
        ''' the owning dictionary's parent item.
        ''' </summary>
        Public Sub New(ByVal TheTemplate As ChildComponentTemplate)

            If TheTemplate Is Nothing = False Then
                Me.Type = TemplateType.ChildComponent
                Me.TemplateCode = TheTemplate.ComponentTemplateCode
                Me.TemplateID = TheTemplate.ComponentTemplateID
                Me.ParentTemplateCode = TheTemplate.BuildingElementTemplateCode
                Me.ParentTemplateID = TheTemplate.BuildingElementTemplateID
                Select Case TheTemplate.Context
                    Case ModelContext.Model, ModelContext.Managed
                        Me.LibraryKey = TheTemplate.ParentDictionary.ParentItem.ParentLibraryModel.Key
                    Case Else
                        'Do nothing
                End Select
            End If

        End Sub
        ''' <summary>
        ''' Like the item overload, no TemplateID is set; the reference is identified by the item
        ''' code plus the parent component's code and ID.
        ''' </summary>
        Public Sub New(ByVal TheTemplate As ChildItemTemplate)

            If TheTemplate Is Nothing = False Then
                Me.Type = TemplateType.ChildItem
                Me.TemplateCode = TheTemplate.ItemTemplateCode
                Me.ParentTemplateCode = TheTemplate.ComponentTemplateCode
                Me.ParentTemplateID = TheTemplate.ComponentTemplateID
                Select Case TheTemplate.Context
                    Case ModelContext.Model, ModelContext.Managed
                        Me.LibraryKey = TheTemplate.ParentDictionary.ParentItem.ParentLibraryModel.Key
                    Case Else
                        'Do nothing
                End Select
            End If

        End Sub

#End Region

#Region "Validation of Template reference properties"

        ''' <summary>
        ''' A reference is valid only if its type is known and in range and it has at least a code
        ''' or an ID. Child types also need a parent part that matches each own part they use.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                'Check all mandatory values for an invalid template reference
                If Me.eType = TemplateType.Unknown Then
                    Return False
                ElseIf Me.eType < TemplateType.Min Or Me.eType > TemplateType.Max Then
                    Return False
                ElseIf Me.TemplateCode = "" And Me.TemplateID = "" Then
                    Return False
                ElseIf Me.eType = TemplateType.ChildComponent Or Me.eType = TemplateType.ChildItem Then
                    If Me.ParentTemplateCode = "" And Me.ParentTemplateID = "" Then Return False
                    If Me.TemplateCode <> "" AndAlso Me.ParentTemplateCode = "" Then Return False
                    If Me.TemplateID <> "" AndAlso Me.ParentTemplateID = "" Then Return False
                End If

                'No invalid criteria found, return True
                Return True

            End Get
        End Property
        ''' <summary>
        ''' True only when IsValid holds and a code is present; a valid reference can be both a code
        ''' and an ID reference.
        ''' </summary>
        Public ReadOnly Property IsCodeReference() As Boolean
            Get
                If IsValid = False Then
                    Return False
                ElseIf Me.TemplateCode = "" Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property
        Public ReadOnly Property IsIDReference() As Boolean
            Get
                If IsValid = False Then
                    Return False
                ElseIf Me.TemplateID = "" Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property
        ''' <summary>
        ''' Child types count as references to their parent and their own kind. A ChildComponent is
        ''' both a building element and a component reference; a ChildItem is both a component and
        ''' an item reference.
        ''' </summary>
        Public ReadOnly Property IsBuildingElementReference() As Boolean
            Get
                Return Me.Type = TemplateType.BuildingElement Or Me.Type = TemplateType.ChildComponent
            End Get
        End Property
        Public ReadOnly Property IsComponentReference() As Boolean
            Get
                Return Me.Type = TemplateType.Component Or Me.Type = TemplateType.ChildComponent Or Me.Type = TemplateType.ChildItem
            End Get
        End Property
        Public ReadOnly Property IsItemReference() As Boolean
            Get
                Return Me.Type = TemplateType.Item Or Me.Type = TemplateType.ChildItem
            End Get
        End Property
        Public ReadOnly Property IsChildReference() As Boolean
            Get
                Return Me.Type = TemplateType.ChildComponent Or Me.Type = TemplateType.ChildItem
            End Get
        End Property
        ''' <summary>
        ''' Set only when a key was given or the source template was in Model or Managed context.
        ''' </summary>
        Public ReadOnly Property IsLibraryReference() As Boolean
            Get
                Return Me.LibraryKey <> ""
            End Get
        End Property

#End Region

#Region "Template type"

        Public Property Type() As TemplateType
            Get
                Return Me.eType
            End Get
            Set(ByVal value As TemplateType)
                ' Out-of-range values are dropped silently and the previous type stays. Unlike the
                ' code, ID and library key setters, this one does not check IsReadOnly.
                If value < TemplateType.Min Or value > TemplateType.Max Then Exit Property
                'Set value
                Me.eType = value
            End Set
        End Property

#End Region

#Region "Template codes"

        ''' <summary>
        ''' The raw value is stored as given, even Nothing, and the getter turns Nothing into "";
        ''' the normalized code is recalculated on every accepted set so Key stays in step.
        ''' </summary>
        Public Property TemplateCode() As String
            Get
                If Me.sTemplateCode Is Nothing = True Then Me.sTemplateCode = ""
                Return Me.sTemplateCode
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                Me.sTemplateCode = value
                Me.sNormalizedTemplateCode = Tools.GetNormalizedKey(Me.sTemplateCode)
            End Set
        End Property
        Public Property ParentTemplateCode() As String
            Get
                If Me.sParentTemplateCode Is Nothing = True Then Me.sParentTemplateCode = ""
                Return Me.sParentTemplateCode
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                Me.sParentTemplateCode = value
                Me.sNormalizedParentTemplateCode = Tools.GetNormalizedKey(Me.sParentTemplateCode)
            End Set
        End Property
        ''' <summary>
        ''' Used by Key, while Equals compares the raw TemplateCode, so two references can share a
        ''' Key yet differ under Equals.
        ''' </summary>
        Public ReadOnly Property NormalizedTemplateCode() As String
            Get
                If Me.sNormalizedTemplateCode Is Nothing = True Then Me.sNormalizedTemplateCode = ""
                Return Me.sNormalizedTemplateCode
            End Get
        End Property
        Public ReadOnly Property NormalizedParentTemplateCode() As String
            Get
                If Me.sNormalizedParentTemplateCode Is Nothing = True Then Me.sNormalizedParentTemplateCode = ""
                Return Me.sNormalizedParentTemplateCode
            End Get
        End Property

#End Region

#Region "Template ID"

        ''' <summary>
        ''' IDs are kept as given, with no normalized form, and they are not part of Key.
        ''' </summary>
        Public Property TemplateID() As String
            Get
                If Me.sTemplateID Is Nothing = True Then Me.sTemplateID = ""
                Return Me.sTemplateID
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                Me.sTemplateID = value
            End Set
        End Property
        Public Property ParentTemplateID() As String
            Get
                If Me.sParentTemplateID Is Nothing = True Then Me.sParentTemplateID = ""
                Return Me.sParentTemplateID
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                Me.sParentTemplateID = value
            End Set
        End Property

#End Region

#Region "Library key"

        Public Property LibraryKey() As String
            Get
                If Me.sLibraryKey Is Nothing = True Then Me.sLibraryKey = ""
                Return Me.sLibraryKey
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                Me.sLibraryKey = value
            End Set
        End Property

#End Region

#Region "Key"

        ''' <summary>
        ''' Builds a string key from a type letter, the normalized code, the normalized parent code
        ''' and, optionally, the library key, joined by "|~|". Example: a Component with normalized
        ''' code N, no parent and library key L gives "C|~|N|~||~|L", or "C|~|N|~|" when
        ''' IncludeLibraryKey is False.
        ''' </summary>
        Public Function Key(ByVal IncludeLibraryKey As Boolean) As String

            Dim SeparationString As String = "|~|"
            Dim TypeCode As String

            'Get type code
            Select Case Me.Type
                Case TemplateType.Unknown
                    TypeCode = "U"
                Case TemplateType.BuildingElement
                    TypeCode = "B"
                Case TemplateType.Component
                    TypeCode = "C"
                Case TemplateType.Item
                    TypeCode = "I"
                Case TemplateType.ChildComponent
                    TypeCode = "CC"
                Case TemplateType.ChildItem
                    TypeCode = "CI"
                ' Type values not named above still produce a key, marked "X".
                Case Else
                    TypeCode = "X"
            End Select

            'Create key
            TypeCode &= SeparationString & Me.NormalizedTemplateCode
            TypeCode &= SeparationString & Me.NormalizedParentTemplateCode
            If IncludeLibraryKey = True Then
                TypeCode &= SeparationString & Me.LibraryKey
            End If

            'Return key
            Return TypeCode

        End Function

#End Region

#Region "Locking"

        Public ReadOnly Property IsReadOnly() As Boolean Implements IWithModelLock.IsReadOnly
            Get
                Return bReadOnly
            End Get
        End Property
        ''' <summary>
        ''' Always succeeds and overwrites any earlier key, so the latest Lock decides which key can
        ''' unlock.
        ''' </summary>
        Public Function Lock(ByVal Key As String) As Boolean Implements IWithModelLock.Lock

            Me.bReadOnly = True
            Me.sLockKey = Key
            Return True

        End Function
        Public Function Unlock(ByVal Key As String) As Boolean Implements IWithModelLock.Unlock

            ' Example: after Lock("A"), Unlock("B") returns False and the reference stays
            ' read-only; Unlock("A") clears it and resets the stored key to "".
            If Me.sLockKey = Key Then
                Me.bReadOnly = False
                Me.sLockKey = ""
                Return True
            Else
                Return False
            End If

        End Function

#End Region

#Region "Cloning"

        ''' <summary>
        ''' Builds a new, unlocked instance through the setters, so the copy is editable even when
        ''' the source is locked and its normalized codes are rebuilt; the lock state is not copied.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return New TemplateReference() With {.Type = Me.Type, .TemplateCode = Me.TemplateCode, .TemplateID = Me.TemplateID, .ParentTemplateCode = Me.ParentTemplateCode, .ParentTemplateID = Me.ParentTemplateID, .LibraryKey = Me.LibraryKey}
        End Function

#End Region

#Region "Equals"

        ''' <summary>
        ''' Compares both code and ID by default.
        ''' </summary>
        Public Overloads Function Equals(ByVal obj As Object) As Boolean

            Return Me.Equals(obj, TemplateComparisonType.CodeAndID)

        End Function
        ''' <summary>
        ''' Returns False for non-references, out-of-range comparison types or different types; what
        ''' else is compared depends on the reference's type.
        ''' </summary>
        Public Overloads Function Equals(ByVal obj As Object, ByVal ComparisonType As TemplateComparisonType) As Boolean

            'Check if object is a template reference
            If TypeOf obj Is TemplateReference = False Then Return False

            'Check if a valid comparison mode is used
            If ComparisonType < TemplateComparisonType.Min Or ComparisonType > TemplateComparisonType.Max Then Return False

            'Cast object to template reference
            Dim CompareWith As TemplateReference = DirectCast(obj, TemplateReference)

            'Types has to be equal
            If Me.Type <> CompareWith.Type Then Return False
            ' For top-level types only the own code and/or ID matter; for child types the matching
            ' parent part must also be equal.
            Select Case Me.Type

                Case TemplateType.BuildingElement, TemplateType.Component, TemplateType.Item
                    If (ComparisonType = TemplateComparisonType.Code Or ComparisonType = TemplateComparisonType.CodeAndID) AndAlso Me.TemplateCode <> CompareWith.TemplateCode Then
                        Return False
                    ElseIf (ComparisonType = TemplateComparisonType.ID Or ComparisonType = TemplateComparisonType.CodeAndID) AndAlso Me.TemplateID <> CompareWith.TemplateID Then
                        Return False
                    Else
                        Return True
                    End If

                ' Example: two ChildComponents with code "C1" but parent codes "B1" and "B2"
                ' differ under Code, yet they can be equal under ID if their IDs and parent IDs
                ' match.
                Case TemplateType.ChildComponent, TemplateType.ChildItem
                    If (ComparisonType = TemplateComparisonType.Code Or ComparisonType = TemplateComparisonType.CodeAndID) Then
                        If Me.TemplateCode <> CompareWith.TemplateCode Then
                            Return False
                        ElseIf Me.ParentTemplateCode <> CompareWith.ParentTemplateCode Then
                            Return False
                        End If
                    End If
                    If (ComparisonType = TemplateComparisonType.ID Or ComparisonType = TemplateComparisonType.CodeAndID) Then
                        If Me.TemplateID <> CompareWith.TemplateID Then
                            Return False
                        ElseIf Me.ParentTemplateID <> CompareWith.ParentTemplateID Then
                            Return False
                        End If
                    End If
                    Return True

                ' Two Unknown references are always equal, whatever their codes or IDs.
                Case TemplateType.Unknown
                    Return True

                Case Else
                    Return False

            End Select

        End Function

#End Region

    End Class

End Namespace
