' Adapts a loaded add-on module to the reader operations the server needs, and never lets the
' add-on's failures escape to the caller. IsValid checks that the wrapped module exists and
' implements IReader, and every other member checks this first, directly or through another
' property. The capability properties combine an interface test with the add-on's own Enabled
' flag, and the IsActive properties build on those. The methods forward connection, model and
' preview calls to the add-on. Exceptions become either a Failed result carrying the message or an
' entry in the event log.
Imports Altalin.Enumerations
Imports Altalin.Interfaces
Imports Altalin.Models
Imports Altalin.Models.Connection
Imports Altalin.Models.Library
Imports Altalin.Models.Project
Imports Altalin.ReaderAdapter.Interfaces.Configuration
Imports Altalin.ReaderAdapter.Interfaces.Content
Imports Altalin.Utilities

''' <summary>
''' Holds no state of its own; every member works on the add-on module given to the base class
''' through the constructor.
''' </summary>
Friend Class ReaderWrapper : Inherits AddonWrapper

	''' <summary>
	''' The module goes straight to the base constructor, and nothing here replaces or validates it.
	''' An unsuitable module is only detected later, when IsValid is read.
	''' </summary>
	Friend Sub New(ByRef TheAddon As IAddonModule)
		MyBase.New(TheAddon)
	End Sub

#Region " Constants "

	''' <summary>
	''' Used as the ErrorDescription of a Failed result when IsValid is false, meaning the add-on is
	''' Nothing or does not implement IReader.
	''' </summary>
	Friend Const ERROR_READER_MISSING As String = "Missing reader reference"

	''' <summary>
	''' Returned by GetProjectModel when the add-on is a valid IReader but does not implement
	''' IProjectModelReader.
	''' </summary>
	Friend Const ERROR_READER_NOT_PROJECT_MODEL_READER As String = "Attempting to read project data with a non project model reader"

	''' <summary>
	''' Returned by GetLibraryModel when the add-on is a valid IReader but does not implement
	''' ILibraryModelReader.
	''' </summary>
	Friend Const ERROR_READER_NOT_LIBRARY_MODEL_READER As String = "Attempting to read library data with a non library model reader"

#End Region

#Region " Properties: Internals "

#Region " Main properties "

	''' <summary>
	''' Guard for the whole class. Because it is checked first, the TryCast and CType calls in later
	''' members only run on an object already known to be an IReader.
	''' </summary>
	Friend ReadOnly Property IsValid As Boolean
		Get
			Return oAddon IsNot Nothing AndAlso TypeOf oAddon Is IReader
		End Get
	End Property

	''' <summary>
	''' Tests only whether the interface is implemented, with no Enabled check, so SetLibraryModel
	''' is forwarded even to an add-on that reports itself disabled.
	''' </summary>
	Friend ReadOnly Property RequiresLibraryModelPreview As Boolean
		Get
			If Not IsValid Then Return False
			Return TypeOf oAddon Is IRequiresLibraryModelPreview
		End Get
	End Property

	Friend ReadOnly Property RequiresProjectModelPreview As Boolean
		Get
			If Not IsValid Then Return False
			Return TypeOf oAddon Is IRequiresProjectModelPreview
		End Get
	End Property

#End Region

#Region " Type properties "

	''' <summary>
	''' True only when the add-on implements the interface and its Enabled getter returns True. If
	''' that getter throws, the error is logged and the result is False, so a faulty add-on looks
	''' the same as one lacking the capability. The component, child component, item, by-location
	''' and quantity properties below follow the same pattern.
	''' </summary>
	Friend ReadOnly Property IsBuildingElementReader As Boolean
		Get
			Try
				If Not IsValid Then Return False
				If Not TypeOf oAddon Is IBuildingElementReader Then Return False

				Return CType(oAddon, IBuildingElementReader).Enabled
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try

			Return False
		End Get
	End Property

	Friend ReadOnly Property IsComponentReader As Boolean
		Get
			Try
				If Not IsValid Then Return False
				If Not TypeOf oAddon Is IComponentReader Then Return False

				Return CType(oAddon, IComponentReader).Enabled
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
			Return False
		End Get
	End Property

	Friend ReadOnly Property IsChildComponentReader As Boolean
		Get
			Try
				If Not IsValid Then Return False
				If Not TypeOf oAddon Is IChildComponentReader Then Return False

				Return CType(oAddon, IChildComponentReader).Enabled
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_CHILD_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
			Return False
		End Get
	End Property

	Friend ReadOnly Property IsItemReader As Boolean
		Get
			Try
				If Not IsValid Then Return False
				If Not TypeOf oAddon Is IItemReader Then Return False

				Return CType(oAddon, IItemReader).Enabled
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_ITEMS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try

			Return False
		End Get
	End Property

	''' <summary>
	''' Unlike the properties above, this needs no try block and has no Enabled flag to consult;
	''' implementing ILibraryModelReader is enough.
	''' </summary>
	Friend ReadOnly Property IsLibraryModelReader As Boolean
		Get
			If Not IsValid Then Return False
			Return TypeOf oAddon Is ILibraryModelReader
		End Get
	End Property

	''' <summary>
	''' Gates GetProjectModel; as with IsLibraryModelReader, implementing the interface is the whole
	''' test.
	''' </summary>
	Friend ReadOnly Property IsProjectModelReader As Boolean
		Get
			If Not IsValid Then Return False
			Return TypeOf oAddon Is IProjectModelReader
		End Get
	End Property

	Friend ReadOnly Property IsByLocationReader As Boolean
		Get
			Try
				If Not IsValid Then Return False
				If Not TypeOf oAddon Is IByLocationReader Then Return False

				Return CType(oAddon, IByLocationReader).Enabled
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_BYLOCATION, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
			Return False
		End Get
	End Property

	Friend ReadOnly Property IsQuantityReader As Boolean
		Get
			Try
				If Not IsValid Then Return False
				If Not TypeOf oAddon Is IQuantityReader Then Return False

				Return CType(oAddon, IQuantityReader).Enabled
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_SUPPORTS_QUANTITIES, ex.Message), APPLICATION_DISPLAYNAME)
			End Try

			Return False
		End Get
	End Property

