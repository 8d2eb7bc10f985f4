Imports System.Reflection

Namespace Configuration
Public Class ModuleInfo
    Private sTitle As String
    ''' <summary>
    ''' Display replacement for sTitle; empty or Nothing means no override, as Title shows.
    ''' </summary>
    Private sTitleOverride As String
    Private sDescription As String
    Private sDescriptionOverride As String
    Private sCompany As String
    Private sProduct As String
    ''' <summary>
    ''' Set only from outside through ProductName; unlike sProduct it is never filled from the
    ''' assembly, and ValidateAddonModule prefers it over the title.
    ''' </summary>
    Private sProductName As String
    Private sCopyright As String
    Private sTrademark As String
    Private sVersion As String
    ''' <summary>
    ''' True only for entries built from an assembly; the parameterless constructor leaves it False.
    ''' </summary>
    Private bAvailable As Boolean
    Private sModuleType As String
    Private sModulePath As String

    ''' <summary>
    ''' Addon instance stored by setModuleObject; Nothing until that is called.
    ''' </summary>
    Private oModule As Object

    ''' <summary>
    ''' Each attribute is read in its own Try because GetCustomAttributes returns an empty array
    ''' when the attribute is absent, so indexing (0) throws; the catch then blanks just that field
    ''' and leaves the others intact.
    ''' </summary>
    Public Sub New(ByRef AssemblyInfo As System.Reflection.Assembly)
        bAvailable = True

        Try
            Dim AT As AssemblyTitleAttribute = CType(AssemblyInfo.GetCustomAttributes(GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute)
            sTitle = AT.Title.ToString
            sTitleOverride = ""
        Catch e As Exception
            sTitle = ""
            sTitleOverride = ""
        End Try

        Try
            Dim AT As AssemblyDescriptionAttribute = CType(AssemblyInfo.GetCustomAttributes(GetType(AssemblyDescriptionAttribute), False)(0), AssemblyDescriptionAttribute)
            sDescription = AT.Description.ToString
            sDescriptionOverride = ""
        Catch e As Exception
            sDescription = ""
            sDescriptionOverride = ""
        End Try

        Try
            Dim AT As AssemblyCompanyAttribute = CType(AssemblyInfo.GetCustomAttributes(GetType(AssemblyCompanyAttribute), False)(0), AssemblyCompanyAttribute)
            sCompany = AT.Company.ToString
        Catch e As Exception
            sCompany = ""
        End Try

        Try
            Dim AT As AssemblyProductAttribute = CType(AssemblyInfo.GetCustomAttributes(GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute)
            sProduct = AT.Product.ToString
        Catch e As Exception
            sProduct = ""
        End Try

        Try
            Dim AT As AssemblyCopyrightAttribute = CType(AssemblyInfo.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)
            sCopyright = AT.Copyright.ToString
        Catch e As Exception
            sCopyright = ""
        End Try

        Try
            Dim AT As AssemblyTrademarkAttribute = CType(AssemblyInfo.GetCustomAttributes(GetType(AssemblyTrademarkAttribute), False)(0), AssemblyTrademarkAttribute)
            sTrademark = AT.Trademark.ToString
        Catch e As Exception
            sTrademark = ""
        End Try

        Try
            sVersion = AssemblyInfo.GetName.Version.ToString
        Catch e As Exception
            sVersion = ""
        End Try

        Try
            sModulePath = AssemblyInfo.Location
        Catch e As Exception
            sModulePath = ""
        End Try
    End Sub

    ''' <summary>
    ''' Placeholder for a module that could not be loaded; only the title is set, so the other
    ''' string fields stay Nothing.
    ''' </summary>
    Public Sub New()
        bAvailable = False
        sTitle = "Unavailable"
    End Sub

    Public ReadOnly Property Available() As Boolean
        Get
            Return bAvailable
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            ' Nothing equals "" in a Visual Basic string comparison, so an override that was never
            ' set also falls back to the assembly title.
            If sTitleOverride = "" Then
                Title = sTitle
            Else
                Title = sTitleOverride
            End If
        End Get
    End Property

    ''' <summary>
    ''' Ignores any override, so callers can still see the title the module itself reported.
    ''' </summary>
    Public ReadOnly Property OriginalTitle() As String
        Get
            OriginalTitle = sTitle
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            If sDescriptionOverride = "" Then
                Description = sDescription
            Else
                Description = sDescriptionOverride
            End If
        End Get
    End Property

    Public ReadOnly Property OriginalDescription() As String
        Get
            OriginalDescription = sDescription
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Company = sCompany
        End Get
    End Property

    Public ReadOnly Property Product() As String
        Get
            Product = sProduct
        End Get
    End Property

    Public ReadOnly Property Copyright() As String
        Get
            Copyright = sCopyright
        End Get
    End Property

    Public ReadOnly Property Trademark() As String
        Get
            Trademark = sTrademark
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Version = sVersion
        End Get
    End Property

    Public ReadOnly Property ModuleType() As String
        Get
            ModuleType = sModuleType
        End Get
    End Property

    ''' <summary>
    ''' Filled only by this setter; nothing in the class derives the module type.
    ''' </summary>
    Public Sub setModuleType(ByVal ModuleType As String)
        sModuleType = ModuleType
    End Sub

    Public ReadOnly Property ModuleObject() As Object
        Get
            ModuleObject = oModule
        End Get
    End Property

    ''' <summary>
    ''' Kept apart from Product: Product comes from the assembly attribute or the addon, ProductName
    ''' only from callers, and only ProductName takes part in ValidateAddonModule.
    ''' </summary>
    Public Property ProductName() As String
        Get
            ProductName = sProductName
        End Get
        Set(Value As String)
            sProductName = Value
        End Set
    End Property

    Public ReadOnly Property ModulePath() As String
        Get
            ModulePath = sModulePath
        End Get
    End Property

    ''' <summary>
    ''' The object is always stored, but only an IAddonModule also rewrites the metadata; since it
    ''' writes sTitle and sDescription directly, an override set earlier still wins in Title and
    ''' Description.
    ''' </summary>
    Public Sub setModuleObject(ByRef ModuleObject As Object)
        oModule = ModuleObject

        If TypeOf ModuleObject Is Interfaces.IAddonModule Then
            Dim objModule As Interfaces.IAddonModule = ModuleObject

            sTitle = objModule.Name("")
            sDescription = objModule.Description("")
            sProduct = objModule.ProductName

            ' Converts the assembly version string through the Version class, so afterwards
            ' sVersion holds its VersionName instead of the dotted number.
            Dim objVersion As New Version(sVersion)

            sVersion = objVersion.VersionName
        End If
    End Sub

    Public Sub setTitleOverride(ByVal NewTitle As String)
        sTitleOverride = NewTitle
    End Sub

    Public Sub setDescriptionOverride(ByVal NewDescription As String)
        sDescriptionOverride = NewDescription
    End Sub

    ''' <summary>
    ''' Each missing input logs a warning under the loader name and returns False; a key that
    ''' decrypts to anything other than the expected phrase returns False without a log entry.
    ''' </summary>
    Public Function ValidateAddonModule(ByVal DeveloperKey As String) As Boolean
        Dim sLogger As String = "Altalin addon loader"

        If DeveloperKey Is Nothing Then
            Utilities.EventLog.AddWarning(String.Concat("Cannot validate developer license because the developer license for the addon module is missing : " & ToString()), sLogger)
            Return False
        End If

        If DeveloperKey = "" Then
            Utilities.EventLog.AddWarning(String.Concat("Cannot validate developer license because the developer license for the addon module is empty : " & ToString()), sLogger)
            Return False
        End If

        ' Lower-casing and trimming make the key ignore case and surrounding spaces in the company
        ' name.
        Dim sComp As String = Me.Company.ToLower.Trim
        If sComp = "" Then
            Utilities.EventLog.AddWarning(String.Concat("Cannot validate developer license because company name for the addon module is missing : " & ToString()), sLogger)
            Return False
        End If

        ' ProductName takes precedence and the displayed Title, override included, is the
        ' fallback. Example: ProductName empty, Title "Report Tool " and company " Some Firm" give
        ' sName "report tool" and sComp "some firm", so the key is "report toolsome firm".
        Dim sName As String
        If Me.ProductName = "" Then
            sName = Me.Title.ToLower.Trim
        Else
            sName = Me.ProductName.ToLower.Trim
        End If
        If sName = "" Then
            Utilities.EventLog.AddWarning(String.Concat("Cannot validate developer license because product name for the addon module is missing : " & ToString()), sLogger)
            Return False
        End If

        ' The two parts are joined with no separator, so the order name then company matters for
        ' the key.
        Dim sTest As String = Utilities.Crypto.Decrypt_SHA1_256(DeveloperKey, sName & sComp)

        If sTest = "YOUR_ADDON_TEST_PHRASE" Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Same choice as Title, so log messages and list displays show the override when one is set.
    ''' </summary>
    Public Overrides Function ToString() As String
        If sTitleOverride = "" Then
            ToString = sTitle
        Else
            ToString = sTitleOverride
        End If
    End Function
End Class

''' <summary>
''' Copies the entries of sourceList once at construction, so later changes to that list are not
''' seen; unlike ReaderCollection there is no Nothing check, so sourceList must not be Nothing.
''' </summary>
Public Class ModuleInfoCollection
    Inherits ReadOnlyCollectionBase

    Public Sub New(ByVal sourceList As IList)
        InnerList.AddRange(sourceList)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As ModuleInfo
        Get
            ' The constructor adds items unchecked, so this cast fails if the source list held
            ' anything other than ModuleInfo.
            Item = CType(InnerList(index), ModuleInfo)
        End Get
    End Property

    Public Function IndexOf(ByVal value As ModuleInfo) As Integer
        IndexOf = InnerList.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As ModuleInfo) As Boolean
        Contains = InnerList.Contains(value)
    End Function
End Class

Public Class ReaderCollection
    Inherits ReadOnlyCollectionBase

    ''' <summary>
    ''' Keeps only IReader items and silently drops the rest; a Nothing list gives an empty
    ''' collection.
    ''' </summary>
    Friend Sub New(ByVal sourceList As IList)
        If Not sourceList Is Nothing Then
            For Each Item As Object In sourceList
                If TypeOf (Item) Is Interfaces.IReader Then
                    InnerList.Add(Item)
                End If
            Next
        End If
    End Sub

    Default Public ReadOnly Property Reader(ByVal index As Integer) As Interfaces.IReader
        Get
            Reader = CType(InnerList(index), Interfaces.IReader)
        End Get
    End Property

    Public Function IndexOf(ByVal value As Interfaces.IReader) As Integer
        IndexOf = InnerList.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As Interfaces.IReader) As Boolean
        Contains = InnerList.Contains(value)
    End Function

    ''' <summary>
    ''' Builds new AddonModuleInfo objects on every read, one per reader in the same order, so
    ''' separate reads return distinct instances.
    ''' </summary>
    Public ReadOnly Property AddonInfoCollection() As AddonModuleInfoCollection
        Get
            Dim myList As New ArrayList

            For Each Item As Interfaces.IReader In MyBase.InnerList
                Dim AddonInfo As New AddonModuleInfo(Item)
                myList.Add(AddonInfo)
            Next

            Return New AddonModuleInfoCollection(myList)
        End Get
    End Property
End Class
End Namespace
