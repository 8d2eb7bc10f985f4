' Sends the browser to frmMain.aspx with a query string whose FORM value picks the form to show,
' or builds such a URL for a caller to use itself. Many of the redirecting methods first give a
' parameter object to proUI.puCTFParameters.ParametriSivuAseta under a form value, then put that
' same value in FORM. The rest redirect with the query string alone. Every URL also carries a CODE
' value from LomakeIDURLMuodosta, which raises a counter held by this instance, and a few URLs add
' GROUP, BACKUP, Percent or LLTYPE. Each redirect calls the one-argument Response.Redirect, which
' ends the current response.
Imports System.Web.UI
Namespace Admin
Public Class clsUILoadPage
    ''' <summary>
    ''' Counter behind the CODE query value. It starts at 0 and rises by one for each URL built, so
    ''' a new instance gives CODE=1 first, then CODE=2. Each instance keeps its own sequence, so two
    ''' instances can produce the same CODE.
    ''' </summary>
    Private prFormID As Integer
    ''' <summary>
    ''' Set in the constructor. Only its puCTFParameters member is used, to store the parameter
    ''' object the target form reads after the redirect. Methods that store nothing never touch it.
    ''' </summary>
    Private proUI As SBWebUIMain

    ''' <summary>
    ''' Keeps the given UI object for the parameter-storing methods. If Nothing is passed, nothing
    ''' fails until such a method runs and throws NullReferenceException on proUI. The plain
    ''' redirect and URL methods never read it.
    ''' </summary>
    Public Sub New(voUI As SBWebUIMain)
        proUI = voUI
    End Sub


    ''' <summary>
    ''' Raises the counter before formatting it, so no two URLs from one instance share a CODE, even
    ''' for the same form. The result has no leading "&amp;", so callers add the separator. Example:
    ''' with prFormID at 4, the call leaves it at 5 and returns "CODE=5". The increment happens even
    ''' if the caller never uses the URL.
    ''' </summary>
    Private Function LomakeIDURLMuodosta() As String
        prFormID += 1
        Return "CODE=" + prFormID.ToString
    End Function

    ''' <summary>
    ''' Pattern shared by the parameter-taking methods below: store the object with
    ''' ParametriSivuAseta under a form value, then redirect to
    ''' frmMain.aspx?FORM=&lt;value&gt;&amp;CODE=&lt;n&gt;. The store must come first, because the
    ''' one-argument Response.Redirect ends the response and later code in this request does not
    ''' run. The third argument here is 0.
    ''' </summary>
    Public Sub UpdateOtherPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamUpdateOther)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateOther, viParametrisivu, 0)
        ' Joining an enum with & gives its underlying number, not its name. If eniUpdateOther had
        ' the value 12, this string would be "?FORM=12".
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateOther
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        ' The path is app-relative, so ASP.NET resolves the "~" against the application root when
        ' redirecting.
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores a clsUIParamQMProjectBrowserUpdate object under enQuestion.
    ''' QMMaintainProjectCalculationsPageLataa passes the same parameter type for a different form.
    ''' </summary>
    Public Sub QuestionPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserUpdate)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQuestion, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQuestion
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' QMProjectBrowserPageLataa, QMUpdateProjectPageLataa and QMUpdateProjectPropertiesPageLataa
    ''' all take clsUIParamQMProjectBrowser. They differ only in the form value used for both the
    ''' store and FORM.
    ''' </summary>
    Public Sub QMProjectBrowserPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowser)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowser, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowser
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub QMUpdateProjectPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowser)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserUpdate, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserUpdate
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Passes 1 as the third ParametriSivuAseta argument, as does SelectProjectPageLataa; every
    ''' other store in this class passes 0. ParametriSivuAseta decides what that argument does.
    ''' </summary>
    Public Sub QMProjectPasswordPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectPassword)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectPassword, viParametrisivu, 1)
        Dim vsURL As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectPassword
        vsURL = vsURL + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsURL)
    End Sub

    Public Sub QMUpdateProjectPropertiesPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowser)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserProperties, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserProperties
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Takes the base type clsUIParamQMProjectBrowserBase, as QMUpdateProjectLocationsPageLataa
    ''' does, so an object of that type or a derived one can be stored for enQMPBrowserCalculations.
    ''' </summary>
    Public Sub QMUpdateProjectCalculationsPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserBase)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserCalculations, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserCalculations
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub QMMaintainProjectCalculationsPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserUpdate)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQMMaintainCalculations, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQMMaintainCalculations
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub QMUpdateProjectLocationsPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserBase)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserLocations, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQMPBrowserLocations
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores a clsUIParamQMProjectBrowserUpdateLocation object under enQMMaintainProjectLocations.
    ''' The target form has to read it back under that same key.
    ''' </summary>
    Public Sub QMMaintainProjectLocationsPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserUpdateLocation)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enQMMaintainProjectLocations, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enQMMaintainProjectLocations
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIEditBuildingType object under enResourceBuildingType before redirecting to
    ''' that form.
    ''' </summary>
    Public Sub EditBuildingTypePageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditBuildingType)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enResourceBuildingType, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceBuildingType
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' A parameterless EditStandardProjectPageLataa further down is an overload of this one. Both
    ''' send FORM set to enResourceReference1, but only this one stores a parameter object first.
    ''' </summary>
    Public Sub EditStandardProjectPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditStandardProject)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enResourceReference1, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceReference1
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Like QMProjectPasswordPageLataa, passes 1 rather than 0 as the third argument when storing
    ''' the clsUISelectProject object under enSelectProject.
    ''' </summary>
    Public Sub SelectProjectPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUISelectProject)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enSelectProject, viParametrisivu, 1)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enSelectProject
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores no parameter object. The group type goes in the query string after CODE and, as an
    ''' enum, appears as its number. Example: with the counter at 2 and vGroupType valued 4, the URL
    ''' ends "&amp;CODE=3&amp;GROUP=4". URLForGroupPage builds the same URL without redirecting.
    ''' </summary>
    Public Sub GroupPageLataa(ByVal voSender As UserControl, ByVal vGroupType As clsBtyypit.pnuGroupType)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniGroups
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        vsUrl = vsUrl & "&GROUP=" & vGroupType
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIKeyQuantities object under enKeyQuantities, then redirects with that value
    ''' as FORM.
    ''' </summary>
    Public Sub KeyQuantitiesPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIKeyQuantities)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enKeyQuantities, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enKeyQuantities
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub EditLibraryTypePageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditLibraryType)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enCostLibrary, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enCostLibrary
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' The form reached depends only on the enum value, here enAcceptedOffer, used both as the
    ''' storage key and as FORM. Keep the two in step when changing either one.
    ''' </summary>
    Public Sub EditLibrarySectionPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditLibrarySection)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enAcceptedOffer, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enAcceptedOffer
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Stores the clsUIEditCostType object under enProject. The target form looks its parameters up
    ''' by that value, not by the method name.
    ''' </summary>
    Public Sub EditCostTypePageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditCostType)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enProject, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProject
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub ManSocExpencesPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIManSocExpenses)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enManSocExpenses, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enManSocExpenses
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub LibrarySectionsPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUILibrarySections)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enLibrarySections, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enLibrarySections
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' StartPageLataa and the second PageLataa overload are the only methods that take a Page
    ''' rather than a UserControl, so a page can call them directly. Both control types expose
    ''' Response, so the redirect is the same.
    ''' </summary>
    Public Sub StartPageLataa(ByVal voSender As Page)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniStart
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIECEBatch object under enBatchOperation. URLForECEBatchPage stores nothing
    ''' and takes its form value from the caller instead.
    ''' </summary>
    Public Sub ECEBatchPageLoad(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIECEBatch)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enBatchOperation, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enBatchOperation
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUICostType object under enExecution before redirecting with that value.
    ''' </summary>
    Public Sub CostTypePageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUICostType)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enExecution, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enExecution
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub


    ''' <summary>
    ''' Starts a group of methods that take no parameter object and only redirect with FORM and
    ''' CODE. Each one does the same as PageLataa called with its form value.
    ''' </summary>
    Public Sub LoginsPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniLogins
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Redirects to enTenderOtherBatch with nothing stored. EditTenderOtherPatchPageLataa, just
    ''' below, targets enEditTenderOtherBatch and stores a clsUIEditTenderOtherBatch object first.
    ''' </summary>
    Public Sub TenderOtherPatchPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enTenderOtherBatch
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub EditTenderOtherPatchPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditTenderOtherBatch)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enEditTenderOtherBatch, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enEditTenderOtherBatch
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIEditStandardCandidate object under enProjectReferences.
    ''' StandardCandidatePageLataa, below, goes to enStandardCandidate with nothing stored.
    ''' </summary>
    Public Sub EditStandardCandidatePageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditStandardCandidate)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enProjectReferences, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectReferences
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub StandardCandidatePageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enStandardCandidate
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' StructureTypeVariablePageLataa, ProjectTypePageLataa, FinancingTypePageLataa and
    ''' ExecutionTypePageLataa each send one enResource… value as FORM and store nothing.
    ''' </summary>
    Public Sub StructureTypeVariablePageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceAreaType
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    Public Sub ProjectTypePageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceProjectType
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub FinancingTypePageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceFinancingType
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub ExecutionTypePageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceArchitectureType
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    Public Sub TypeCategoryPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enTypeCategory
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    Public Sub CostCategoryPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enCostCategory
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Redirects to enAddressArea with only FORM and CODE in the query string.
    ''' </summary>
    Public Sub AddressAreaPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enAddressArea
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub AssignmentPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enAssignment
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub AreaPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enArea
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    Public Sub AreaGroupPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enAreaGroups
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Sends eniCompanyPage with nothing stored. EditAreaPageLataa further down is the one that
    ''' stores a clsUIParamEditPage object, under enCompanyEdit.
    ''' </summary>
    Public Sub CompanyPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniCompanyPage
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub ProjectGroupPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroups
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub LibraryTypePageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enLibraryType
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Redirects to enProjectDefaultValues. ResourceDefaultValuesPageLataa, below, follows the same
    ''' shape for enResourceDefaultValues.
    ''' </summary>
    Public Sub ProjectDefaultValuesPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectDefaultValues
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Returns the whole app-relative URL, "~/frmMain.aspx" included, and does not redirect. The
    ''' caller must resolve the "~" or pass the URL to something that does. Example: with vPage
    ''' valued 9, the counter at 2 and vCalculatedWithPercent True, the result is
    ''' "~/frmMain.aspx?FORM=9&amp;CODE=3&amp;Percent=-1".
    ''' </summary>
    Public Function URLForECEBatchPage(ByVal vPage As clsBtyypit.enuKontrolliLomakeTyyppi, ByVal vCalculatedWithPercent As Boolean) As String
        Dim vsUrl As String = "~/frmMain.aspx?FORM=" & vPage
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        ' Percent is written as "-1" or "0", the numeric values VB gives True and False. It is not
        ' the "True"/"False" text that BACKUP gets in the URL builders below.
        If vCalculatedWithPercent = True Then vsUrl = vsUrl + "&Percent=" + "-1" Else vsUrl = vsUrl + "&Percent=" + "0"
        Return vsUrl
    End Function
    ''' <summary>
    ''' Same URL as the two PageLataa overloads would redirect to, returned instead. Building it
    ''' still uses up one CODE number.
    ''' </summary>
    Public Function URLForPage(ByVal vPage As clsBtyypit.enuKontrolliLomakeTyyppi) As String
        Return "~/frmMain.aspx?FORM=" & vPage &
            "&" & LomakeIDURLMuodosta()
    End Function

    ''' <summary>
    ''' Returns the URL GroupPageLataa would redirect to, with GROUP as the group type's number
    ''' after CODE.
    ''' </summary>
    Public Function URLForGroupPage(ByVal vGroupType As clsBtyypit.pnuGroupType) As String
        Dim vsUrl As String = "~/frmMain.aspx?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniGroups
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        Return vsUrl & "&GROUP=" & vGroupType
    End Function

    ''' <summary>
    ''' Joining a Boolean with &amp; writes "True" or "False", so BACKUP carries a word, unlike
    ''' Percent above. The form is enProjectGroupB2, the same one SelectBackUpFilePageLataa
    ''' redirects to after storing parameters.
    ''' </summary>
    Public Function URLForBackUpPage(ByVal vBackUp As Boolean) As String
        Dim vsUrl As String = "~/frmMain.aspx?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupB2
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        Return vsUrl & "&BACKUP=" & vBackUp
    End Function

    Public Function URLForLetterExportPage(ByVal vBackUp As Boolean, ByVal letterLibraryType As clsBtyypit.LetterLibraryType) As String
        ' LLTYPE goes through CInt and then CStr, so its number is sent, while BACKUP is written
        ' as True/False. Example: with the counter at 6, vBackUp False and a library type valued
        ' 1, the URL ends "&CODE=7&BACKUP=False&LLTYPE=1". The form is enProjectGroupLE, as in
        ' SelectLetterExportFilePageLataa.
        Return "~/frmMain.aspx?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupLE & "&" & LomakeIDURLMuodosta() & "&BACKUP=" & vBackUp & "&LLTYPE=" & CStr(CInt(letterLibraryType))
    End Function

    Public Sub ResourceDefaultValuesPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceDefaultValues
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Redirects to enResourceUpdateRule with only FORM and CODE.
    ''' </summary>
    Public Sub ResourceUpdateRulePageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceUpdateRule
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub UpdateProjectReportHeadersPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enUpdateReportLines
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Redirects to enResourceReference2 with nothing stored, while both
    ''' EditStandardProjectPageLataa overloads send enResourceReference1.
    ''' </summary>
    Public Sub StandardProjectsPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceReference2
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Builds the same URL as the overload above that takes a clsUIEditStandardProject, but stores
    ''' nothing. This call does not set what the target form reads from puCTFParameters.
    ''' </summary>
    Public Sub EditStandardProjectPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceReference1
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Sends enOwner as FORM with no parameter object.
    ''' </summary>
    Public Sub SelectLoginPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enOwner
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    Public Sub YleReportHeadingPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enReportGroups
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Redirects to enTCMSettingsData. BackupSecurityKeyPageLataa, just below, does the same for
    ''' enBackupSecurityKey.
    ''' </summary>
    Public Sub TCMSettingsPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enTCMSettingsData
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    Public Sub BackupSecurityKeyPageLataa(ByVal voSender As UserControl)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enBackupSecurityKey
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIParamEditPage object under enCompanyEdit, then redirects with that value.
    ''' </summary>
    Public Sub EditAreaPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIParamEditPage)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enCompanyEdit, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enCompanyEdit
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIBuildingTypes object under enResourceReference, a separate value from
    ''' enResourceReference1 and enResourceReference2 used above.
    ''' </summary>
    Public Sub BuildingTypesPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIBuildingTypes)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enResourceReference, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enResourceReference
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' MaintenanceBackUpPageLataa, SelectBackUpFilePageLataa and
    ''' SelectMaintenanceInformationPageLataa all take clsUIMaintenanceBackUp. They differ only in
    ''' the form they store under and redirect to: enProjectGroupBB, enProjectGroupB2 and
    ''' enProjectGroupB1.
    ''' </summary>
    Public Sub MaintenanceBackUpPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIMaintenanceBackUp)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupBB, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupBB
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Stores the clsUISelectLetterExportFile object under enProjectGroupLE. URLForLetterExportPage
    ''' points at the same form but passes BACKUP and LLTYPE in the query string instead.
    ''' </summary>
    Public Sub SelectLetterExportFilePageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUISelectLetterExportFile)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupLE, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupLE
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIAreaPercents object under enStandardCandidateAreaPercents before
    ''' redirecting.
    ''' </summary>
    Public Sub AreaPercentPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIAreaPercents)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enStandardCandidateAreaPercents, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enStandardCandidateAreaPercents
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    Public Sub SelectBackUpFilePageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIMaintenanceBackUp)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupB2, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupB2
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    Public Sub SelectMaintenanceInformationPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIMaintenanceBackUp)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupB1, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enProjectGroupB1
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub


    ''' <summary>
    ''' Stores the clsUIEditLogin object under eniUser, then redirects with that value as FORM.
    ''' </summary>
    Public Sub EditLoginPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIEditLogin)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniUser, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.eniUser
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

    ''' <summary>
    ''' Stores the clsUIUserRights object under enHPTBW before redirecting.
    ''' </summary>
    Public Sub UserRightsPageLataa(ByVal voSender As UserControl, ByVal viParametrisivu As clsUIParameters.clsUIUserRights)
        proUI.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.enHPTBW, viParametrisivu, 0)
        Dim vsUrl As String = "?FORM=" & clsBtyypit.enuKontrolliLomakeTyyppi.enHPTBW
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' General form of the parameterless redirects: any form value, nothing stored. An enum value
    ''' with no named member still joins as its number, so FORM carries whatever integer is passed.
    ''' </summary>
    Public Sub PageLataa(ByVal voSender As UserControl, ByVal vForm As clsBtyypit.enuKontrolliLomakeTyyppi)
        Dim vsUrl As String = "?FORM=" & vForm
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub
    ''' <summary>
    ''' Same body as the UserControl overload. VB picks between the two by the compile-time type of
    ''' voSender, so callers holding a Page reach this one.
    ''' </summary>
    Public Sub PageLataa(ByVal voSender As Page, ByVal vForm As clsBtyypit.enuKontrolliLomakeTyyppi)
        Dim vsUrl As String = "?FORM=" & vForm
        vsUrl = vsUrl + "&" + LomakeIDURLMuodosta()
        voSender.Response.Redirect("~/frmMain.aspx" + vsUrl)
    End Sub

End Class
End Namespace
