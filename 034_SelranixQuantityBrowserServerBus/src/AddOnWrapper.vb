' Wraps a loaded add-on object so the host can read its identity, names, activation state and
' capabilities without any add-on exception escaping. Each member first checks IsValid, then calls
' the held add-on inside a Try block. On failure it logs a formatted resource message under
' APPLICATION_DISPLAYNAME and returns a neutral fallback: an empty string, False, True or a
' default encoding. The reader and writer wrappers shadow IsValid with a test for their own
' interface, then cast the same held add-on to that interface to get file-dialog settings.
Imports Altalin.Configuration
Imports Altalin.Enumerations
Imports Altalin.Interfaces
Imports Altalin.Utilities

''' <summary>
''' MustInherit, so only derived wrappers are created; they reach the add-on through the protected
''' oAddon field.
''' </summary>
Friend MustInherit Class AddonWrapper

    ''' <summary>
    ''' Assigned once by the constructor and read by every member. Derived wrappers cast it to
    ''' IFileReader, IFileWriter or IAdvancedFileWriter.
    ''' </summary>
    Protected oAddon As IAddonModule
    ''' <summary>
    ''' Passed as the source on every logged error, so all wrappers log under the same application
    ''' name.
    ''' </summary>
    Friend Const APPLICATION_DISPLAYNAME As String = "Selranix Production Integration"

    ''' <summary>
    ''' ByRef lets the caller pass a variable, but only the reference is stored and the parameter is
    ''' never assigned back.
    ''' </summary>
    Friend Sub New(ByRef TheAddon As IAddonModule)
        Me.oAddon = TheAddon
    End Sub
    Friend ReadOnly Property Addon() As IAddonModule
        Get
            Return Me.oAddon
        End Get
    End Property
    ''' <summary>
    ''' oAddon is declared as IAddonModule, so the TypeOf test is true whenever the field is not
    ''' Nothing; in effect this is a null check.
    ''' </summary>
    Friend ReadOnly Property IsValid() As Boolean
        Get
            If Me.oAddon Is Nothing Then Return False
            Return TypeOf (Me.oAddon) Is IAddonModule
        End Get
    End Property
    ''' <summary>
    ''' Returns "" both when no add-on is held and when the add-on throws, so a caller cannot tell
    ''' either case from an add-on that reports an empty GUID.
    ''' </summary>
    Friend ReadOnly Property GUID() As String
        Get
            If Not Me.IsValid Then Return ""

            Try
                Return Me.oAddon.GUID
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_GUID, ex.Message), APPLICATION_DISPLAYNAME)
                Return ""
            End Try
        End Get
    End Property

    Friend ReadOnly Property ProductName() As String
        Get
            If Not Me.IsValid Then Return ""

            Try
                Return Me.oAddon.ProductName
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_PRODUCT_NAME, ex.Message), APPLICATION_DISPLAYNAME)
                Return ""
            End Try
        End Get
    End Property

    Friend ReadOnly Property DeveloperKey() As String
        Get
            If Not Me.IsValid Then Return ""

            Try
                Return Me.oAddon.DeveloperKey
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_DEVELOPER_KEY, ex.Message), APPLICATION_DISPLAYNAME)
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Default property, so wrapper(locale) returns the localized name. Unlike the other text
    ''' members, it falls back to the literal "Failed to get name" so a display always has text to
    ''' show.
    ''' </summary>
    Default Friend ReadOnly Property Name(TheLocale As String) As String
        Get
            If Not Me.IsValid Then Return "Failed to get name"

            Try
                Return Me.oAddon.Name(TheLocale)
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_NAME, ex.Message), APPLICATION_DISPLAYNAME)
                Return "Failed to get name"
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Follows the same guard, call and log steps as Name, but returns "" on failure and logs with
    ''' the ERROR_ADDON_NAME resource.
    ''' </summary>
    Friend Function Description(TheLocale As String) As String
        If Not Me.IsValid Then Return ""

        Try
            Return Me.oAddon.Description(TheLocale)
        Catch ex As Exception
            EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_NAME, ex.Message), APPLICATION_DISPLAYNAME)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Hands the license on to the add-on. Any exception during activation counts as a failed
    ''' activation and yields False.
    ''' </summary>
    Friend Function Activate(ByRef MainLicense As License) As Boolean
        If Not Me.IsValid Then Return False

        Try
            Return Me.oAddon.Activate(MainLicense)
        Catch ex As Exception
            EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_ACTIVATE, ex.Message), APPLICATION_DISPLAYNAME)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' An add-on that cannot be queried is reported as disabled.
    ''' </summary>
    Friend ReadOnly Property Enabled() As Boolean
        Get
            If Not Me.IsValid Then Return False

            Try
                Return Me.oAddon.Enabled
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_ADDON_ENABLE, ex.Message), APPLICATION_DISPLAYNAME)
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The capability checks are plain type tests that never call into the add-on, so they need no
    ''' Try block.
    ''' </summary>
    Friend ReadOnly Property IsWithOptionsPersistence() As Boolean
        Get
            If Not Me.IsValid Then Return False
            Return TypeOf (Me.oAddon) Is IWithOptionsPersistence
        End Get
    End Property
    Friend ReadOnly Property IsWithOptionsDialog() As Boolean
        Get
            If Not Me.IsValid Then Return False
            Return TypeOf (Me.oAddon) Is IWithOptionsDialog
        End Get
    End Property
