' Keeps an application's settings in one process-wide Root that holds one Block per
' SettingsBlockType and one settings provider per block type. The constructor sets up four TSX
' file providers, for the license, user, common and shared files, using paths from Helper.
' ReadBlock pulls a block from its provider and stores it with SetBlock. It then merges in further
' .tsx files from the same folder, or from a merge folder that the block names. Lookups take
' either a section plus an item key, optionally with a block type, or a single '?'-joined path.
' With AnyBlock they search blocks in enumeration order from AppBlock to MaxBlock and return the
' first hit, and the typed getters and Contains checks narrow that hit to one item class.
Imports System.IO
Imports Altalin.Configuration.SettingsAdapter
Imports Altalin.Configuration.SettingsProviders.TSXFile
Imports Altalin.Enumerations
Imports Altalin.Utilities

Namespace Configuration.Settings
    Public Class Root

#Region "Private Members"
        ''' <summary>
        ''' Source name passed with every EventLog entry that ReadBlock and MergeBlocksFromFolder
        ''' write.
        ''' </summary>
        Private Const EventSource As String = "Altalin Settings Reader"

        ''' <summary>
        ''' Blocks held in memory, keyed by SettingsBlockType. SetBlock replaces entries, and
        ''' GetBlock adds an empty Block for any missing type it is asked for, so reads and
        ''' enumerations can make this table grow.
        ''' </summary>
        Private oBlocks As New Hashtable
        ''' <summary>
        ''' The single instance returned by every Create overload; the shared license-switching
        ''' methods act on it and do nothing while it is Nothing.
        ''' </summary>
        Private Shared oSettings As Root

        ''' <summary>
        ''' Providers keyed by SettingsBlockType. The constructor fills four entries and
        ''' AddSettingsProvider adds or replaces entries; ReadBlock, WriteBlock and SettingsProvider
        ''' look up a block's provider here.
        ''' </summary>
        Private oSettingsProviders As New Hashtable

        ''' <summary>
        ''' Names and versions given to Create. They stay empty when the parameterless Create built
        ''' the instance, and they feed the license file paths that the license-switching methods
        ''' rebuild.
        ''' </summary>
        Private sApplicationName As String
        Private sApplicationVersion As String
        Private sHostApplicationName As String
        Private sHostApplicationVersion As String

        ''' <summary>
        ''' True when the license provider points at the bundle license file, built with empty host
        ''' name and version; False when it points at the host-specific one.
        ''' </summary>
        Private bBundleLicense As Boolean

        ''' <summary>
        ''' Used by the parameterless Create. The instance has no providers and no names, so until
        ''' AddSettingsProvider registers a provider, ReadBlock returns Nothing and WriteBlock
        ''' returns False for every type except SystemBlock.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Builds the providers only when both ApplicationName and ApplicationVersion are
        ''' non-empty; otherwise the instance has no providers, as with the parameterless
        ''' constructor. Host name and version may be empty.
        ''' </summary>
        Private Sub New(ApplicationName As String, ApplicationVersion As String, HostApplicationName As String, HostApplicationVersion As String)
            Dim sLicenseFileName As String = ""

            sApplicationName = ApplicationName
            sApplicationVersion = ApplicationVersion
            sHostApplicationName = HostApplicationName
            sHostApplicationVersion = HostApplicationVersion

            If ApplicationName <> "" And ApplicationVersion <> "" Then
                ' The bundle license file, built without host values, is preferred. Only when that
                ' file exists is the bundle form used; otherwise the host-specific path is taken
                ' even if that file does not exist yet.
                sLicenseFileName = Helper.GetLicenseSettingsFile(ApplicationName, ApplicationVersion, "", False, "")
                If Helper.FileExists(sLicenseFileName) Then
                    bBundleLicense = True
                Else
                    sLicenseFileName = Helper.GetLicenseSettingsFile(ApplicationName, ApplicationVersion, HostApplicationName, False, HostApplicationVersion)
                    bBundleLicense = False
                End If

                Dim oLicenseConnection As New Altalin.Models.Connection.FileConnection()
                oLicenseConnection.FileName = sLicenseFileName
                oLicenseConnection.FileType = "TSX"
                Dim oUserConnection As New Altalin.Models.Connection.FileConnection
                ' User and common file paths get the host name and version joined with no
                ' separator, e.g. host "Editor" and version "5" give "Editor5". With both empty
                ' the argument is an empty string.
                oUserConnection.FileName = Helper.GetUserSettingsFile(ApplicationName, ApplicationVersion, HostApplicationName & HostApplicationVersion, False)
                oUserConnection.FileType = "TSX"
                Dim oCommonConnection As New Altalin.Models.Connection.FileConnection()
                oCommonConnection.FileName = Helper.GetCommonSettingsFile(ApplicationName, ApplicationVersion, HostApplicationName & HostApplicationVersion, False)
                oCommonConnection.FileType = "TSX"
                Dim oSharedConnection As New Altalin.Models.Connection.FileConnection()
                ' The shared file path is built from no application or host values at all.
                oSharedConnection.FileName = Helper.GetSharedSettingsFile(False)
                oSharedConnection.FileType = "TSX"

                ' Each block type gets its own provider instance, so each keeps its own FileName.
                ' This matters because ReadBlock temporarily changes a TSX provider's FileName
                ' while merging and restores it afterwards.
                Dim TSXProvider As New Altalin.Configuration.SettingsProviders.TSXFile.Provider()
                TSXProvider.SetConnection(oLicenseConnection)
                Dim oAppProvider As New Altalin.Configuration.SettingsProviders.TSXFile.Provider()
                oAppProvider.SetConnection(oUserConnection)
                Dim oHostProvider As New Altalin.Configuration.SettingsProviders.TSXFile.Provider()
                oHostProvider.SetConnection(oCommonConnection)
                Dim sharedSettingsProvider As New Altalin.Configuration.SettingsProviders.TSXFile.Provider()
                sharedSettingsProvider.SetConnection(oSharedConnection)

                ' Registration runs only after all four connections are set; AddSettingsProvider
                ' replaces any provider already held for the same type.
                AddSettingsProvider(Enumerations.SettingsBlockType.LicenseBlock, TSXProvider)
                AddSettingsProvider(Enumerations.SettingsBlockType.AppBlock, oAppProvider)
                AddSettingsProvider(Enumerations.SettingsBlockType.HostBlock, oHostProvider)
                AddSettingsProvider(Enumerations.SettingsBlockType.SharedBlock, sharedSettingsProvider)
            End If

        End Sub