#End Region

#Region " IsActive properties "

#Region " Getters "

	''' <summary>
	''' Getter and setter both go through IsBuildingElementReader, so a disabled reader always reads
	''' as inactive. Writes to a disabled reader are dropped without any log entry. For example,
	''' setting True on an add-on whose Enabled is False exits early, and the getter keeps returning
	''' False. Only exceptions thrown by the add-on itself are logged.
	''' </summary>
	Friend Property BuildingElementReaderIsActive As Boolean
		Get
			Try
				If Not IsBuildingElementReader Then Return False
				Return CType(oAddon, IBuildingElementReader).Active
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try

			Return False
		End Get
		Set(value As Boolean)
			Try
				If Not IsBuildingElementReader Then Exit Property
				CType(oAddon, IBuildingElementReader).Active = value
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_BUILDINGELEMENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
		End Set
	End Property

	''' <summary>
	''' Same gating as BuildingElementReaderIsActive, here through IsComponentReader.
	''' </summary>
	Friend Property ComponentReaderIsActive As Boolean
		Get
			Try
				If Not IsComponentReader Then Return False
				Return CType(oAddon, IComponentReader).Active
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try

			Return False
		End Get
		Set(value As Boolean)
			Try
				If Not IsComponentReader Then Exit Property
				CType(oAddon, IComponentReader).Active = value
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
		End Set
	End Property

	Friend Property ChildComponentReaderIsActive As Boolean
		Get
			Try
				If Not IsChildComponentReader Then Return False
				Return CType(oAddon, IChildComponentReader).Active
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_CHILD_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try

			Return False
		End Get
		Set(value As Boolean)
			Try
				If Not IsChildComponentReader Then Exit Property
				CType(oAddon, IChildComponentReader).Active = value
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_CHILD_COMPONENTS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
		End Set
	End Property

	''' <summary>
	''' Same gating as the other IsActive properties, here through IsItemReader.
	''' </summary>
	Friend Property ItemReaderIsActive As Boolean
		Get

			Try
				If Not IsItemReader Then Return False
				Return CType(oAddon, IItemReader).Active
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_ITEMS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try

			Return False
		End Get
		Set(value As Boolean)
			Try
				If Not IsItemReader Then Exit Property
				CType(oAddon, IItemReader).Active = value
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_ITEMS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
		End Set
	End Property

	Friend Property ByLocationReaderIsActive As Boolean
		Get
			Try
				If Not IsByLocationReader Then Return False
				Return CType(oAddon, IByLocationReader).Active
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_BYLOCATIONS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
			Return False
		End Get
		Set(value As Boolean)
			Try
				If Not IsByLocationReader Then Exit Property
				CType(oAddon, IByLocationReader).Active = value
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_BYLOCATIONS, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
		End Set
	End Property

	''' <summary>
	''' Same gating as the other IsActive properties, here through IsQuantityReader.
	''' </summary>
	Friend Property QuantityReaderIsActive As Boolean

		Get
			Try
				If Not IsQuantityReader Then Return False
				Return CType(oAddon, IQuantityReader).Active
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GET_IS_ACTIVE_QUANTITIES, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
			Return False
		End Get
		Set(value As Boolean)
			Try
				If Not IsQuantityReader Then Exit Property
				CType(oAddon, IQuantityReader).Active = value
			Catch ex As Exception
				EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SET_IS_ACTIVE_QUANTITIES, ex.Message), APPLICATION_DISPLAYNAME)
			End Try
		End Set
	End Property

#End Region

#End Region

#End Region

#Region " Methods: Internals "

	''' <summary>
	''' Never throws to the caller. A missing reader gives a Failed result with
	''' ERROR_READER_MISSING, and an exception from the add-on gives a Failed result with the
	''' exception message. Otherwise the add-on's own result is returned unchanged.
	''' </summary>
	Friend Function TestConnection(ByRef TheConnection As ConnectionBase) As TestConnectionResult
		If Not IsValid Then Return New TestConnectionResult With {.ResultType = ResultType.Failed, .ErrorDescription = ERROR_READER_MISSING}
		Try
			Return (TryCast(oAddon, IReader)).TestConnection(TheConnection)
		Catch ex As Exception
			Return New TestConnectionResult With {.ResultType = ResultType.Failed, .ErrorDescription = ex.Message}
		End Try
	End Function

	''' <summary>
	''' Follows the same failure mapping as TestConnection and passes the connection object straight
	''' through to the add-on's Connect.
	''' </summary>
	Friend Function Connect(ByRef TheConnection As ConnectionBase) As ConnectionResult
		If Not IsValid Then Return New ConnectionResult With {.ResultType = ResultType.Failed, .ErrorDescription = ERROR_READER_MISSING}
		Try
			Return (TryCast(oAddon, IReader)).Connect(TheConnection)
		Catch ex As Exception
			Return New ConnectionResult With {.ResultType = ResultType.Failed, .ErrorDescription = ex.Message}
		End Try
	End Function

	''' <summary>
	''' The catch returns a ConnectionResult where a Result is declared, so callers should read only
	''' the Result members from it.
	''' </summary>
	Friend Function Disconnect() As Result
		If Not IsValid Then Return New Result With {.ResultType = ResultType.Failed, .ErrorDescription = ERROR_READER_MISSING}
		Try
			Return (TryCast(oAddon, IReader)).Disconnect()
		Catch ex As Exception
			Return New ConnectionResult With {.ResultType = ResultType.Failed, .ErrorDescription = ex.Message}
		End Try
	End Function

	''' <summary>
	''' Checks in two stages so the error text tells the cases apart. IsValid is checked outside the
	''' try and yields ERROR_READER_MISSING; the project model capability is checked inside and
	''' yields ERROR_READER_NOT_PROJECT_MODEL_READER. Any exception from the add-on's
	''' GetProjectModel becomes a Failed result with its message.
	''' </summary>
	Friend Function GetProjectModel() As ProjectModelResult
		If Not IsValid Then Return New ProjectModelResult With {.ResultType = ResultType.Failed, .ErrorDescription = ERROR_READER_MISSING}

		Try
			If Not IsProjectModelReader Then Return New ProjectModelResult With {.ResultType = ResultType.Failed, .ErrorDescription = ERROR_READER_NOT_PROJECT_MODEL_READER}

			Return CType(oAddon, IProjectModelReader).GetProjectModel()
		Catch ex As Exception
			Return New ProjectModelResult With {.ResultType = ResultType.Failed, .ErrorDescription = ex.Message}
		End Try
	End Function

	''' <summary>
	''' Mirrors GetProjectModel for library data, using the library-specific interface and error
	''' text.
	''' </summary>
	Friend Function GetLibraryModel() As LibraryModelResult
		If Not IsValid Then Return New LibraryModelResult With {.ResultType = ResultType.Failed, .ErrorDescription = ERROR_READER_MISSING}

		Try
			If Not IsLibraryModelReader Then Return New LibraryModelResult With {.ResultType = ResultType.Failed, .ErrorDescription = ERROR_READER_NOT_LIBRARY_MODEL_READER}

			Return CType(oAddon, ILibraryModelReader).GetLibraryModel()
		Catch ex As Exception
			Return New LibraryModelResult With {.ResultType = ResultType.Failed, .ErrorDescription = ex.Message}
		End Try
	End Function

	''' <summary>
	''' Does nothing for add-ons that do not implement IRequiresLibraryModelPreview. Failures are
	''' only written to the event log, so the caller gets no sign of whether the model was
	''' delivered.
	''' </summary>
	Friend Sub SetLibraryModel(ByRef TheModel As LibraryModel)

		Try
			If Not RequiresLibraryModelPreview Then Exit Sub
			CType(oAddon, IRequiresLibraryModelPreview).SetLibraryModel(TheModel)
		Catch ex As Exception
			EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SETTING_LIBRARY_MODEL_PREVIEW, ex.Message), APPLICATION_DISPLAYNAME)
		End Try
	End Sub

	''' <summary>
	''' Works like SetLibraryModel, but with the project preview interface and its own log message.
	''' </summary>
	Friend Sub SetProjectModel(ByRef TheModel As ProjectModel)

		Try
			If Not RequiresProjectModelPreview Then Exit Sub
			CType(oAddon, IRequiresProjectModelPreview).SetProjectModel(TheModel)
		Catch ex As Exception
			EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_SETTING_PROJECT_MODEL_PREVIEW, ex.Message), APPLICATION_DISPLAYNAME)
		End Try
	End Sub

#End Region


End Class
