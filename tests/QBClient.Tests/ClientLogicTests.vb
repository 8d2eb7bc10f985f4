Imports System.Xml.Linq
Imports Selranix.QuantityBrowser.AppMain
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA
Imports Talnotec.AppFramework.Silverlight

''' <summary>
''' The client logic that runs without a UI (no WPF type on its path, so it runs under Mono).
''' </summary>
Public Class ClientLogicTests

    <Fact>
    Public Sub WorkingGroupHours_UnsetShiftIsEightHours_AndDurationInvertsTotalHours()
        Dim loResource As New WorkingGroupResource With {.Duration = 5, .Amount = 2, .ParticipantPercent = 50}

        ' Shift 0 counts as an unset shift of 8 hours: 5 duration × 2 amount × 50 % participation
        ' × 8 h = 40.
        Dim vHours As Double = CalculationFormulas.WorkingGroupResource.CalculateTotalHoursComplex(loResource, 0)
        Assert.Equal(40.0, vHours)

        ' TotalHours is set to the computed value so that CalculateDuration can work backwards: 40
        ' / (2 × 0.5 × 8) = 5.
        loResource.TotalHours = vHours
        Assert.Equal(5.0, CalculationFormulas.WorkingGroupResource.CalculateDuration(loResource, 0))
    End Sub

    <Fact>
    Public Sub ScheduleLetterDuration_ZeroCapacityGivesZero()
        Dim loLetter As New ScheduleLetter With {.Quantity = 120, .Capacity = 40}
        ' Duration is quantity over capacity: 120 / 40 = 3.
        Assert.Equal(3.0, CalculationFormulas.ScheduleLetter.CalculateDuration(loLetter))

        loLetter.Capacity = 0
        ' With capacity 0 the result is 0.0, not the Infinity that a plain Double division of 120
        ' by 0 would give.
        Assert.Equal(0.0, CalculationFormulas.ScheduleLetter.CalculateDuration(loLetter))
    End Sub

    <Fact>
    Public Sub ProcurementTypeCodeChange_KeepsTheErrorsOfOtherMembers()
        Dim loType As New ProcurementTypeBasic
        ' An error already stands on another member before Code is touched.
        loType.ValidationErrors.Add(New ComponentModel.DataAnnotations.ValidationResult("Library", {"ProjectLetterLibraryID"}))

        ' Setting Code empty and then to a value runs Code's validation twice; afterwards only the
        ' other member's error may remain, so clearing Code's errors must leave other members'
        ' errors in place.
        loType.Code = ""
        loType.Code = "P1"
        Assert.Equal({"ProjectLetterLibraryID"}, loType.ValidationErrors.SelectMany(Function(e) e.MemberNames).ToArray())
    End Sub

    <Fact>
    Public Sub CompareQuantities_IgnoresDifferencesBelowSixDecimals()
        ' The two values differ by 1e-7, below six decimals, so they count as equal (0).
        Assert.Equal(0, CalculationFormulas.CommonFormulas.CompareQuantities(1.0000001, 1.0))
        ' A difference of 1e-5 counts, and the first value being larger gives 1.
        Assert.Equal(1, CalculationFormulas.CommonFormulas.CompareQuantities(1.00001, 1.0))
        ' The second value being larger gives 2, not −1.
        Assert.Equal(2, CalculationFormulas.CommonFormulas.CompareQuantities(1.0, 1.00001))
    End Sub

    <Fact>
    Public Sub SessionCache_PageParameterIsOverwrittenReadAndDeleted()
        Dim loCache As New SessionCache
        loCache.AddPageParameter("ViewSettings", "view", "First")
        ' The same page and key are written twice, and the second value replaces the first.
        loCache.AddPageParameter("ViewSettings", "view", "Second")
        Assert.Equal("Second", loCache.ReadPageParameter_String("ViewSettings", "view"))
        ' Parameters are keyed by page as well as by name: the same key under another page gives
        ' Nothing.
        Assert.Null(loCache.ReadPageParameter_Object("Error", "view"))

        loCache.DeletePageParameter("ViewSettings", "view")
        ' After the delete the string read gives Nothing rather than an empty string.
        Assert.Null(loCache.ReadPageParameter_String("ViewSettings", "view"))
    End Sub

    <Fact>
    Public Sub DataViewSettings_StoredViewsAreReadBack_MissingKeyGivesDefault()
        Dim loSettings As New SBAppSettingClientSide(False)
        Dim loViews As New XElement("Views", New XElement("View", New XAttribute("Name", "Costs")))

        ' The value is stored under section "QBrowser" and key "Views_Component".
        loSettings.SettingsIsolateStorage.SetValue(Of XElement)("QBrowser", "Views_Component", loViews)
        ' SaveSettings must report True for the stored views to be read back.
        Assert.True(loSettings.SettingsIsolateStorage.SaveSettings())

        ' Nothing is passed as the default value to return when the key is absent.
        Dim loRead As XElement = loSettings.SettingsIsolateStorage.GetValue(Of XElement)("QBrowser", "Views_Component", Nothing)
        Assert.Equal("Costs", loRead.Element("View").Attribute("Name").Value)
        ' A key that was never stored returns the default passed in, here Nothing.
        Assert.Null(loSettings.SettingsIsolateStorage.GetValue(Of XElement)("QBrowser", "Views_Resource", Nothing))
    End Sub

    <Fact>
    Public Sub NavigatorUrl_MapsToPageWithTheParametersItsViewModelReads()
        ' The URL template is filled with project 5, library 7 and the Budget type as its integer
        ' value.
        Dim vURL As String = String.Format(NavigationConsts.ProductionPages.URL_COPY_LETTER_CONNECTIONS, 5, 7, CInt(LetterLibraryType.Budget))
        ' QBUIApp.GoToURL hands the frame the whole address URL-encoded.
        Dim loMapped As Uri = QBUriMapper.Create().MapUri(New Uri(System.Net.WebUtility.UrlEncode(vURL), UriKind.Relative))
        ' The mapper must turn the encoded address into the copy-letter-connections page with a
        ' query string.
        Assert.StartsWith("/pgCopyLetterConnections.xaml?", loMapped.OriginalString)

        Dim loParams = System.Windows.Navigation.UriMapper.ParseQueryString(loMapped)
        Dim vProjectID, vLibraryID As Integer
        Dim vType As LetterLibraryType
        ' Each TryParse must find its parameter in the mapped query, which shows that the page
        ' reads the same names the URL template writes.
        Assert.True(NavigationConsts.CommonParams.TryParseProjectID(loParams, vProjectID))
        Assert.True(NavigationConsts.ProductionParams.TryParseProjectLetterLibraryID(loParams, vLibraryID))
        Assert.True(NavigationConsts.ProductionParams.TryParseLibraryType(loParams, vType))
        ' The values come back in template order: project 5, then library 7.
        Assert.Equal({5, 7}, {vProjectID, vLibraryID})
        Assert.Equal(LetterLibraryType.Budget, vType)
    End Sub

    <Fact>
    Public Sub LibraryTypeParameter_OutsideTheEnumFails()
        ' The parameter parses as an integer but is no value of LetterLibraryType.
        Dim loParams As New Dictionary(Of String, String) From {{NavigationConsts.ProductionParams.PARAM_LIBRARY_TYPE, "99"}}
        Dim vType As LetterLibraryType
        ' TryParseLibraryType returns False for such a value rather than casting it into the enum.
        Assert.False(NavigationConsts.ProductionParams.TryParseLibraryType(loParams, vType))
    End Sub

    <Fact>
    Public Sub ApplyRules_RuleListKeepsTheRulesInOrder()
        ' The rules are listed in reverse of their OrderNo.
        Dim loRules As New List(Of RuleBasic) From {
            New RuleBasic With {.OrderNo = 2, .LetterCode = "B1", .ClassCode = "21"},
            New RuleBasic With {.OrderNo = 1, .LetterCode = "A1", .Resource = "Concrete"}}

        ' CreateRuleList returns the rule list as an XML string.
        Dim loList As XElement = XElement.Parse(vmApplyLetterConnectRules.CreateRuleList(loRules))

        ' A1 comes first because its OrderNo is 1, so the list is ordered by OrderNo and not by
        ' input order.
        Assert.Equal({"A1", "B1"}, loList.Elements("Rule").Select(Function(r) r.Attribute("LetterCode").Value).ToArray())
        ' The first rule keeps its Resource value as an attribute.
        Assert.Equal("Concrete", loList.Elements("Rule").First().Attribute("Resource").Value)
    End Sub
End Class