#End Region

#Region "Public Constructors"
        ''' <summary>
        ''' Returns the single Root and creates it on the first call of any overload. Later calls
        ''' ignore their arguments, so whichever overload runs first decides the names and
        ''' providers; calling this one first gives an instance without providers.
        ''' </summary>
        Public Shared Function Create() As Root
            If oSettings Is Nothing Then
                oSettings = New Root
            End If

            Create = oSettings
        End Function

        ''' <summary>
        ''' Same singleton rule. When this call creates the instance, host name and version are
        ''' empty, so the license path and the host argument for the user and common files are built
        ''' from empty host values.
        ''' </summary>
        Public Shared Function Create(ApplicationName As String, ApplicationVersion As String) As Root
            If oSettings Is Nothing Then
                oSettings = New Root(ApplicationName, ApplicationVersion, "", "")
            End If

            Create = oSettings
        End Function

        ''' <summary>
        ''' Creates the instance with host information only if no earlier Create ran; otherwise it
        ''' returns the existing instance, original names included.
        ''' </summary>
        Public Shared Function Create(ApplicationName As String, ApplicationVersion As String, HostApplicationName As String, HostApplicationVersion As String) As Root
            If oSettings Is Nothing Then
                oSettings = New Root(ApplicationName, ApplicationVersion, HostApplicationName, HostApplicationVersion)
            End If

            Create = oSettings
        End Function
#End Region

        ''' <summary>
        ''' Points the singleton's license provider at the bundle license file and sets
        ''' BundleLicense. Nothing happens when Create has not run, no LicenseBlock provider is
        ''' registered, or that provider has no connection. The registered provider must be a TSX
        ''' file provider, since it is converted to that type to set FileName. A license block
        ''' already read stays in memory until ReadBlock(LicenseBlock) runs again.
        ''' </summary>
        Public Shared Sub SetBundleLicenseConnection()
            If Not oSettings Is Nothing Then
                If oSettings.oSettingsProviders.ContainsKey(Enumerations.SettingsBlockType.LicenseBlock) Then
                    Dim oProvider As Altalin.Configuration.SettingsProviders.TSXFile.Provider = oSettings.oSettingsProviders.Item(Enumerations.SettingsBlockType.LicenseBlock)
                    If oProvider.HasConnection Then
                        oProvider.FileName = Helper.GetLicenseSettingsFile(oSettings.ApplicationName, oSettings.ApplicationVersion, "", False, "")
                        oSettings.bBundleLicense = True
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Switches the singleton's license provider to the host-specific file, clears
        ''' BundleLicense and deletes the bundle license file. Because that file is gone, a later
        ''' constructor call finds no bundle file and picks the host path. Preconditions are the
        ''' same as for SetBundleLicenseConnection.
        ''' </summary>
        Public Shared Sub SetHostLicenseConnection()
            If Not oSettings Is Nothing Then
                If oSettings.oSettingsProviders.ContainsKey(Enumerations.SettingsBlockType.LicenseBlock) Then
                    Dim oProvider As Altalin.Configuration.SettingsProviders.TSXFile.Provider = oSettings.oSettingsProviders.Item(Enumerations.SettingsBlockType.LicenseBlock)
                    If oProvider.HasConnection Then
                        oProvider.FileName = Helper.GetLicenseSettingsFile(oSettings.ApplicationName, oSettings.ApplicationVersion, oSettings.HostApplicationName, False, oSettings.HostApplicationVersion)
                        oSettings.bBundleLicense = False
                        Helper.FileDelete(Helper.GetLicenseSettingsFile(oSettings.ApplicationName, oSettings.ApplicationVersion, "", False, ""))
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the provider registered for BlockType, or Nothing when none is registered.
        ''' </summary>
        Public Function SettingsProvider(BlockType As Enumerations.SettingsBlockType) As ISettingsProvider
            If Not oSettingsProviders.ContainsKey(BlockType) Then
                Return Nothing
            End If

            Return CType(oSettingsProviders.Item(BlockType), ISettingsProvider)
        End Function

