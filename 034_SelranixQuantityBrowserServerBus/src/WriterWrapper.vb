' Wraps a loaded addon so the server can drive it as a writer without knowing which optional
' interfaces it implements. Every member first uses IsValid to test that the held addon exists and
' implements IWriter, then casts it to a specific capability interface before calling it.
' Capability queries combine a type test with the addon's own Enabled flag. The IsActive
' properties build on those queries, so a disabled capability reads as inactive and ignores
' assignments. Failures never propagate: property errors are logged to the event log, and the
' connection, write and output methods turn errors into failed results. No call records whether an
' earlier one succeeded, so call order is left to the caller.
Imports Altalin.Enumerations
Imports Altalin.Interfaces
Imports Altalin.Models
Imports Altalin.Models.Connection
Imports Altalin.Models.Library
Imports Altalin.Models.Project
Imports Altalin.WriterAdapter.Interfaces.Configuration
Imports Altalin.WriterAdapter.Interfaces.Content
Imports Altalin.Utilities
Imports Altalin.ReaderAdapter.Interfaces.Content
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Model
''' <summary>
''' Holds no state of its own. The wrapped addon lives in the base class field oAddon, which every
''' member reads and none reassigns, so each property is recomputed from the addon on every access.
''' </summary>
Friend Class WriterWrapper
    Inherits AddonWrapper

    ''' <summary>
    ''' ByRef would let a callee replace the caller's variable, but this constructor only passes the
    ''' reference to the base class and never assigns it itself.
    ''' </summary>
    Friend Sub New(ByRef TheAddon As IAddonModule)
        MyBase.New(TheAddon)
    End Sub

