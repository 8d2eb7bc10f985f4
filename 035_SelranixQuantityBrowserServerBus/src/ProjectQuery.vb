' Builds project lists for the quantity browser by calling database table-valued functions through
' an entity context and projecting each row into ProjectBasicData. The constructor builds that
' context from the data source's "TCMModel" entity connection string, and every query method reads
' it. Each method returns a deferred LINQ query, so rows are fetched only when the caller
' enumerates the result, which must happen while the context is still alive. The rights level,
' login filter and administrator flag (converted to a Short) are passed unchanged to the database
' functions, which do the filtering.
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports System.Data.Objects
Imports System.Linq
Imports Talnotec.AppFramework
Imports Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType

Partial Public Class ProjectQuery
    Implements IDisposable
#Region "fields"
    ''' <summary>
    ''' Shared by all query methods; the sequences they return keep using it until they are
    ''' enumerated.
    ''' </summary>
    Private _ObjectContext As TCMEntities
    Private _DataDB As SBAppDataEF
#End Region

    ''' <summary>
    ''' Keeps the data source and opens the entity context from its connection settings, so the
    ''' query methods can be called straight after construction.
    ''' </summary>
    Public Sub New(ByVal voDataDB As SBAppDataEF)
        _DataDB = voDataDB
        _ObjectContext = New TCMEntities(voDataDB.SourceProperties.EntityConnectionString("TCMModel"))
    End Sub

