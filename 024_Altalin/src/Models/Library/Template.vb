Imports Altalin.Utilities
Imports Altalin.Enumerations
Imports Altalin.Interfaces

Namespace Models.Library

    ''' <summary>
    ''' Base for every template kind. Changes to a property mark an imported template as modified
    ''' and are reported to the owning library model.
    ''' </summary>
    Public MustInherit Class Template
        Inherits LibraryModelItemBase

        Private sCode As String
        Private sNormalizedCode As String
        Private sName As String
        Private sDescription As String
        Private sClassName As String
        Private oUnitDefinition As UnitDefinition
        Private oUnitCost As UnitCost
        Private oGroupReferenceHandler As GroupReferenceHandler
        Private eServerSyncStatus As ServerSyncStatus

        ''' <summary>
        ''' The sync status is set last so that none of the setters called above can leave another
        ''' status behind.
        ''' </summary>
        Public Sub New()

            'Create new empty unit definition
            Me.UnitDefinition = New UnitDefinition("")
            Me.UnitDefinition.ParentItem = Me
            'Create new group reference handler
            Me.oGroupReferenceHandler = New GroupReferenceHandler(Me)
            'Create new unit cost model
            Me.UnitCost = New UnitCost(Me)
            'Set server sync status
            Me.eServerSyncStatus = Enumerations.ServerSyncStatus.NotImported

        End Sub

        ''' <summary>
        ''' Copies go through the clone's own setters, so nothing is copied if the clone is
        ''' read-only. Setting Code there also recomputes its normalized code. Unit definition, unit
        ''' cost and group references are cloned, not shared.
        ''' </summary>
        Friend Sub CloneTemplate(ByRef TheClone As Object)

            'Cast object to current class
            Dim TheClonedTemplate As Template = CType(TheClone, Template)

            'Clone properties
            TheClonedTemplate.Code = Me.Code
            TheClonedTemplate.Name = Me.Name
            TheClonedTemplate.Description = Me.Description
            TheClonedTemplate.ClassName = Me.ClassName
            TheClonedTemplate.UnitDefinition = CType(Me.UnitDefinition.Clone(), UnitDefinition)
            TheClonedTemplate.UnitCost = CType(Me.UnitCost.Clone(), UnitCost)
            TheClonedTemplate.SetGroupReferences(CType(Me.Groups.Clone(), GroupReferenceHandler))

        End Sub
        Friend Overrides Sub PropagateParent()

            'Propagate parent
            Me.oUnitDefinition.ParentItem = Me
            Me.UnitCost.ParentItem = Me
            Me.oGroupReferenceHandler.ParentItem = Me

        End Sub
        ''' <summary>
        ''' Every part is locked even after one fails. The result is True only if all three succeed.
        ''' </summary>
        Protected Function PropagateTemplateModelLock(ByVal Key As String) As Boolean

            Dim bTotalResult As Boolean

            'Lock properties
            bTotalResult = Me.UnitDefinition.Lock(Key)
            If Me.UnitCost.Lock(Key) = False Then bTotalResult = False
            If Me.Groups.Lock(Key) = False Then bTotalResult = False

            'Return result
            Return bTotalResult

        End Function
        ''' <summary>
        ''' Every part is unlocked even after one fails. The result is True only if all three
        ''' succeed.
        ''' </summary>
        Protected Function PropagateTemplateModelUnlock(ByVal Key As String) As Boolean

            Dim bTotalResult As Boolean

            'Unlock properties
            bTotalResult = Me.UnitDefinition.Unlock(Key)
            If Me.UnitCost.Unlock(Key) = False Then bTotalResult = False
            If Me.Groups.Unlock(Key) = False Then bTotalResult = False

            'Return result
            Return bTotalResult

        End Function
        ''' <summary>
        ''' Only Name, ClassName, unit definition and unit cost are compared. Code, Description and
        ''' group references can differ on templates reported as identical.
        ''' </summary>
        Friend Function TemplateIsIdentical(ByRef CompareWith As Template) As Boolean

            'Compare properties (don't compare parent)
            If Tools.StringsAreIdentical(Me.Name, CompareWith.Name) = False Then
                Return False
            ElseIf Tools.StringsAreIdentical(Me.ClassName, CompareWith.ClassName) = False Then
                Return False
            ElseIf Me.UnitDefinition.IsIdentical(CompareWith.UnitDefinition) = False Then
                Return False
            ElseIf Me.UnitCost.IsIdentical(CompareWith.UnitCost) = False Then
                Return False
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' Nothing is stored as "".
        ''' </summary>
        Public Property Code() As String
            Get
                If Me.sCode Is Nothing = True Then Me.sCode = ""
                Return Me.sCode
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                'Check if the new value is different from the current value
                Dim sValue As String
                If value Is Nothing = True Then sValue = "" Else sValue = value
                ' An unchanged value returns here, so the sync status stays as it is and no event
                ' is raised.
                If sValue = Me.sCode Then Exit Property
                'Set new value
                Me.sCode = sValue
                ' The normalized form is refreshed on every real change and is what
                ' TemplateReference keys are built from.
                Me.sNormalizedCode = Tools.GetNormalizedKey(Me.sCode)
                'Update server sync status
                If Me.eServerSyncStatus = Enumerations.ServerSyncStatus.AsImported Then
                    Me.eServerSyncStatus = Enumerations.ServerSyncStatus.ModifiedAfterImport
                End If
                'Raise event
                If Me.ParentLibraryModel Is Nothing = False Then Me.ParentLibraryModel.RaiseTemplateChanged(DirectCast(Me.TemplateReference.Clone(), TemplateReference), TemplateChangeType.Code)
            End Set
        End Property
        Public ReadOnly Property NormalizedCode() As String
            Get
                If Me.sNormalizedCode Is Nothing = True Then Me.sNormalizedCode = ""
                Return Me.sNormalizedCode
            End Get
        End Property
        Public Property Name() As String
            Get
                Return Me.sName
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                'Check if the new value is different from the current value
                If value = Me.sName Then Exit Property
                'Set new value
                Me.sName = value
                'Update server sync status
                If Me.eServerSyncStatus = Enumerations.ServerSyncStatus.AsImported Then
                    Me.eServerSyncStatus = Enumerations.ServerSyncStatus.ModifiedAfterImport
                End If
                'Raise event
                If Me.ParentLibraryModel Is Nothing = False Then Me.ParentLibraryModel.RaiseTemplateChanged(DirectCast(Me.TemplateReference.Clone(), TemplateReference), TemplateChangeType.Name)
            End Set
        End Property
        Public Property Description() As String
            Get
                Return Me.sDescription
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                'Check if the new value is different from the current value
                If Me.sDescription = value Then Exit Property
                'Set new value
                Me.sDescription = value
                'Update server sync status
                If Me.eServerSyncStatus = Enumerations.ServerSyncStatus.AsImported Then
                    Me.eServerSyncStatus = Enumerations.ServerSyncStatus.ModifiedAfterImport
                End If
                'Raise event
                If Me.ParentLibraryModel Is Nothing = False Then Me.ParentLibraryModel.RaiseTemplateChanged(DirectCast(Me.TemplateReference.Clone(), TemplateReference), TemplateChangeType.Description)
            End Set
        End Property
        Public Property ClassName() As String
            Get
                Return Me.sClassName
            End Get
            Set(ByVal value As String)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                'Check if the new value is different from the current value
                If Me.sClassName = value Then Exit Property
                'Set new value
                Me.sClassName = value
                'Update server sync status
                If Me.eServerSyncStatus = Enumerations.ServerSyncStatus.AsImported Then
                    Me.eServerSyncStatus = Enumerations.ServerSyncStatus.ModifiedAfterImport
                End If
                'Raise event
                If Me.ParentLibraryModel Is Nothing = False Then Me.ParentLibraryModel.RaiseTemplateChanged(DirectCast(Me.TemplateReference.Clone(), TemplateReference), TemplateChangeType.ClassName)
            End Set
        End Property
        Public Property UnitDefinition() As UnitDefinition
            Get
                Return Me.oUnitDefinition
            End Get
            Set(ByVal value As UnitDefinition)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                ' Nothing is ignored, so a template always keeps a unit definition.
                If value Is Nothing = True Then Exit Property
                'Set new value
                Me.oUnitDefinition = value
                Me.oUnitDefinition.ParentItem = Me
                'Update server sync status
                If Me.eServerSyncStatus = Enumerations.ServerSyncStatus.AsImported Then
                    Me.eServerSyncStatus = Enumerations.ServerSyncStatus.ModifiedAfterImport
                End If
                'Raise event
                If Me.ParentLibraryModel Is Nothing = False Then Me.ParentLibraryModel.RaiseTemplateChanged(DirectCast(Me.TemplateReference.Clone(), TemplateReference), TemplateChangeType.UnitDefinition)
            End Set
        End Property
        Public Property UnitCost() As UnitCost
            Get
                Return Me.oUnitCost
            End Get
            Set(ByVal value As UnitCost)
                'Check if we are allowed to set a new value
                If Me.IsReadOnly = True Then Exit Property
                ' Nothing is ignored, so a template always keeps a unit cost.
                If value Is Nothing = True Then Exit Property
                'Set new value
                Me.oUnitCost = value
                Me.oUnitCost.ParentItem = Me
                'Update server sync status
                If Me.eServerSyncStatus = Enumerations.ServerSyncStatus.AsImported Then
                    Me.eServerSyncStatus = Enumerations.ServerSyncStatus.ModifiedAfterImport
                End If
                'Raise event
                If Me.ParentLibraryModel Is Nothing = False Then Me.ParentLibraryModel.RaiseTemplateChanged(DirectCast(Me.TemplateReference.Clone(), TemplateReference), TemplateChangeType.UnitCost)
            End Set
        End Property
        Public ReadOnly Property Groups() As GroupReferenceHandler
            Get
                Return Me.oGroupReferenceHandler
            End Get
        End Property
        Public ReadOnly Property ServerSyncStatus() As ServerSyncStatus
            Get
                Return Me.eServerSyncStatus
            End Get
        End Property
        ''' <summary>
        ''' The three status methods ignore IsReadOnly and raise no event.
        ''' </summary>
        Public Sub SetNotImported()

            'Update server sync status
            Me.eServerSyncStatus = Enumerations.ServerSyncStatus.NotImported

        End Sub
        Public Sub SetImportedFromServer()

            'Update server sync status
            Me.eServerSyncStatus = Enumerations.ServerSyncStatus.AsImported

        End Sub
        Public Sub SetModifiedAfterImportedFromServer()

            'Update server sync status
            Me.eServerSyncStatus = Enumerations.ServerSyncStatus.ModifiedAfterImport

        End Sub
        ''' <summary>
        ''' Unlike the property setters, this accepts Nothing, ignores IsReadOnly, and changes
        ''' neither the sync status nor raises an event.
        ''' </summary>
        Friend Sub SetGroupReferences(ByRef TheGroupReferences As GroupReferenceHandler)

            'Set property
            Me.oGroupReferenceHandler = TheGroupReferences
            If Me.oGroupReferenceHandler Is Nothing = False Then
                Me.oGroupReferenceHandler.ParentItem = Me
            End If

        End Sub

        Public MustOverride ReadOnly Property TemplateReference() As TemplateReference

    End Class

End Namespace