#Region "Public Properties"
        ReadOnly Property ApplicationName As String
            Get
                ApplicationName = sApplicationName
            End Get
        End Property

        ReadOnly Property ApplicationVersion As String
            Get
                ApplicationVersion = sApplicationVersion
            End Get
        End Property

        ReadOnly Property HostApplicationName As String
            Get
                HostApplicationName = sHostApplicationName
            End Get
        End Property

        ReadOnly Property HostApplicationVersion As String
            Get
                HostApplicationVersion = sHostApplicationVersion
            End Get
        End Property

        ReadOnly Property BundleLicense As Boolean
            Get
                Return bBundleLicense
            End Get
        End Property

        ''' <summary>
        ''' Lists the keys of every block currently in oBlocks, including empty blocks that GetBlock
        ''' created on demand; SectionNames, for instance, calls GetBlock for every type in range.
        ''' </summary>
        Public ReadOnly Property BlockTypes As Collection
            Get
                Dim col As New Collection
                Dim strKey As String
                For Each strKey In oBlocks.Keys
                    col.Add(strKey)
                Next
                BlockTypes = col
            End Get
        End Property

        ''' <summary>
        ''' Union of section names across all block types from AppBlock to MaxBlock, matched
        ''' case-insensitively with the first spelling kept, so "General" in an earlier block hides
        ''' "GENERAL" in a later one. Calling GetBlock here adds an empty block for every type not
        ''' yet present.
        ''' </summary>
        Public ReadOnly Property SectionNames As Specialized.StringCollection
            Get
                Dim col As New Specialized.StringCollection
                Dim hashCol As New Hashtable
                Dim oBlock As Block
                Dim strSectionName As String

                For i As Integer = Enumerations.SettingsBlockType.AppBlock To Enumerations.SettingsBlockType.MaxBlock
                    oBlock = GetBlock(i)
                    If Not oBlock Is Nothing Then
                        For Each strSectionName In oBlock.SectionNames
                            ' The upper-cased key in hashCol records names already seen, while col
                            ' keeps the original spelling.
                            If Not hashCol.ContainsKey(strSectionName.ToUpper) Then
                                hashCol.Add(strSectionName.ToUpper, True)
                                col.Add(strSectionName)
                            End If
                        Next
                    End If
                Next
                SectionNames = col
            End Get
        End Property

        ''' <summary>
        ''' Union of the named section's item keys across blocks in enumeration order, deduplicated
        ''' case-insensitively with the first spelling kept. It goes through GetSection, which
        ''' returns Nothing for absent blocks, so unlike SectionNames it creates no empty blocks.
        ''' </summary>
        Public Function ItemKeys(SectionName As String) As Specialized.StringCollection
            Dim col As New Specialized.StringCollection
            Dim hashCol As New Hashtable
            Dim oSection As Section
            For i As Integer = Enumerations.SettingsBlockType.AppBlock To Enumerations.SettingsBlockType.MaxBlock
                oSection = GetSection(i, SectionName)
                If Not oSection Is Nothing Then
                    Dim strKey As String
                    For Each strKey In oSection.ItemKeys
                        If Not hashCol.ContainsKey(strKey.ToUpper) Then
                            hashCol.Add(strKey.ToUpper, True)
                            col.Add(strKey)
                        End If
                    Next
                End If
            Next
            ItemKeys = col
        End Function

        ''' <summary>
        ''' Accepts "Section?Item" or "Block?Section?Item". In the three-part form the block part is
        ''' dropped and the overload below searches every block, so "X?General?Fonts" and
        ''' "General?Fonts" give the same result. Any other number of parts gives an empty
        ''' collection.
        ''' </summary>
        Public Function ItemPaths(ParentItemPath As String) As Specialized.StringCollection
            Dim strSection As String = getSectionNameFromPath(ParentItemPath)
            If strSection = "" Then
                Return New Specialized.StringCollection
            End If
            Dim strItemPath As String = getItemPathFromPath(ParentItemPath)
            If strItemPath = "" Then
                Return New Specialized.StringCollection
            End If
            Return ItemPaths(strSection, strItemPath)
        End Function

        ''' <summary>
        ''' Collects the paths of the direct children of the item at ParentItemPath, in each block
        ''' where that item exists and is an ItemCollection. Parent items of any other class
        ''' contribute nothing.
        ''' </summary>
        Public Function ItemPaths(SectionName As String, ParentItemPath As String) As Specialized.StringCollection
            Dim col As New Specialized.StringCollection
            Dim hashCol As New Hashtable

            Dim parentItem As Item
            Dim childItem As Item
            For i As Integer = Enumerations.SettingsBlockType.AppBlock To Enumerations.SettingsBlockType.MaxBlock
                parentItem = GetItem(i, SectionName, ParentItemPath)
                If Not parentItem Is Nothing Then
                    If TypeOf parentItem Is ItemCollection Then
                        Dim strKey As String
                        For Each strKey In CType(parentItem, ItemCollection).ItemKeys
                            childItem = CType(parentItem, ItemCollection).GetItem(strKey, False)
                            ' The dedupe key includes the block type string, so a child path is
                            ' listed once per block. The same path found in two blocks appears
                            ' twice, while repeats within one block are dropped.
                            Dim strTest As String = Enumerations.Helper.GetSettingsBlockTypeAsString(i) & "?" & SectionName & "?" & childItem.Path
                            If Not hashCol.ContainsKey(strTest.ToUpper) Then
                                hashCol.Add(strTest.ToUpper, True)
                                col.Add(childItem.Path)
                            End If
                        Next
                    End If
                End If
            Next

            ItemPaths = col
        End Function
#End Region

