Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the messages in Resources.resx (add-on, licence and export
    '''  errors written to the event log).
    '''</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Selranix.QuantityBrowser.Server.Bus.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ERROR_ADDON_ACTIVATE() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_ACTIVATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_DEVELOPER_KEY() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_DEVELOPER_KEY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_ENABLE() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_ENABLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_BUILDINGELEMENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_BUILDINGELEMENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_BYLOCATIONS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_BYLOCATIONS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_CHILD_COMPONENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_CHILD_COMPONENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_CHILD_ITEMS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_CHILD_ITEMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_COMPONENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_COMPONENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_COST() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_COST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_COSTBREAKDOWN() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_COSTBREAKDOWN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_GROUPS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_GROUPS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_ITEMS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_ITEMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_LABOR() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_LABOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_IS_ACTIVE_QUANTITIES() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_IS_ACTIVE_QUANTITIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_BUILDINGELEMENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_BUILDINGELEMENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_BYLOCATION() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_BYLOCATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_CHILD_COMPONENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_CHILD_COMPONENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_CHILD_ITEMS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_CHILD_ITEMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_COMPONENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_COMPONENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_COST() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_COST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_COSTBREAKDOWN() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_COSTBREAKDOWN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_GROUPS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_GROUPS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_ITEMS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_ITEMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_LABOR() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_LABOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GET_SUPPORTS_QUANTITIES() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GET_SUPPORTS_QUANTITIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_GUID() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_GUID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_NAME() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_PRODUCT_NAME() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_PRODUCT_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SETTING_LIBRARY_MODEL_PREVIEW() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SETTING_LIBRARY_MODEL_PREVIEW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SETTING_PROJECT_MODEL_PREVIEW() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SETTING_PROJECT_MODEL_PREVIEW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_BUILDINGELEMENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_BUILDINGELEMENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_BYLOCATIONS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_BYLOCATIONS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_CHILD_COMPONENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_CHILD_COMPONENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_CHILD_ITEMS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_CHILD_ITEMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_COMPONENTS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_COMPONENTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_COST() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_COST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_COSTBREAKDOWN() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_COSTBREAKDOWN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_GROUPS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_GROUPS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_ITEMS() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_ITEMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_LABOR() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_LABOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ADDON_SET_IS_ACTIVE_QUANTITIES() As String
            Get
                Return ResourceManager.GetString("ERROR_ADDON_SET_IS_ACTIVE_QUANTITIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_INVALID_LICENSE() As String
            Get
                Return ResourceManager.GetString("ERROR_INVALID_LICENSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_READER_FILE_DEFAULT_EXTENSION() As String
            Get
                Return ResourceManager.GetString("ERROR_READER_FILE_DEFAULT_EXTENSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_READER_FILE_TYPE_FILTER() As String
            Get
                Return ResourceManager.GetString("ERROR_READER_FILE_TYPE_FILTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_TAMPEREDWITH_LICENSE() As String
            Get
                Return ResourceManager.GetString("ERROR_TAMPEREDWITH_LICENSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITER_FILE_ASK_OVERWRITE() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITER_FILE_ASK_OVERWRITE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITER_FILE_DEFAULT_EXTENSION() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITER_FILE_DEFAULT_EXTENSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITER_FILE_ENCODING() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITER_FILE_ENCODING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITER_FILE_TYPE_FILTER() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITER_FILE_TYPE_FILTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITER_SETTING_LIBRARY_MODEL_READER_REFERENCE() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITER_SETTING_LIBRARY_MODEL_READER_REFERENCE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITER_SETTING_SERVER_READER_REFERENCE() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITER_SETTING_SERVER_READER_REFERENCE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITE_CREATING_OUTPUT_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITE_CREATING_OUTPUT_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITE_NO_CONNECTION_RESULT() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITE_NO_CONNECTION_RESULT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_WRITING_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_WRITING_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WARNING_CANNOT_WRITE_EMPTY_OUTPUT() As String
            Get
                Return ResourceManager.GetString("WARNING_CANNOT_WRITE_EMPTY_OUTPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WARNING_NO_WRITE_RESULT_WRITE_MAY_HAVE_FAILED() As String
            Get
                Return ResourceManager.GetString("WARNING_NO_WRITE_RESULT_WRITE_MAY_HAVE_FAILED", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