End Class


''' <summary>
''' Works on the add-on only when it implements IFileReader. Each member casts the held add-on to
''' that interface once the shadowed IsValid passes.
''' </summary>
Friend Class FileReaderWrapper
    Inherits ReaderWrapper

    Friend Sub New(ByRef TheAddon As IAddonModule)
        MyBase.New(TheAddon)
    End Sub

    ''' <summary>
    ''' Shadows, not Overrides: calls to Me.IsValid inside this class get the IFileReader test, but
    ''' a caller holding the object through a base-class reference gets the base test.
    ''' </summary>
    Friend Shadows ReadOnly Property IsValid() As Boolean
        Get
            If Me.oAddon Is Nothing Then Return False
            Return TypeOf (Me.oAddon) Is IFileReader
        End Get
    End Property
    ''' <summary>
    ''' This is also the default property here, so reader(locale) gives the dialog filter for that
    ''' locale. It gives "" when the add-on is not a reader or throws.
    ''' </summary>
    Default Friend Shadows ReadOnly Property FileTypeFilter(Locale As String) As String
        Get
            If Not Me.IsValid Then Return ""
            Try
                Return DirectCast(Me.oAddon, IFileReader).FileTypeFilter(Locale)
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_READER_FILE_TYPE_FILTER, ex.Message), APPLICATION_DISPLAYNAME)
                Return ""
            End Try
        End Get
    End Property

    Friend ReadOnly Property FileDefaultExtension() As String
        Get
            If Not Me.IsValid Then Return ""

            Try
                Return DirectCast(Me.oAddon, IFileReader).FileDefaultExtension
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_READER_FILE_DEFAULT_EXTENSION, ex.Message), APPLICATION_DISPLAYNAME)
                Return ""
            End Try
        End Get
    End Property
End Class

''' <summary>
''' Works like FileReaderWrapper but for IFileWriter, and adds the overwrite and encoding settings.
''' </summary>
Friend Class FileWriterWrapper
    Inherits WriterWrapper

    Friend Sub New(ByRef TheAddon As IAddonModule)
        MyBase.New(TheAddon)
    End Sub

    ''' <summary>
    ''' Shadows the inherited check in the same way as the reader wrapper, here testing for
    ''' IFileWriter.
    ''' </summary>
    Friend Shadows ReadOnly Property IsValid() As Boolean
        Get
            If Me.oAddon Is Nothing Then Return False
            Return TypeOf (Me.oAddon) Is IFileWriter
        End Get
    End Property

    Default Friend Shadows ReadOnly Property FileTypeFilter(Locale As String) As String
        Get
            If Not Me.IsValid Then Return ""
            Try
                Return DirectCast(Me.oAddon, IFileWriter).FileTypeFilter(Locale)
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_WRITER_FILE_TYPE_FILTER, ex.Message), APPLICATION_DISPLAYNAME)
                Return ""
            End Try
        End Get
    End Property

    Friend ReadOnly Property FileDefaultExtension() As String
        Get
            If Not Me.IsValid Then Return ""

            Try
                Return DirectCast(Me.oAddon, IFileWriter).FileDefaultExtension
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_WRITER_FILE_DEFAULT_EXTENSION, ex.Message), APPLICATION_DISPLAYNAME)
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Falls back to True, so when the add-on cannot answer, the caller still asks before
    ''' overwriting a file.
    ''' </summary>
    Friend ReadOnly Property FileAskOverwrite() As Boolean
        Get
            If Not Me.IsValid Then Return True

            Try
                Return DirectCast(Me.oAddon, IFileWriter).FileAskOverwrite
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_WRITER_FILE_ASK_OVERWRITE, ex.Message), APPLICATION_DISPLAYNAME)
                Return True
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Passing IsValid only proves IFileWriter. If the add-on is not an IAdvancedFileWriter, the
    ''' DirectCast throws, and the Catch logs it and returns System.Text.Encoding.Default.
    ''' </summary>
    Friend ReadOnly Property FileEncoding() As System.Text.Encoding
        Get
            If Not Me.IsValid Then Return System.Text.Encoding.Default

            Try
                Return DirectCast(Me.oAddon, IAdvancedFileWriter).FileEncondig
            Catch ex As Exception
                EventLog.AddError(String.Format(My.Resources.ERROR_WRITER_FILE_ENCODING, ex.Message), APPLICATION_DISPLAYNAME)
                Return System.Text.Encoding.Default
            End Try
        End Get
    End Property
End Class