#Region "Settings Providers"
        ''' <summary>
        ''' Registers Provider for BlockType and replaces any earlier one. Types outside the
        ''' AppBlock to MaxBlock range are refused with False, and an exception from the Hashtable
        ''' also gives False.
        ''' </summary>
        Public Function AddSettingsProvider(BlockType As SettingsBlockType, ByRef Provider As ISettingsProvider) As Boolean
            If BlockType < Enumerations.SettingsBlockType.AppBlock Or BlockType > Enumerations.SettingsBlockType.MaxBlock Then
                Return False
            End If

            Try
                If oSettingsProviders.ContainsKey(BlockType) Then
                    oSettingsProviders.Item(BlockType) = Provider
                Else
                    oSettingsProviders.Add(BlockType, Provider)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
#End Region


#Region "Reading/Writing XXX"
        ''' <summary>
        ''' Writes the in-memory block through its provider and returns WriteSettings' result, or
        ''' False when no provider is registered or it has no connection. GetBlock creates a missing
        ''' block, so writing a type that was never read or set writes a fresh empty Block.
        ''' </summary>
        Public Function WriteBlock(BlockType As SettingsBlockType) As Boolean
            If Not oSettingsProviders.ContainsKey(BlockType) Then
                Return False
            End If

            Dim oProvider As ISettingsProvider = CType(oSettingsProviders.Item(BlockType), ISettingsProvider)

            If Not oProvider.HasConnection Then
                Return False
            End If

            Dim oBlock As Block = GetBlock(BlockType)
            If oBlock Is Nothing Then
                Return False
            End If

            Return oProvider.WriteSettings(oBlock)
        End Function


        ''' <summary>
        ''' Loads a block, stores it with SetBlock and returns it, or returns Nothing on failure.
        ''' SystemBlock is built only from .tsx files in the folder of the assembly containing Root.
        ''' Other types come from their registered provider, and TSX blocks other than the license
        ''' are then extended by MergeBlocksFromFolder.
        ''' </summary>
        Public Function ReadBlock(BlockType As SettingsBlockType) As Block
            Dim sBlockPath As String = ""
            ' Maps each lower-cased folder already visited to a Hashtable of lower-cased file
            ' names already merged. One instance is shared by every recursive
            ' MergeBlocksFromFolder call within this read.
            Dim ImportedBlocks As New Hashtable

            If BlockType = Enumerations.SettingsBlockType.SystemBlock Then
                Dim oProvider = New Altalin.Configuration.SettingsProviders.TSXFile.Provider()
                ' Throwaway provider; MergeBlocksFromFolder overwrites its FileName for each file
                ' before reading it.
                oProvider.SetConnection(New Altalin.Models.Connection.FileConnection("Dummy", "TSX"))
                ReadBlock = New Block(Enumerations.SettingsBlockType.SystemBlock)
                sBlockPath = Me.GetType.Assembly.Location
                ' Cuts off the file name, e.g. "C:\App\Bin\Lib.dll" gives "C:\App\Bin", which is
                ' then lower-cased to match the keys that MergeBlocksFromFolder uses.
                sBlockPath = sBlockPath.Substring(0, sBlockPath.LastIndexOf("\"))
                sBlockPath = sBlockPath.ToLower
                ' The folder is registered with an empty file set before the call with First =
                ' True, which requires that entry to exist. As a result every .tsx file in the
                ' folder except license.tsx is merged.
                ImportedBlocks.Add(sBlockPath, New Hashtable)
                MergeBlocksFromFolder(sBlockPath, ReadBlock, oProvider, ImportedBlocks, True)
                ' Stores the merged system block so that later lookups can find it.
                SetBlock(ReadBlock)
            Else
                If Not oSettingsProviders.ContainsKey(BlockType) Then
                    Return Nothing
                End If

                Dim oProvider As ISettingsProvider = CType(oSettingsProviders.Item(BlockType), ISettingsProvider)

                If Not oProvider.HasConnection Then
                    ' A missing connection is logged and ends the read; a missing provider returns
                    ' Nothing above without logging.
                    EventLog.AddError("No valid provider for settings block : " & Enumerations.Helper.GetSettingsBlockTypeAsString(BlockType), EventSource)
                    Return Nothing
                End If

                If TypeOf (oProvider) Is Configuration.SettingsProviders.TSXFile.Provider Then
                    EventLog.AddMessage("Reading file : " & CType(oProvider, Configuration.SettingsProviders.TSXFile.Provider).FileName, EventSource)
                End If

                ' If the provider returns Nothing or SetBlock fails, the method returns Nothing
                ' and any block already stored for this type stays in oBlocks.
                ReadBlock = oProvider.ReadSettings(BlockType)

                If ReadBlock Is Nothing Then
                    Return Nothing
                End If

                If Not SetBlock(ReadBlock) Then
                    Return Nothing
                End If

                ' License blocks are never extended by merging; other TSX blocks pull in sibling
                ' or referenced files.
                If BlockType <> Enumerations.SettingsBlockType.LicenseBlock AndAlso
                    TypeOf (oProvider) Is Configuration.SettingsProviders.TSXFile.Provider Then

                    Dim oTSXProvider As Configuration.SettingsProviders.TSXFile.Provider = oProvider
                    Dim sCurrFileName As String = oTSXProvider.FileName
                    ' Any failure in this part is swallowed, e.g. Substring throws for a file name
                    ' with no backslash, and the block read above is still returned.
                    Try
                        ' Splits the provider's file into a lower-cased folder and file name, e.g.
                        ' "C:\Cfg\User.tsx" gives "c:\cfg" and "user.tsx". The file is recorded as
                        ' imported so the folder scan does not merge it into itself.
                        sBlockPath = sCurrFileName.Substring(0, sCurrFileName.LastIndexOf("\")).ToLower
                        Dim sFileName As String = sCurrFileName.Substring(sCurrFileName.LastIndexOf("\") + 1, sCurrFileName.Length - sCurrFileName.LastIndexOf("\") - 1).ToLower
                        ImportedBlocks.Add(sBlockPath, New Hashtable)
                        ImportedBlocks(sBlockPath).Add(sFileName, True)
                        ' With no merge path, or one equal to the block's own folder, the siblings
                        ' in that folder are merged with First = True, since the folder is already
                        ' registered. A different merge path is scanned instead of the own folder,
                        ' with First = False so that it is registered and visited only once.
                        Dim sMergePath As String = Helper.GetMergePath(ReadBlock)
                        If sMergePath = "" Or sMergePath = sBlockPath Then
                            MergeBlocksFromFolder(sBlockPath, ReadBlock, oTSXProvider, ImportedBlocks, True)
                        Else
                            MergeBlocksFromFolder(sMergePath, ReadBlock, oTSXProvider, ImportedBlocks, False)
                        End If
                    Catch ex As Exception

                    End Try
                    ' Restores the file name that merging overwrote, so later ReadBlock and
                    ' WriteBlock calls use the block's own file again.
                    oTSXProvider.FileName = sCurrFileName
                End If
            End If

        End Function

        ''' <summary>
        ''' Merges every .tsx file in MergeFolder into RootBlock through Provider, then recursively
        ''' follows any merge path that a merged file names. First = True means the caller already
        ''' registered the folder in AlreadyImported; First = False registers it here and skips
        ''' folders already registered. Provider.FileName is left set to the last file read.
        ''' </summary>
        Private Sub MergeBlocksFromFolder(MergeFolder As String, ByRef RootBlock As Block, ByRef Provider As Altalin.Configuration.SettingsProviders.TSXFile.Provider, ByRef AlreadyImported As Hashtable, First As Boolean)
            Dim bDoMerge As Boolean = True
            Dim MergeBlock As Block
            Dim fi As FileInfo
            Dim MergePath As String = ""

            ' An error on the folder itself, such as a folder that does not exist, ends this call
            ' without reporting anything.
            Try
                ' Example of the cycle guard: if files in A name folder B and files in B name A,
                ' the recursive call for A finds A registered and returns at once.
                If AlreadyImported.ContainsKey(MergeFolder.ToLower) And Not First Then
                    bDoMerge = False
                End If
                If bDoMerge Then
                    If Not First Then
                        AlreadyImported.Add(MergeFolder.ToLower, New Hashtable)
                    End If
                    Dim di As DirectoryInfo = New DirectoryInfo(MergeFolder)
                    ' Files are merged in the order GetFiles returns them, and that order is not
                    ' guaranteed to be sorted.
                    For Each fi In di.GetFiles("*.tsx")
                        'Merge all TSX Files into RootBlock !
                        If fi.Name.ToLower.EndsWith(".tsx") Then
                            ' An error on one file is swallowed so that the remaining files are
                            ' still merged.
                            Try
                                ' Skips files already merged in this read, including the file
                                ' ReadBlock itself loaded. If the folder key is missing, this
                                ' lookup throws and the file is skipped.
                                If Not AlreadyImported(MergeFolder.ToLower).ContainsKey(fi.Name.ToLower) Then
                                    ' license.tsx is never merged, in any letter case.
                                    If fi.Name.ToLower <> "license.tsx" Then
                                        EventLog.AddMessage("  Merging file : " & fi.FullName, EventSource)
                                        ' The file is recorded before it is read, so a file that
                                        ' fails is not tried again by another route within the
                                        ' same read.
                                        AlreadyImported(MergeFolder.ToLower).Add(fi.Name.ToLower, True)
                                        Provider.FileName = fi.FullName
                                        ' The file is read as RootBlock's type, whatever block
                                        ' type it was written for.
                                        MergeBlock = Provider.ReadSettings(RootBlock.Type)
                                        If Not MergeBlock Is Nothing Then
                                            ' The merge path comes from the file just merged, not
                                            ' from RootBlock, and is followed after that file is
                                            ' merged, so files it leads to merge later.
                                            MergePath = Helper.GetMergePath(MergeBlock)
                                            RootBlock.Merge(MergeBlock)
                                            If MergePath <> "" Then
                                                MergeBlocksFromFolder(MergePath, RootBlock, Provider, AlreadyImported, False)
                                            End If
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region "Blocks"
        ''' <summary>
        ''' Checks only whether a block is stored; unlike GetBlock it never creates one.
        ''' </summary>
        Public Function ContainsBlock(BlockType As SettingsBlockType) As Boolean
            Return oBlocks.ContainsKey(BlockType)
        End Function

        ''' <summary>
        ''' Stores TheBlock under its own Type and replaces any block of that type. Types outside
        ''' AppBlock to MaxBlock are rejected with False.
        ''' </summary>
        Public Function SetBlock(ByRef TheBlock As Block) As Boolean
            If TheBlock.Type < Enumerations.SettingsBlockType.AppBlock Then Return False
            If TheBlock.Type > Enumerations.SettingsBlockType.MaxBlock Then Return False

            Try
                If oBlocks.ContainsKey(TheBlock.Type) Then
                    oBlocks.Item(TheBlock.Type) = TheBlock
                Else
                    oBlocks.Add(TheBlock.Type, TheBlock)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns the stored block, or creates, stores and returns an empty one. A type never seen
        ''' before always leaves an entry in oBlocks afterwards.
        ''' </summary>
        Public Function GetBlock(BlockType As SettingsBlockType) As Block
            If ContainsBlock(BlockType) Then
                Return oBlocks.Item(BlockType)
            End If

            Dim theBlock As New Block(BlockType)
            oBlocks.Add(BlockType, theBlock)
            Return theBlock
        End Function
#End Region

#Region "Sections"
        Public Function ContainsSection(SectionName As String) As Boolean
            Return ContainsSection(Enumerations.SettingsBlockType.AnyBlock, SectionName)
        End Function

        ''' <summary>
        ''' With AnyBlock this checks every type from AppBlock to MaxBlock. For a single type it
        ''' answers False for a block never stored, without creating one.
        ''' </summary>
        Public Function ContainsSection(BlockType As SettingsBlockType, SectionName As String) As Boolean
            If BlockType = Enumerations.SettingsBlockType.AnyBlock Then
                For i As Integer = Enumerations.SettingsBlockType.AppBlock To Enumerations.SettingsBlockType.MaxBlock
                    If ContainsSection(i, SectionName) Then
                        Return True
                    End If
                Next
                Return False
            End If

            If Not ContainsBlock(BlockType) Then
                Return False
            End If

            If oBlocks.Item(BlockType) Is Nothing Then
                Return False
            End If

            Return CType(oBlocks.Item(BlockType), Block).ContainsSection(SectionName)
        End Function

        Public Function GetSection(SectionName As String) As Section
            Return GetSection(Enumerations.SettingsBlockType.AnyBlock, SectionName)
        End Function

        ''' <summary>
        ''' An empty name gives Nothing. With AnyBlock the first block in enumeration order that
        ''' holds the section wins, so a section present in two blocks always comes from the earlier
        ''' type.
        ''' </summary>
        Public Function GetSection(BlockType As SettingsBlockType, SectionName As String) As Section
            If SectionName = "" Then
                Return Nothing
            End If

            If BlockType = Enumerations.SettingsBlockType.AnyBlock Then
                For i As Integer = Enumerations.SettingsBlockType.AppBlock To Enumerations.SettingsBlockType.MaxBlock
                    Dim oSection As Section = GetSection(i, SectionName)
                    If Not oSection Is Nothing Then
                        Return oSection
                    End If
                Next
                Return Nothing
            End If

            If Not ContainsBlock(BlockType) Then
                Return Nothing
            End If

            Dim oBlock As Block = oBlocks.Item(BlockType)
            If oBlock Is Nothing Then
                Return Nothing
            End If

            Return oBlock.GetSection(SectionName, True)
        End Function
#End Region

#Region "Items"
        ''' <summary>
        ''' Parses a '?'-joined path: "General?Width" checks all blocks, and "X?General?Width"
        ''' checks the block named by "X". An unrecognised block name gives Invalid and False, and
        ''' so does any other part count.
        ''' </summary>
        Public Function ContainsItem(ItemPath As String) As Boolean
            If ItemPath = "" Then
                Return False
            End If
            Dim oBlockType As SettingsBlockType = getBlockTypeFromPath(ItemPath)
            If oBlockType = Enumerations.SettingsBlockType.Invalid Then
                Return False
            End If
            Dim strSection As String = getSectionNameFromPath(ItemPath)
            If strSection = "" Then
                Return False
            End If
            Dim strItemPath As String = getItemPathFromPath(ItemPath)
            If strItemPath = "" Then
                Return False
            End If
            Return ContainsItem(oBlockType, strSection, strItemPath)
        End Function

        Public Function ContainsItem(SectionName As String, ItemKeyOrPath As String) As Boolean
            Return ContainsItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        ''' <summary>
        ''' With AnyBlock this tries every block until one section reports the item, whereas GetItem
        ''' returns the first item it finds.
        ''' </summary>
        Public Function ContainsItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If SectionName = "" Or ItemKeyOrPath = "" Then
                Return False
            End If

            Dim oSection As Section
            If BlockType = Enumerations.SettingsBlockType.AnyBlock Then
                For i As Integer = Enumerations.SettingsBlockType.AppBlock To Enumerations.SettingsBlockType.MaxBlock
                    oSection = GetSection(i, SectionName)
                    If Not oSection Is Nothing Then
                        If oSection.ContainsItem(ItemKeyOrPath) Then
                            Return True
                        End If
                    End If
                Next

                Return False
            End If

            oSection = GetSection(BlockType, SectionName)
            If oSection Is Nothing Then
                Return False
            End If

            Return oSection.ContainsItem(ItemKeyOrPath)
        End Function
#End Region

#Region "BooleanItem"
        ''' <summary>
        ''' True only when an item exists at that location and is a BooleanItem; an item of another
        ''' class under the same key gives False. The other Contains checks below follow the same
        ''' pattern for their own classes.
        ''' </summary>
        Public Function ContainsBooleanItem(ItemPath As String) As Boolean
            If GetBooleanItem(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsBooleanItem(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetBooleanItem(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsBooleanItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetBooleanItem(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "DoubleItem"
        Public Function ContainsDoubleItem(ItemPath As String) As Boolean
            If GetDoubleItem(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsDoubleItem(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetDoubleItem(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsDoubleItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetDoubleItem(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "IntegerItem"
        Public Function ContainsIntegerItem(ItemPath As String) As Boolean
            If GetIntegerItem(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsIntegerItem(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetIntegerItem(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsIntegerItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetIntegerItem(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "RGBItem"
        Public Function ContainsRGBItem(ItemPath As String) As Boolean
            If GetRGBItem(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsRGBItem(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetRGBItem(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsRGBItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetRGBItem(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "StringItem"
        Public Function ContainsStringItem(ItemPath As String) As Boolean
            If GetStringItem(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsStringItem(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetStringItem(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsStringItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetStringItem(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "EncryptedItem"
        Public Function ContainsEncryptedItem(ItemPath As String) As Boolean
            If GetEncryptedItem(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsEncryptedItem(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetEncryptedItem(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsEncryptedItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetEncryptedItem(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "ItemList"
        ''' <summary>
        ''' The result depends on the class check in GetItemList, so an item stored under the key
        ''' with another class gives False.
        ''' </summary>
        Public Function ContainsItemList(ItemPath As String) As Boolean
            If GetItemList(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsItemList(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetItemList(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsItemList(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetItemList(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "ItemGroup"
        Public Function ContainsItemGroup(ItemPath As String) As Boolean
            If GetItemGroup(ItemPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsItemGroup(SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetItemGroup(SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        Public Function ContainsItemGroup(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Boolean
            If GetItemGroup(BlockType, SectionName, ItemKeyOrPath) Is Nothing Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "Items"
        ''' <summary>
        ''' Resolves the path the same way ContainsItem(ItemPath) does and returns Nothing when any
        ''' part fails to parse.
        ''' </summary>
        Public Function GetItem(ItemPath As String) As Item
            If ItemPath = "" Then
                Return Nothing
            End If
            Dim oBlockType As SettingsBlockType = getBlockTypeFromPath(ItemPath)
            If oBlockType = Enumerations.SettingsBlockType.Invalid Then
                Return Nothing
            End If
            Dim strSection As String = getSectionNameFromPath(ItemPath)
            If strSection = "" Then
                Return Nothing
            End If
            Dim strItemPath As String = getItemPathFromPath(ItemPath)
            If strItemPath = "" Then
                Return Nothing
            End If
            Return GetItem(oBlockType, strSection, strItemPath)
        End Function

        Public Function GetItem(SectionName As String, ItemKeyOrPath As String) As Item
            Return GetItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        ''' <summary>
        ''' With AnyBlock this returns the first item found, walking blocks in enumeration order, so
        ''' an earlier block's item hides the same key in later blocks. With a specific block, both
        ''' the section and the item must exist in that block.
        ''' </summary>
        Public Function GetItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As Item
            If SectionName = "" Or ItemKeyOrPath = "" Then
                Return Nothing
            End If

            Dim oSection As Section

            If BlockType = Enumerations.SettingsBlockType.AnyBlock Then
                For i As Integer = Enumerations.SettingsBlockType.AppBlock To Enumerations.SettingsBlockType.MaxBlock
                    If ContainsSection(i, SectionName) Then
                        oSection = GetSection(i, SectionName)
                        Dim theItem As Item = oSection.GetItem(ItemKeyOrPath, False)
                        If Not theItem Is Nothing Then
                            Return theItem
                        End If
                    End If
                Next

                Return Nothing
            End If

            If Not ContainsSection(BlockType, SectionName) Then
                Return Nothing
            End If

            oSection = GetSection(BlockType, SectionName)
            If Not oSection.ContainsItem(ItemKeyOrPath) Then
                Return Nothing
            End If

            Return oSection.GetItem(ItemKeyOrPath, False)
        End Function
#End Region

#Region "BooleanItem"
        ''' <summary>
        ''' TypeOf on Nothing is False, so a missing item and an item of another class both give
        ''' Nothing. In AnyBlock mode the class check applies only to the first item found; a
        ''' BooleanItem under the same key in a later block is never reached.
        ''' </summary>
        Public Function GetBooleanItem(ItemPath As String) As BooleanItem
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is BooleanItem) Then
                Return Nothing
            End If
            Return CType(oItem, BooleanItem)
        End Function

        Public Function GetBooleanItem(SectionName As String, ItemKeyOrPath As String) As BooleanItem
            Return GetBooleanItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        Public Function GetBooleanItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As BooleanItem
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If Not (TypeOf oItem Is BooleanItem) Then
                Return Nothing
            End If
            Return CType(oItem, BooleanItem)
        End Function
#End Region

#Region "DoubleItem"
        Public Function GetDoubleItem(ItemPath As String) As DoubleItem
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is DoubleItem) Then
                Return Nothing
            End If
            Return CType(oItem, DoubleItem)
        End Function

        Public Function GetDoubleItem(SectionName As String, ItemKeyOrPath As String) As DoubleItem
            Return GetDoubleItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        Public Function GetDoubleItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As DoubleItem
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If Not (TypeOf oItem Is DoubleItem) Then
                Return Nothing
            End If
            Return CType(oItem, DoubleItem)
        End Function
#End Region

#Region "IntegerItem"
        Public Function GetIntegerItem(ItemPath As String) As IntegerItem
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is IntegerItem) Then
                Return Nothing
            End If
            Return CType(oItem, IntegerItem)
        End Function

        Public Function GetIntegerItem(SectionName As String, ItemKeyOrPath As String) As IntegerItem
            Return GetIntegerItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        Public Function GetIntegerItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As IntegerItem
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If Not (TypeOf oItem Is IntegerItem) Then
                Return Nothing
            End If
            Return CType(oItem, IntegerItem)
        End Function
#End Region

#Region "ItemGroup"
        Public Function GetItemGroup(ItemPath As String) As ItemGroup
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is ItemGroup) Then
                Return Nothing
            End If
            Return CType(oItem, ItemGroup)
        End Function

        Public Function GetItemGroup(SectionName As String, ItemKeyOrPath As String) As ItemGroup
            Return GetItemGroup(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        Public Function GetItemGroup(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As ItemGroup
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If Not (TypeOf oItem Is ItemGroup) Then
                Return Nothing
            End If
            Return CType(oItem, ItemGroup)
        End Function
#End Region

#Region "ItemList"
        Public Function GetItemList(ItemPath As String) As ItemList
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is ItemList) Then
                Return Nothing
            End If
            Return CType(oItem, ItemList)
        End Function

        Public Function GetItemList(SectionName As String, ItemKeyOrPath As String) As ItemList
            Return GetItemList(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        Public Function GetItemList(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As ItemList
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If Not (TypeOf oItem Is ItemList) Then
                Return Nothing
            End If
            Return CType(oItem, ItemList)
        End Function
#End Region

#Region "RGBItem"
        Public Function GetRGBItem(ItemPath As String) As RGBItem
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is RGBItem) Then
                Return Nothing
            End If
            Return CType(oItem, RGBItem)
        End Function

        Public Function GetRGBItem(SectionName As String, ItemKeyOrPath As String) As RGBItem
            Return GetRGBItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        Public Function GetRGBItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As RGBItem
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If Not (TypeOf oItem Is RGBItem) Then
                Return Nothing
            End If
            Return CType(oItem, RGBItem)
        End Function
#End Region

#Region "StringItem"
        Public Function GetStringItem(ItemPath As String) As StringItem
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is StringItem) Then
                Return Nothing
            End If
            Return CType(oItem, StringItem)
        End Function

        Public Function GetStringItem(SectionName As String, ItemKeyOrPath As String) As StringItem
            Return GetStringItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        ''' <summary>
        ''' Returns Nothing for a missing item as well as for an item that is not a StringItem.
        ''' </summary>
        Public Function GetStringItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As StringItem
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If oItem Is Nothing Then
                Return Nothing
            End If
            If Not (TypeOf oItem Is StringItem) Then
                Return Nothing
            End If
            Return CType(oItem, StringItem)
        End Function
#End Region

#Region "EncryptedItem"
        Public Function GetEncryptedItem(ItemPath As String) As EncryptedItem
            Dim oItem As Item = GetItem(ItemPath)
            If Not (TypeOf (oItem) Is EncryptedItem) Then
                Return Nothing
            End If
            Return CType(oItem, EncryptedItem)
        End Function

        Public Function GetEncryptedItem(SectionName As String, ItemKeyOrPath As String) As EncryptedItem
            Return GetEncryptedItem(Enumerations.SettingsBlockType.AnyBlock, SectionName, ItemKeyOrPath)
        End Function

        Public Function GetEncryptedItem(BlockType As SettingsBlockType, SectionName As String, ItemKeyOrPath As String) As EncryptedItem
            Dim oItem As Item = GetItem(BlockType, SectionName, ItemKeyOrPath)
            If Not (TypeOf oItem Is EncryptedItem) Then
                Return Nothing
            End If
            Return CType(oItem, EncryptedItem)
        End Function
#End Region

#Region "private helper functions"
        ''' <summary>
        ''' Splits on '?'. Two parts mean section and item with AnyBlock, and three mean block,
        ''' section and item. Any other count gives Invalid, for example a path whose item part
        ''' itself contains '?'.
        ''' </summary>
        Private Function getBlockTypeFromPath(Path As String) As SettingsBlockType
            If Path = "" Then : Return Enumerations.SettingsBlockType.Invalid : End If

            Dim paths() As String = Path.Split("?"c)
            Select Case paths.Length
                Case 2
                    Return Enumerations.SettingsBlockType.AnyBlock
                Case 3
                    Return Enumerations.Helper.GetSettingsBlockTypeFromString(paths(0))
            End Select

            Return Enumerations.SettingsBlockType.Invalid
        End Function

        ''' <summary>
        ''' Takes the first of two parts or the middle of three, so "General?Width" and
        ''' "X?General?Width" both give "General"; any other count gives "".
        ''' </summary>
        Private Function getSectionNameFromPath(Path As String) As String
            If Path = "" Then : Return "" : End If
            Dim paths = Path.Split("?"c)
            Select Case paths.Length
                Case 2
                    Return paths(0)
                Case 3
                    Return paths(1)
            End Select

            Return ""
        End Function

        ''' <summary>
        ''' Takes the last part in both the two-part and three-part forms, e.g. "Width"; any other
        ''' count gives "".
        ''' </summary>
        Private Function getItemPathFromPath(Path As String) As String
            If Path = "" Then : Return "" : End If
            Dim paths = Path.Split("?"c)
            Select Case paths.Length
                Case 2
                    Return paths(1)
                Case 3
                    Return paths(2)
            End Select

            Return ""
        End Function
#End Region

    End Class
End Namespace