#Region "basic data"
    ''' <summary>
    ''' vReturnFinished picks the database function. The finished-projects branch does not fill
    ''' ProjectGroup, so those rows keep that property's default value. Both branches sort by
    ''' project code, then version, then name.
    ''' </summary>
    Public Function ReturnQBrowserProjectBasicDataQuery(ByVal vRightLevel As TCMCommonType.Rights.TCMProjectRights, ByVal vLoginWhere As String, ByVal vIsGalteDoristrator As Boolean, ByVal vUserID As String, ByVal vReturnFinished As Boolean) As IEnumerable(Of ProjectBasicData)

        If vReturnFinished = False Then
            Return _
                (From p In _ObjectContext.fntbQBrowserProjects(vRightLevel, vLoginWhere, CShort(vIsGalteDoristrator)) _
                    Order By p.Projektitunnus, p.Versio, p.Nimi _
                    Select New ProjectBasicData() _
                    With {.ProjectID = p.ID, .ProjectNumber = p.Projektitunnus, .Name = p.Nimi, .Version = p.Versio, _
                        .ProjectGroup = p.YleProjektiRyhma_ID})
        Else
            Return (From p In _ObjectContext.fntbQBrowserFinishedProjects(vRightLevel, vLoginWhere, CShort(vIsGalteDoristrator)) _
                    Order By p.Projektitunnus, p.Versio, p.Nimi _
                    Select New ProjectBasicData() _
                    With {.ProjectID = p.ID, .ProjectNumber = p.Projektitunnus, .Name = p.Nimi, .Version = p.Versio})
        End If

    End Function


    ''' <summary>
    ''' Narrows the list to the given program type and also copies each project's library ID into
    ''' YleLibraryID.
    ''' </summary>
    Public Function ReturnProjectBasicDataQuery(ByVal vRightLevel As TCMCommonType.Rights.TCMProjectRights, ByVal vLoginWhere As String, ByVal vIsGalteDoristrator As Boolean, ByVal vProgramType As Integer) As IEnumerable(Of ProjectBasicData)
        Return _
            (From p In _ObjectContext.fntbProjectWithUserByProgramType(vRightLevel, vLoginWhere, CShort(vIsGalteDoristrator), vProgramType) _
                Order By p.Projektitunnus, p.Versio, p.Nimi _
                Select New ProjectBasicData() _
                With {.ProjectID = p.ID, .ProjectNumber = p.Projektitunnus, .Name = p.Nimi, .Version = p.Versio, _
                    .ProjectGroup = p.YleProjektiRyhma_ID, .YleLibraryID = p.YleNimikkeisto_ID})

    End Function


    Public Function ReturnProjectBasicDataQuery(ByVal vRightLevel As TCMCommonType.Rights.TCMProjectRights, ByVal vLoginWhere As String, ByVal vIsGalteDoristrator As Boolean, ByVal vProgramType As Integer, ByVal ProjectID As Integer, ByVal vLetterLibraryType As CommonType.LetterLibraryType) As IEnumerable(Of ProjectBasicData)
        ' Runs at once, unlike the returned query, because FirstOrDefault forces execution. If no
        ' project has this ID, YleLibraryID is Nothing, and that Nothing is passed to the database
        ' function below.
        Dim YleLibraryID As String = (From proj In _ObjectContext.Projects Where proj.ProjectID = ProjectID Select proj.YleNimikkeisto_ID).FirstOrDefault


        ' The function receives the library ID looked up above together with the letter library
        ' type and the project ID itself, so it can match other projects against this project's
        ' library.
        Return _
            (From p In _ObjectContext.fntbProjectWithUserByProgramTypeAndLibraryIDAndLetterLibraryType(vRightLevel, vLoginWhere, CShort(vIsGalteDoristrator), vProgramType, YleLibraryID, vLetterLibraryType, ProjectID) _
                Order By p.Projektitunnus, p.Versio, p.Nimi _
                Select New ProjectBasicData() _
                With {.ProjectID = p.ID, .ProjectNumber = p.Projektitunnus, .Name = p.Nimi, .Version = p.Versio, _
                    .ProjectGroup = p.YleProjektiRyhma_ID, .YleLibraryID = p.YleNimikkeisto_ID})
    End Function


    ''' <summary>
    ''' Has no Order By, so rows come back in whatever order the database function yields.
    ''' </summary>
    Public Function ReturnQBrowserRecentProjectBasicDataQuery(ByVal vRightLevel As TCMCommonType.Rights.TCMProjectRights, ByVal vLoginWhere As String, ByVal vIsGalteDoristrator As Boolean, ByVal vRecentSettingsKey As String, ByVal vUserID As String) As IEnumerable(Of ProjectBasicData)

        Return _
            (From p In _ObjectContext.fntbQBrowserRecentProjects(vRightLevel, vLoginWhere, CShort(vIsGalteDoristrator), vRecentSettingsKey, vUserID) _
                Select New ProjectBasicData() _
                With {.ProjectID = p.ID, .ProjectNumber = p.Projektitunnus, .Name = p.Nimi, .Version = p.Versio, _
                    .ProjectGroup = p.YleProjektiRyhma_ID})
    End Function

    ''' <summary>
    ''' Like the method above but filtered by program type. It is also unsorted, so any ordering
    ''' comes from the database function.
    ''' </summary>
    Public Function ReturnRecentProjectBasicDataQuery(ByVal vRightLevel As TCMCommonType.Rights.TCMProjectRights, ByVal vLoginWhere As String, ByVal vIsGalteDoristrator As Boolean, ByVal vRecentSettingsKey As String, ByVal vUserID As String, ByVal vProgramType As Integer) As IEnumerable(Of ProjectBasicData)

        Return _
            (From p In _ObjectContext.fntbRecentProjectWithUserByProgramType(vRightLevel, vLoginWhere, CShort(vIsGalteDoristrator), vRecentSettingsKey, vUserID, vProgramType) _
                Select New ProjectBasicData() _
                With {.ProjectID = p.ID, .ProjectNumber = p.Projektitunnus, .Name = p.Nimi, .Version = p.Versio, _
                    .ProjectGroup = p.YleProjektiRyhma_ID})
    End Function

    Public Sub AddToRecentProjects(ProjectID As Integer)

    End Sub
#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean
#End Region

End Class