#Region "Error constants"
    ''' <summary>
    ''' These strings go straight into the ErrorDescription of failed results. The logged errors
    ''' further down instead come from resource strings formatted with the exception message.
    ''' </summary>
    Friend Const ERROR_WRITER_MISSING As String = "Missing writer reference"
    ''' <summary>
    ''' Returned only when the addon is a valid writer without the library model interface. A null
    ''' or non-writer addon gets the missing-writer message instead, because validity is checked
    ''' first.
    ''' </summary>
    Friend Const ERROR_WRITER_NOT_LIBRARY_MODEL_WRITER As String = "Attempting to write library data with a non library model writer"
    Friend Const ERROR_WRITER_NOT_PROJECT_MODEL_WRITER As String = "Attempting to write project data with a non project model writer"

#End Region

#Region "Properties"
    ''' <summary>
    ''' Gate for every other member: False when no addon is held or when it does not implement
    ''' IWriter. For example, an addon implementing IQuantityWriter but not IWriter is invalid, so
    ''' every capability and requirement property reports False for it and every method returns a
    ''' failed result or does nothing.
    ''' </summary>
    Friend ReadOnly Property IsValid As Boolean
        Get
            If oAddon Is Nothing Then Return False
            Return TypeOf oAddon Is IWriter
        End Get
    End Property

    ''' <summary>
    ''' Consulted by SetLibraryModel to decide whether the addon receives the library model before
    ''' output.
    ''' </summary>
    Friend ReadOnly Property RequiresLibraryModelPreview As Boolean
        Get
            ' Return Nothing in a Boolean property yields False, so an invalid wrapper reports no
            ' requirement rather than raising an error. The same idiom is used throughout this
            ' class.
            If IsValid = False Then Return Nothing
            Return TypeOf oAddon Is IRequiresLibraryModelPreview
        End Get
    End Property

    ''' <summary>
    ''' Consulted by SetProjectModel. Like the other requirement flags, it is a pure type test with
    ''' no Enabled check.
    ''' </summary>
    Friend ReadOnly Property RequiresProjectModelPreview As Boolean
        Get
            If IsValid = False Then Return Nothing
            Return TypeOf oAddon Is IRequiresProjectModelPreview
        End Get
    End Property

    ''' <summary>
    ''' Queried by SetServerReaderReferenceIfNeeded. TypeOf tests cannot throw, so this property
    ''' needs no Try block, unlike the Enabled-based capability properties below.
    ''' </summary>
    Friend ReadOnly Property RequiresServerReaderReference As Boolean
        Get
            If IsValid = False Then Return Nothing
            Return TypeOf oAddon Is IRequiresServerReaderReference
        End Get
    End Property

    ''' <summary>
    ''' Queried by SetProjectModelReaderIfNeeded. It is False for an invalid wrapper even if the
    ''' object implements the interface.
    ''' </summary>
    Friend ReadOnly Property RequiresProjectModelReaderReference As Boolean
        Get
            If IsValid = False Then Return Nothing
            Return TypeOf oAddon Is IRequiresProjectModelReaderReference
        End Get
    End Property

    ''' <summary>
    ''' Queried by SetLibraryModelReaderIfNeeded. As with the other requirement flags, it is False
    ''' whenever IsValid is False.
    ''' </summary>
    Friend ReadOnly Property RequiresLibraryModelReaderReference As Boolean
        Get
            If IsValid = False Then Return Nothing
            Return TypeOf oAddon Is IRequiresLibraryModelReaderReference
        End Get
    End Property

    ''' <summary>
    ''' A capability needs two conditions: the addon implements the interface, and its Enabled
    ''' property returns True. Enabled is addon code and may throw. The exception is logged and the
    ''' capability is reported as False, so a faulty addon looks the same as one without the
    ''' feature.
    ''' </summary>
    Friend ReadOnly Property IsBuildingElementWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                ' Testing the interface before the cast keeps CType from raising
                ' InvalidCastException for addons that lack this capability.
                If TypeOf oAddon Is IBuildingElementWriter = False Then Return Nothing
                Return CType(oAddon, IBuildingElementWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_BUILDINGELEMENTS, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Governs ComponentWriterIsActive: while this is False, that property reads False and ignores
    ''' assignments.
    ''' </summary>
    Friend ReadOnly Property IsComponentWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IComponentWriter = False Then Return Nothing
                Return CType(oAddon, IComponentWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_COMPONENTS, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Same two-step test as the other capability queries. An addon whose Enabled getter throws is
    ''' logged and treated as not supporting child components.
    ''' </summary>
    Friend ReadOnly Property IsChildComponentWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IChildComponentWriter = False Then Return Nothing
                Return CType(oAddon, IChildComponentWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_CHILD_COMPONENTS, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Governs ItemWriterIsActive. The Enabled value is read from the addon on every access, so the
    ''' result can change if the addon changes its flag.
    ''' </summary>
    Friend ReadOnly Property IsItemWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IItemWriter = False Then Return Nothing
                Return CType(oAddon, IItemWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_ITEMS, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Governs ChildItemWriterIsActive. An exception is caught, logged and converted to False, so
    ''' callers never see it.
    ''' </summary>
    Friend ReadOnly Property IsChildItemWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IChildItemWriter = False Then Return Nothing
                Return CType(oAddon, IChildItemWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                  String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_CHILD_ITEMS, ex.Message),
                  APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Unlike the content capability queries, library and project model support is a type test
    ''' alone with no Enabled check. A model writer therefore counts as able to generate output
    ''' whenever it implements the interface.
    ''' </summary>
    Friend ReadOnly Property IsLibraryModelWriter As Boolean
        Get
            If IsValid = False Then Return Nothing
            Return TypeOf oAddon Is ILibraryModelWriter
        End Get
    End Property

    ''' <summary>
    ''' Checked inside GenerateProjectModelOutput before the addon is cast. A False result there
    ''' becomes a failed Result rather than an exception.
    ''' </summary>
    Friend ReadOnly Property IsProjectModelWriter As Boolean
        Get
            If IsValid = False Then Return Nothing
            Return TypeOf oAddon Is IProjectModelWriter
        End Get
    End Property

    ''' <summary>
    ''' Governs ByLocationWriterIsActive. False covers three cases alike: an invalid wrapper, a
    ''' missing interface, or Enabled returning False or throwing.
    ''' </summary>
    Friend ReadOnly Property IsByLocationWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IByLocationWriter = False Then Return Nothing
                Return CType(oAddon, IByLocationWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_BYLOCATION, ex.Message),
                APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Governs BudgetTaskWriterIsActive. It follows the same pattern as the other capability
    ''' queries.
    ''' </summary>
    Friend ReadOnly Property IsBudgetTaskWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IBudgetTaskWriter = False Then Return Nothing
                Return CType(oAddon, IBudgetTaskWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_BUILDINGELEMENTS, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Governs GenericTaskAssignmentWriterIsActive. Errors reading Enabled are logged and reported
    ''' as False.
    ''' </summary>
    Friend ReadOnly Property IsGenericTaskAssignmentWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IGenericTaskAssignmentWriter = False Then Return Nothing
                Return CType(oAddon, IGenericTaskAssignmentWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_BUILDINGELEMENTS, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Governs ProcurementPackageWriterIsActive. It is evaluated afresh on each access, including
    ''' every get and set of that property.
    ''' </summary>
    Friend ReadOnly Property IsProcurementPackageWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IProcurementPackageWriter = False Then Return Nothing
                Return CType(oAddon, IProcurementPackageWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_BUILDINGELEMENTS, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Governs QuantityWriterIsActive. For example, an addon implementing IWriter and
    ''' IQuantityWriter whose Enabled returns True yields True here.
    ''' </summary>
    Friend ReadOnly Property IsQuantityWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IQuantityWriter = False Then Return Nothing
                Return CType(oAddon, IQuantityWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_QUANTITIES, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
    End Property


    ''' <summary>
    ''' Governs CostWriterIsActive. The cast is reached only after the interface test succeeds.
    ''' </summary>
    Friend ReadOnly Property IsCostWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is ICostWriter = False Then Return Nothing
                Return CType(oAddon, ICostWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_COST, ex.Message),
                APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Governs CostBreakdownWriterIsActive. Errors are logged with the cost breakdown message and
    ''' reported as False.
    ''' </summary>
    Friend ReadOnly Property IsCostBreakdownWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is ICostBreakdownWriter = False Then Return Nothing
                Return CType(oAddon, ICostBreakdownWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_COSTBREAKDOWN, ex.Message),
                APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Governs GroupWriterIsActive. It follows the same two-step test as the other capability
    ''' queries.
    ''' </summary>
    Friend ReadOnly Property IsGroupWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is IGroupWriter = False Then Return Nothing
                Return CType(oAddon, IGroupWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_GROUPS, ex.Message),
                APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Governs LaborWriterIsActive. This is the last of the Enabled-based capability queries.
    ''' </summary>
    Friend ReadOnly Property IsLaborWriter As Boolean
        Get
            Try
                If IsValid = False Then Return Nothing
                If TypeOf oAddon Is ILaborWriter = False Then Return Nothing
                Return CType(oAddon, ILaborWriter).Enabled
            Catch ex As Exception
                EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_LABOR, ex.Message),
                APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the addon's Active flag only when the building element capability is
    ''' present and enabled. For example, an addon implementing IBuildingElementWriter with Enabled
    ''' False makes IsBuildingElementWriter False. The getter then returns False whatever Active
    ''' holds, and assigning True is silently dropped.
    ''' </summary>
    Friend Property BuildingElementWriterIsActive As Boolean
        Get
            Try
                ' Because IsBuildingElementWriter already checks IsValid and the interface, the
                ' cast on the next line cannot fail for type reasons. Only the addon's own Active
                ' getter can throw.
                If IsBuildingElementWriter = False Then Return Nothing
                Return CType(oAddon, IBuildingElementWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                ' A plain Return in a setter exits without assigning, and the caller gets no
                ' signal that the value was ignored. Read the property back to confirm that an
                ' assignment took effect.
                If IsBuildingElementWriter = False Then Return
                CType(oAddon, IBuildingElementWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for component writing. It is only readable or settable while IsComponentWriter
    ''' is True.
    ''' </summary>
    Friend Property ComponentWriterIsActive As Boolean
        Get
            Try
                If IsComponentWriter = False Then Return Nothing
                Return CType(oAddon, IComponentWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                ' Skips the assignment when components are unsupported or disabled. An exception
                ' thrown by the addon's Active setter is logged instead.
                If IsComponentWriter = False Then Return
                CType(oAddon, IComponentWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for child component writing. It has the same guard and logging behaviour as the
    ''' building element property.
    ''' </summary>
    Friend Property ChildComponentWriterIsActive As Boolean
        Get
            Try
                If IsChildComponentWriter = False Then Return Nothing
                Return CType(oAddon, IChildComponentWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_CHILD_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                If IsChildComponentWriter = False Then Return
                CType(oAddon, IChildComponentWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_CHILD_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for item writing. The getter returns False both when items are inactive and when
    ''' the item capability is unavailable.
    ''' </summary>
    Friend Property ItemWriterIsActive As Boolean
        Get
            Try
                If IsItemWriter = False Then Return Nothing
                Return CType(oAddon, IItemWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_ITEMS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                If IsItemWriter = False Then Return
                CType(oAddon, IItemWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_ITEMS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for child item writing. Setting it on an addon without an enabled child item
    ''' capability has no effect.
    ''' </summary>
    Friend Property ChildItemWriterIsActive As Boolean
        Get
            Try
                If IsChildItemWriter = False Then Return Nothing
                Return CType(oAddon, IChildItemWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_CHILD_ITEMS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                If IsChildItemWriter = False Then Return
                CType(oAddon, IChildItemWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_CHILD_ITEMS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for by-location writing. Both accessors first evaluate IsByLocationWriter, which
    ''' calls the addon's Enabled getter.
    ''' </summary>
    Friend Property ByLocationWriterIsActive As Boolean
        Get
            Try
                If IsByLocationWriter = False Then Return Nothing
                Return CType(oAddon, IByLocationWriter).Active
            Catch ex As Exception
                EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_BYLOCATIONS, ex.Message),
                APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
        Set(value As Boolean)
            Try
                If IsByLocationWriter = False Then Return
                CType(oAddon, IByLocationWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_BYLOCATIONS, ex.Message),
                APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for budget task writing. It is guarded by IsBudgetTaskWriter and reports errors
    ''' through the event log.
    ''' </summary>
    Friend Property BudgetTaskWriterIsActive As Boolean
        Get
            Try
                If IsBudgetTaskWriter = False Then Return Nothing
                Return CType(oAddon, IBudgetTaskWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                If IsBudgetTaskWriter = False Then Return
                CType(oAddon, IBudgetTaskWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for generic task assignment writing. The getter returns False and the setter
    ''' does nothing unless the capability is enabled.
    ''' </summary>
    Friend Property GenericTaskAssignmentWriterIsActive As Boolean
        Get
            Try
                If IsGenericTaskAssignmentWriter = False Then Return Nothing
                Return CType(oAddon, IGenericTaskAssignmentWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                If IsGenericTaskAssignmentWriter = False Then Return
                CType(oAddon, IGenericTaskAssignmentWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for procurement package writing. Each access reads Enabled first, then Active,
    ''' so the addon is called twice per get.
    ''' </summary>
    Friend Property ProcurementPackageWriterIsActive As Boolean
        Get
            Try
                If IsProcurementPackageWriter = False Then Return Nothing
                Return CType(oAddon, IProcurementPackageWriter).Active
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try

        End Get
        Set(value As Boolean)
            Try
                If IsProcurementPackageWriter = False Then Return
                CType(oAddon, IProcurementPackageWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for quantity writing. The getter and setter log errors with different resource
    ''' messages so reads and writes can be told apart in the log.
    ''' </summary>
    Friend Property QuantityWriterIsActive As Boolean
        Get
            Try
                If IsQuantityWriter = False Then Return Nothing
                Return CType(oAddon, IQuantityWriter).Active
            Catch ex As Exception
                EventLog.AddError(
                    String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_QUANTITIES, ex.Message),
                    APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
        Set(value As Boolean)
            Try
                If IsQuantityWriter = False Then Return
                CType(oAddon, IQuantityWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(
                 String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_QUANTITIES, ex.Message),
                 APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for cost writing. It follows the same guard and logging pattern as the other
    ''' Active properties.
    ''' </summary>
    Friend Property CostWriterIsActive As Boolean
        Get
            Try
                If IsCostWriter = False Then Return Nothing
                Return CType(oAddon, ICostWriter).Active
            Catch ex As Exception
                EventLog.AddError(
                   String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_COST, ex.Message),
                   APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
        Set(value As Boolean)
            Try
                If IsCostWriter = False Then Return
                CType(oAddon, ICostWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(
                  String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_COST, ex.Message),
                  APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for cost breakdown writing. Assignments are dropped while the capability is
    ''' disabled.
    ''' </summary>
    Friend Property CostBreakdownWriterIsActive As Boolean
        Get
            Try
                If IsCostBreakdownWriter = False Then Return Nothing
                Return CType(oAddon, ICostBreakdownWriter).Active
            Catch ex As Exception
                EventLog.AddError(
                   String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_COSTBREAKDOWN, ex.Message),
                   APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
        Set(value As Boolean)
            Try
                If IsCostBreakdownWriter = False Then Return
                CType(oAddon, ICostBreakdownWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(
                 String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_COSTBREAKDOWN, ex.Message),
                 APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for group writing. It is guarded by IsGroupWriter.
    ''' </summary>
    Friend Property GroupWriterIsActive As Boolean
        Get
            Try
                If IsGroupWriter = False Then Return Nothing
                Return CType(oAddon, IGroupWriter).Active
            Catch ex As Exception
                EventLog.AddError(
                   String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_GROUPS, ex.Message),
                   APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
        Set(value As Boolean)
            Try
                If IsGroupWriter = False Then Return
                CType(oAddon, IGroupWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(
                  String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_GROUPS, ex.Message),
                  APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Active flag for labor writing. It follows the same guard and logging pattern as the other
    ''' Active properties.
    ''' </summary>
    Friend Property LaborWriterIsActive As Boolean
        Get
            Try
                If IsLaborWriter = False Then Return Nothing
                Return CType(oAddon, ILaborWriter).Active
            Catch ex As Exception
                EventLog.AddError(
                   String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_LABOR, ex.Message),
                   APPLICATION_DISPLAYNAME)
                Return Nothing
            End Try
        End Get
        Set(value As Boolean)
            Try
                If IsLaborWriter = False Then Return
                CType(oAddon, ILaborWriter).Active = value
            Catch ex As Exception
                EventLog.AddError(
                   String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_LABOR, ex.Message),
                   APPLICATION_DISPLAYNAME)
            End Try

        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Delegates the connection to the addon. An invalid wrapper returns a Failed result carrying
    ''' ERROR_WRITER_MISSING without touching the addon. Any exception from the addon becomes a
    ''' Failed result whose ErrorDescription is the exception message, so callers only need to
    ''' inspect ResultType.
    ''' </summary>
    Friend Function Connect(ByRef TheConnection As ConnectionBase) As ConnectionResult
        If IsValid = False Then
            Return New ConnectionResult With _
            {
                .ResultType = ResultType.Failed,
                .ErrorDescription = ERROR_WRITER_MISSING
            }
        End If

        Try
            ' DirectCast is enough here because IsValid has just confirmed that the addon
            ' implements IWriter.
            Return DirectCast(oAddon, IWriter).Connect(TheConnection)
        Catch ex As Exception
            Return New ConnectionResult With _
           {
           .ResultType = ResultType.Failed,
           .ErrorDescription = ex.Message
           }
        End Try

    End Function

    ''' <summary>
    ''' Validity is checked outside the Try block and the library model interface inside it; both
    ''' paths produce a Failed result. For example, a valid writer that implements only
    ''' IProjectModelWriter returns Failed with ERROR_WRITER_NOT_LIBRARY_MODEL_WRITER, and the model
    ''' is never passed to the addon.
    ''' </summary>
    Friend Function GenerateLibraryModelOutput(ByRef TheModel As LibraryModel) As Result
        If IsValid = False Then
            Return New Result With _
            {
                .ResultType = ResultType.Failed,
                .ErrorDescription = ERROR_WRITER_MISSING
            }
        End If

        Try
            If IsLibraryModelWriter = False Then
                Return New Result With _
                {
                    .ResultType = ResultType.Failed,
                    .ErrorDescription = ERROR_WRITER_NOT_LIBRARY_MODEL_WRITER
                }
            End If
            Return CType(oAddon, ILibraryModelWriter).GenerateLibraryModelOutput(TheModel)
        Catch ex As Exception
            Return New Result With _
            {
            .ResultType = ResultType.Failed,
            .ErrorDescription = ex.Message
            }
        End Try
    End Function

    ''' <summary>
    ''' Mirrors GenerateLibraryModelOutput for project models. Exceptions thrown by the addon while
    ''' generating become a Failed result carrying the exception message.
    ''' </summary>
    Friend Function GenerateProjectModelOutput(ByRef TheModel As ProjectModel) As Result
        If IsValid = False Then
            Return New Result With _
            {
                .ResultType = ResultType.Failed,
                .ErrorDescription = ERROR_WRITER_MISSING
            }
        End If

        Try
            If IsProjectModelWriter = False Then
                Return New Result With _
                {
                    .ResultType = ResultType.Failed,
                    .ErrorDescription = ERROR_WRITER_NOT_PROJECT_MODEL_WRITER
                }
            End If
            Return CType(oAddon, IProjectModelWriter).GenerateProjectModelOutput(TheModel)
        Catch ex As Exception
            Return New Result With _
            {
            .ResultType = ResultType.Failed,
            .ErrorDescription = ex.Message
            }
        End Try
    End Function

    ''' <summary>
    ''' Asks the addon to write its output. Nothing here checks that Connect succeeded first; that
    ''' sequencing rests with the caller and the addon.
    ''' </summary>
    Friend Function Write() As Result
        If IsValid = False Then
            Return New Result With _
            {
                .ResultType = ResultType.Failed,
                .ErrorDescription = ERROR_WRITER_MISSING
            }
        End If

        Try
            Return DirectCast(oAddon, IWriter).Write()
        Catch ex As Exception
            Return New Result With _
           {
           .ResultType = ResultType.Failed,
           .ErrorDescription = ex.Message
           }
        End Try

    End Function

    ''' <summary>
    ''' Returns a plain Result rather than a ConnectionResult. Failures are reported the same way as
    ''' in Write.
    ''' </summary>
    Friend Function Disconnect() As Result
        If IsValid = False Then
            Return New Result With _
            {
                .ResultType = ResultType.Failed,
                .ErrorDescription = ERROR_WRITER_MISSING
            }
        End If

        Try
            Return DirectCast(oAddon, IWriter).Disconnect()
        Catch ex As Exception
            Return New Result With _
           {
           .ResultType = ResultType.Failed,
           .ErrorDescription = ex.Message
           }
        End Try

    End Function

    ''' <summary>
    ''' Hands the server reader to the addon only if it declares that it needs one; otherwise the
    ''' call does nothing. RequiresServerReaderReference is False for an invalid wrapper, so a
    ''' missing addon is also skipped silently. Errors are logged, not returned, so the caller
    ''' cannot tell whether the reference was accepted.
    ''' </summary>
    Friend Sub SetServerReaderReferenceIfNeeded(ByRef TheReader As IServerReaderReference)
        Try
            If RequiresServerReaderReference = True Then
                CType(oAddon, IRequiresServerReaderReference).SetServerReaderReference(TheReader)
            End If
        Catch ex As Exception
            EventLog.AddError(
                String.Format(My.Resources.ERROR_WRITER_SETTING_SERVER_READER_REFERENCE, ex.Message),
                APPLICATION_DISPLAYNAME)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the library model reader only to addons implementing
    ''' IRequiresLibraryModelReaderReference. Exceptions from the addon are logged and swallowed.
    ''' </summary>
    Friend Sub SetLibraryModelReaderIfNeeded(ByRef TheReader As ILibraryModelReader)
        Try
            If RequiresLibraryModelReaderReference = True Then
                CType(oAddon, IRequiresLibraryModelReaderReference).SetLibraryModelReader(TheReader)
            End If
        Catch ex As Exception
            EventLog.AddError(
                String.Format(My.Resources.ERROR_WRITER_SETTING_LIBRARY_MODEL_READER_REFERENCE, ex.Message),
                APPLICATION_DISPLAYNAME)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the project model reader only to addons that declare the requirement. Failures are
    ''' logged and not returned to the caller.
    ''' </summary>
    Friend Sub SetProjectModelReaderIfNeeded(ByRef TheReader As IProjectModelReader)
        Try
            If RequiresProjectModelReaderReference = True Then
                CType(oAddon, IRequiresProjectModelReaderReference).SetProjectModelReader(TheReader)
            End If
        Catch ex As Exception
            EventLog.AddError(
                String.Format(My.Resources.ERROR_WRITER_SETTING_LIBRARY_MODEL_READER_REFERENCE, ex.Message),
                APPLICATION_DISPLAYNAME)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the library model to addons that want to preview it. Addons without
    ''' IRequiresLibraryModelPreview are skipped without logging anything.
    ''' </summary>
    Friend Sub SetLibraryModel(ByRef TheModel As LibraryModel)
        Try
            If RequiresLibraryModelPreview = True Then
                CType(oAddon, IRequiresLibraryModelPreview).SetLibraryModel(TheModel)
            End If
        Catch ex As Exception
            EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_SETTING_LIBRARY_MODEL_PREVIEW, ex.Message),
                APPLICATION_DISPLAYNAME)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the project model to addons implementing IRequiresProjectModelPreview. Exceptions
    ''' from the addon's SetProjectModel are logged and swallowed.
    ''' </summary>
    Friend Sub SetProjectModel(ByRef TheModel As ProjectModel)
        Try
            If RequiresProjectModelPreview = True Then
                CType(oAddon, IRequiresProjectModelPreview).SetProjectModel(TheModel)
            End If
        Catch ex As Exception
            EventLog.AddError(
                String.Format(My.Resources.ERROR_ADDON_SETTING_PROJECT_MODEL_PREVIEW, ex.Message),
                APPLICATION_DISPLAYNAME)
        End Try
    End Sub

#End Region
End Class
