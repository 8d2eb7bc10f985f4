Imports Altalin.Utilities
Imports Altalin.Interfaces
Imports System.Reflection
Imports System.IO

Namespace Configuration
''' <summary>
''' Addon loader class for Altalin.
''' </summary>
Public Class Addons
    ''' <summary>
    ''' These stay Nothing until LoadAddons runs, so every property and unload call needs LoadAddons
    ''' first.
    ''' </summary>
    Private oReaders As ReaderCollection
    Private oWriters As WriterCollection
    Private oExtensions As ExtensionCollection
    Private oAddons As AddonCollection
    Private sAddonsPath As String

    Private Const Source As String = "Altalin Addon Loader"

    ''' <summary>
    ''' Constructor (libraries need to call LoadAddons to load the addons
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Collection of readers loaded form the application addon directory
    ''' </summary>
    Public ReadOnly Property Readers() As ReaderCollection
        Get
            Return oReaders
        End Get
    End Property

    ''' <summary>
    ''' Collection of writers loaded form the application addon directory
    ''' </summary>
    Public ReadOnly Property Writers() As WriterCollection
        Get
            Return oWriters
        End Get
    End Property

    ''' <summary>
    ''' Collection of extensions loaded form the application addon directory
    ''' </summary>
    Public ReadOnly Property Extensions() As ExtensionCollection
        Get
            Return oExtensions
        End Get
    End Property

    ''' <summary>
    ''' Collection of miscellaneous addons loaded form the application addon directory
    ''' </summary>
    Public ReadOnly Property Addons() As AddonCollection
        Get
            Return oAddons
        End Get
    End Property

    ''' <summary>
    ''' The path the addons are loaded from
    ''' </summary>
    Public ReadOnly Property AddonsPath() As String
        Get
            Return sAddonsPath
        End Get
    End Property

    ''' <summary>
    ''' Loads the addons.
    ''' </summary>
    ''' <remarks>
    ''' Modified value of sAddonsPath to use a subfolder called Addons
    ''' </remarks>
    Public Sub LoadAddons()
        ' Scans only the Addons folder next to this assembly, with no extra folders.
        Dim oStringCollection As New Specialized.StringCollection
        LoadAddons(oStringCollection)
    End Sub


    ''' <summary>
    ''' Loads the addons.
    ''' </summary>
    ''' <remarks>
    ''' Modified value of sAddonsPath to use a subfolder called Addons
    ''' </remarks>
    Public Sub LoadAddons(ByRef ExtraAddonFolders As System.Collections.Specialized.StringCollection)
        ' Initialize collections
        Dim oReaderList As New ArrayList
        Dim oWriterList As New ArrayList
        Dim oExtensionList As New ArrayList
        Dim oAddonsList As New ArrayList

        ' Set the path to the addons
        sAddonsPath = Reflection.Assembly.GetExecutingAssembly.Location
        ' Keeps everything up to and including the last backslash, e.g. "C:\App\Altalin.dll"
        ' becomes "C:\App\Addons".
        sAddonsPath = sAddonsPath.Substring(0, sAddonsPath.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        sAddonsPath &= "Addons"

        ' The Finally below closes this block even if loading throws.
        EventLog.StartBlock("Loading addons", Source)

        Try
            ' The default folder is scanned first, then each extra folder in list order. A folder
            ' given twice, or one that sits inside another scanned folder, is scanned again and
            ' its add-ons are added again.
            LoadAddonsFromFolder(sAddonsPath, oReaderList, oWriterList, oExtensionList, oAddonsList)
            If Not ExtraAddonFolders Is Nothing Then
                For Each sPath As String In ExtraAddonFolders
                    LoadAddonsFromFolder(sPath, oReaderList, oWriterList, oExtensionList, oAddonsList)
                Next
            End If

        Finally
            EventLog.EndBlock()
        End Try

        ' The collections are replaced only after every folder is done, so the previous ones stay
        ' in place until then.
        oReaders = New ReaderCollection(oReaderList)
        oWriters = New WriterCollection(oWriterList)
        oExtensions = New ExtensionCollection(oExtensionList)
        oAddons = New AddonCollection(oAddonsList)
    End Sub

    ''' <summary>
    ''' Unloads an lddon from the list of loaded addons (eg. when an add-on has been disabled)
    ''' </summary>
    ''' <param name="TheAddon">The addon to be unloaded</param>
    Public Sub UnbloadAddon(ByVal TheAddon As IAddonModule)

        ' Only one list is touched: a class that is both a reader and a writer is removed from the
        ' readers only.
        If TypeOf TheAddon Is IReader Then
            UnloadReader(CType(TheAddon, IReader))
        ElseIf TypeOf TheAddon Is IWriter Then
            UnloadWriter(CType(TheAddon, IWriter))
        ElseIf TypeOf TheAddon Is IExtension Then
            UnloadExtension(CType(TheAddon, IExtension))
        Else
            UnloadAddon(TheAddon)
        End If
    End Sub

    ''' <summary>
    ''' Remove a reader from the list of loaded readers (eg. when a reader is disabled)
    ''' </summary>
    ''' <param name="TheReader">Reader to be removed from list of loaded readers</param>
    Private Sub UnloadReader(ByRef TheReader As IReader)
        ' Matches by reference, so every entry that is this very instance is dropped while a
        ' separate instance of the same class stays. The collection is rebuilt, so one handed out
        ' earlier keeps the old entries.
        Dim ReaderList As New ArrayList
        Dim iReader As IReader

        For Each iReader In Me.oReaders
            If iReader IsNot TheReader Then
                ReaderList.Add(iReader)
            End If
        Next

        oReaders = New ReaderCollection(ReaderList)
    End Sub

    ''' <summary>
    ''' Remove a writer from the list of loaded writers (eg. when a writer is disabled)
    ''' </summary>
    ''' <param name="TheWriter">Writer to be removed from list of loaded writers</param>
    Private Sub UnloadWriter(ByRef TheWriter As IWriter)
        ' Same rules as UnloadReader: reference match and a new collection instance.
        Dim WriterList As New ArrayList
        Dim iWriter As IWriter

        For Each iWriter In Me.oWriters
            If iWriter IsNot TheWriter Then
                WriterList.Add(iWriter)
            End If
        Next

        oWriters = New WriterCollection(WriterList)
    End Sub

    ''' <summary>
    ''' Remove an extension from the list of loaded extensions (eg. when an extension is disabled)
    ''' </summary>
    ''' <param name="TheExtension">Extension to be removed from list of loaded extensions</param>
    Private Sub UnloadExtension(ByRef TheExtension As IExtension)
        ' Same rules as UnloadReader: reference match and a new collection instance.
        Dim ExtensionList As New ArrayList
        Dim iExtension As IExtension

        For Each iExtension In Me.oExtensions
            If iExtension IsNot TheExtension Then
                ExtensionList.Add(iExtension)
            End If
        Next

        oExtensions = New ExtensionCollection(ExtensionList)
    End Sub

    ''' <summary>
    ''' Remove an addon from the list of loaded addons (eg. when an addon is disabled)
    ''' </summary>
    ''' <param name="TheAddon">Addon to be removed from list of loaded addons</param>
    Private Sub UnloadAddon(ByRef TheAddon As IAddonModule)
        Dim AddonsList As New ArrayList
        Dim iAddon As IAddonModule

        For Each iAddon In Me.oAddons
            If iAddon IsNot TheAddon Then
                AddonsList.Add(iAddon)
            End If
        Next

        oAddons = New AddonCollection(AddonsList)
    End Sub

    ''' <summary>
    ''' Loads addons from a specified path and adds them to the arrays.
    ''' </summary>
    Private Sub LoadAddonsFromFolder(ByVal Path As String, ByRef Readers As ArrayList, _
                                     ByRef Writers As ArrayList, ByRef Extensions As ArrayList, _
                                     ByRef Addons As ArrayList)

        ' Declared outside the Try so the subfolder scan below can tell whether the path could be
        ' read at all.
        Dim oFolderInfo As DirectoryInfo = Nothing
        Dim oSubFolderInfo As DirectoryInfo
        ' An invalid or unreadable path is swallowed without a log entry; the subfolder step still
        ' runs if the folder exists.
        Try
            oFolderInfo = New DirectoryInfo(Path)

            EventLog.AddMessage("Loading addons from " & Path, Source)

            If oFolderInfo.Exists Then
                ' The pattern matches any file name ending in dll, not only ones ending in ".dll".
                For Each oFileInfo As FileInfo In oFolderInfo.GetFiles("*dll")
                    ' A file that cannot be loaded or whose types cannot be listed is skipped as a
                    ' whole, with no log entry.
                    Try
                        ' Load the assembly
                        Dim oAssembly As Assembly = Assembly.LoadFrom(oFileInfo.FullName)
                        Dim oClassType As Type
                        ' Only public types are seen, so a non-public class is never loaded even
                        ' if it implements an interface.
                        For Each oClassType In oAssembly.GetExportedTypes
                            ' Each role is tried in its own Try, so a class that fails as a reader
                            ' can still load as a writer or extension. A class with several roles
                            ' gets a separate instance in each list.
                            If oClassType.IsClass Then

                                '  e.g. Class load type class implements IReader
                                If Not oClassType.GetInterface("Altalin.Interfaces.IReader") Is Nothing Then
                                    ' Initialize the reader
                                    Try
                                        Dim oReaderInstance As IReader
                                        ' Needs a public parameterless constructor; if
                                        ' construction fails, only a warning with the file name is
                                        ' logged.
                                        oReaderInstance = CType(Activator.CreateInstance(oClassType), IReader)
                                        Dim oReaderModuleInfo As ModuleInfo
                                        ' Licence data is read from the assembly that defines the
                                        ' type, which may differ from the file being scanned.
                                        Dim oReadersAssembly As Assembly = oReaderInstance.GetType().Module.Assembly
                                        oReaderModuleInfo = New ModuleInfo(oReadersAssembly)
                                        ' An empty product name keeps the one read from the
                                        ' assembly.
                                        If oReaderInstance.ProductName <> "" Then
                                            oReaderModuleInfo.ProductName = oReaderInstance.ProductName
                                        End If

                                        ' A class that fails validation is logged and left out of
                                        ' every list.
                                        If oReaderModuleInfo.ValidateAddonModule(oReaderInstance.DeveloperKey) = False Then
                                            EventLog.AddWarning("Invalid developer license : " & oReaderModuleInfo.Title, Source)
                                        Else
                                            ' Reader file and developer is OK. Add the reader to the list of readers
                                            Readers.Add(oReaderInstance)
                                            EventLog.AddMessage("Reader loaded : " & oReaderModuleInfo.Title, Source)
                                        End If
                                    Catch ex As Exception
                                        EventLog.AddWarning("Failed to initialize reader : " & oFileInfo.Name, Source)
                                    End Try
                                End If

                                '  Does the class implement IWriter?
                                If Not oClassType.GetInterface("Altalin.Interfaces.IWriter") Is Nothing Then

                                    ' Initialize the writer
                                    Try
                                        Dim oWriterInstance As IWriter
                                        oWriterInstance = CType(Activator.CreateInstance(oClassType), IWriter)
                                        Dim oWriterModuleInfo As ModuleInfo
                                        Dim oWritersAssembly As Assembly = oWriterInstance.GetType().Module.Assembly
                                        oWriterModuleInfo = New ModuleInfo(oWritersAssembly)

                                        If oWriterInstance.ProductName <> "" Then
                                            oWriterModuleInfo.ProductName = oWriterInstance.ProductName
                                        End If

                                        If oWriterModuleInfo.ValidateAddonModule(oWriterInstance.DeveloperKey) = False Then
                                            EventLog.AddWarning("Invalid developer license : " & oWriterModuleInfo.Title, Source)
                                        Else
                                            ' Writer file and developer is OK. Add the writer to the list of writers
                                            Writers.Add(oWriterInstance)
                                            EventLog.AddMessage("Writer loaded : " & oWriterModuleInfo.Title, Source)
                                        End If
                                    Catch ex As Exception
                                        EventLog.AddWarning("Failed to initialize writer : " & oFileInfo.Name, Source)
                                    End Try
                                End If

                                '  Does the class support the extension interface?
                                If Not oClassType.GetInterface("Altalin.Interfaces.IExtension") Is Nothing Then

                                    ' Initialize the extension
                                    Try
                                        Dim oExtensionInstance As IExtension
                                        oExtensionInstance = CType(Activator.CreateInstance(oClassType), IExtension)
                                        Dim oExtensionModuleInfo As ModuleInfo
                                        Dim oExtensionsAssembly As Assembly = oExtensionInstance.GetType().Module.Assembly
                                        oExtensionModuleInfo = New ModuleInfo(oExtensionsAssembly)

                                        If oExtensionInstance.ProductName <> "" Then
                                            oExtensionModuleInfo.ProductName = oExtensionInstance.ProductName
                                        End If

                                        If oExtensionModuleInfo.ValidateAddonModule(oExtensionInstance.DeveloperKey) = False Then
                                            EventLog.AddWarning("Invalid developer license : " & oExtensionModuleInfo.Title, Source)
                                        Else
                                            ' Extension file and developer is OK. Add the extension to the list of extensions
                                            Extensions.Add(oExtensionInstance)
                                            EventLog.AddMessage("Extension loaded : " & oExtensionModuleInfo.Title, Source)
                                        End If

                                    Catch ex As Exception
                                        EventLog.AddWarning("Failed to initialize extension : " & oFileInfo.Name, Source)
                                    End Try
                                End If


                                ' Generic add-ons that are neither readers, nor writers, nor extensions are also loaded
                                If Not oClassType.GetInterface("Altalin.Interfaces.IAddonModule") Is Nothing And _
                                   oClassType.GetInterface("Altalin.Interfaces.IReader") Is Nothing And _
                                   oClassType.GetInterface("Altalin.Interfaces.IWriter") Is Nothing And _
                                   oClassType.GetInterface("Altalin.Interfaces.IExtension") Is Nothing Then
                                    ' Initialize the addon
                                    Try
                                        ' Reached only for classes that implement IAddonModule and
                                        ' none of the three specific roles.
                                        Dim oAddonInstance As IAddonModule
                                        oAddonInstance = CType(Activator.CreateInstance(oClassType), IAddonModule)
                                        Dim oAddonModuleInfo As ModuleInfo
                                        Dim oAddonsAssembly As Assembly = oAddonInstance.GetType().Module.Assembly
                                        oAddonModuleInfo = New ModuleInfo(oAddonsAssembly)
                                        If oAddonInstance.ProductName <> "" Then
                                            oAddonModuleInfo.ProductName = oAddonInstance.ProductName
                                        End If

                                        If oAddonModuleInfo.ValidateAddonModule(oAddonInstance.DeveloperKey) = False Then
                                            EventLog.AddWarning("Invalid developer license : " & oAddonModuleInfo.Title, Source)
                                        Else
                                            ' Initialization completed. Add the addon to the list of addons
                                            Addons.Add(oAddonInstance)
                                            EventLog.AddMessage("Addon loaded : " & oAddonModuleInfo.Title, Source)
                                        End If
                                    Catch ex As Exception
                                        EventLog.AddWarning("Failed to initialize addon : " & oFileInfo.Name, Source)
                                    End Try
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        ' Could not load assembly
                        ' Possible that the assembly was without proper rights, not a .net assembly, etc.
                    End Try
                Next
            End If
        Catch ex As Exception
            'Invalid path
        End Try

        ' Check for subfolders
        If oFolderInfo IsNot Nothing AndAlso oFolderInfo.Exists = True Then
            ' Subfolders are scanned after the folder's own files, recursively to any depth. A
            ' failure while listing them stops this level without a log entry.
            Try
                For Each oSubFolderInfo In oFolderInfo.GetDirectories
                    LoadAddonsFromFolder(oSubFolderInfo.FullName, Readers, Writers, Extensions, Addons)
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
End Namespace
