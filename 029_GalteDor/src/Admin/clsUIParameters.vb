' Picks which administration or QM user control to show on a host form, and holds the per-page
' parameter objects those controls use. KontrolliLomakeAseta reads the FORM query value through
' LomakeTyyppiURListaPalauta. It then chooses an .ascx path and a control ID by application mode
' and form type, and hands them to LataaNaytolle, which adds the control to the form's
' placeholder. For three production forms it first builds a parameter object from the TYPE query
' value and stores it through ParametriSivuAseta, keyed by the form type, where
' ParametrisivuPalauta can fetch it later. The nested classes hold per-page state: some copy each
' field into a view-state StateBag under its own key, and others are serializable and stored whole
' under the single key param.
Imports talnotec.Common.Bus

Namespace Admin

    ''' <summary>
    ''' Pairs two parameter slots, each holding a page identifier and an object, with the
    ''' control-selection logic. SetProductionLetterLibraryType writes its parameter objects through
    ''' voApp.UIS.puCTFParameters.
    ''' </summary>
    Public Class clsUIParameters
        ''' <summary>
        ''' Parameter objects by slot. New Object(1) creates two elements, indexes 0 and 1, and 0 is
        ''' the default slot in both accessors. A slot index of 2 or more, or a negative one, raises
        ''' IndexOutOfRangeException in ParametriSivuAseta and ParametrisivuPalauta alike.
        ''' </summary>
        Dim priParameters() As Object = New Object(1) {}
        ''' <summary>
        ''' Page identifier kept at the same index as its object in priParameters. Elements start at
        ''' 0 until ParametriSivuAseta writes them, and ParametrisivuPalauta compares against this
        ''' value before handing back the object.
        ''' </summary>
        Dim prParametriSivuTunnus() As Integer = New Integer(1) {}

        ''' <summary>
        ''' Stores one parameter object in a slot and replaces whatever page and object the slot
        ''' held before. A slot holds one page at a time: storing page 5 in slot 0 after page 3
        ''' makes a later request for page 3 in slot 0 return Nothing.
        ''' </summary>
        Public Sub ParametriSivuAseta(vSivuTunnus As Integer, voParametriSivu As Object, Optional vSivuosoite As Integer = 0)
            ' The identifier and the object are written to the same index so the pair stays
            ' matched, and ParametrisivuPalauta relies on that pairing.
            prParametriSivuTunnus(vSivuosoite) = vSivuTunnus
            priParameters(vSivuosoite) = voParametriSivu
        End Sub


        ''' <summary>
        ''' Typed wrapper over the Object overload. On an identifier mismatch, the Nothing result
        ''' converts to Nothing for a reference type or to the default value for a value type, such
        ''' as 0 for Integer. A stored object of an unrelated type makes CType raise
        ''' InvalidCastException.
        ''' </summary>
        Public Function ParametrisivuPalauta(Of mytype)(vSivuTunnus As Integer, Optional vSivuosoite As Integer = 0) As mytype
            Return CType(ParametrisivuPalauta(vSivuTunnus, vSivuosoite), mytype)
        End Function


        ''' <summary>
        ''' Returns the slot's object only when the stored identifier equals the requested one,
        ''' otherwise Nothing. Example: after ParametriSivuAseta(7, obj) with slot 0,
        ''' ParametrisivuPalauta(7) returns obj, ParametrisivuPalauta(8) returns Nothing, and
        ''' ParametrisivuPalauta(7, 1) looks in the other slot instead.
        ''' </summary>
        Public Function ParametrisivuPalauta(vSivuTunnus As Integer, Optional vSivuosoite As Integer = 0) As Object
            ' Setting the function's return variable first makes Nothing the result for every
            ' mismatch, with no Else branch needed.
            ParametrisivuPalauta = Nothing
            If prParametriSivuTunnus(vSivuosoite) = vSivuTunnus Then ParametrisivuPalauta = priParameters(vSivuosoite)
        End Function


        ''' <summary>
        ''' Entry point for a host form: resolves the requested form type and loads the matching
        ''' user control into vObject's placeholder. vRyhma and vBackUp are outputs that receive the
        ''' GROUP and BACKUP query values, but only for the group page and the backup-file page; for
        ''' every other form they keep the markers set at the start. Nothing is loaded when FORM is
        ''' missing, names no defined form type, or names a type that the current application mode
        ''' does not handle.
        ''' </summary>
        Public Sub KontrolliLomakeAseta(vObject As SUBForm, vOletusHtmlSivu As String, voApp As SBWebApp, ByRef vRyhma As Integer, ByRef vBackUp As Integer)
            ' Filled by LomakeTyyppiURListaPalauta through its ByRef argument before the Select
            ' Case reads it.
            Dim piKontrolliLomakeTyyppi As clsBtyypit.enuKontrolliLomakeTyyppi
            Dim ldblKontrolli As Boolean

            ' Marker values: -1 for the group and -2 for the backup flag. They let a caller tell
            ' that these outputs were not taken from the query string, and only the eniGroupPage
            ' and eniSelectBackUpFile branches overwrite them.
            vRyhma = -1
            vBackUp = -2
            ' Only a FORM value that is a defined member of enuKontrolliLomakeTyyppi gets past
            ' this test. The enum value is then matched inside the branch for the current
            ' application mode.
            If LomakeTyyppiURListaPalauta(vObject, piKontrolliLomakeTyyppi) Then
                ' Each mode has its own list of form types. A QM form requested while the
                ' application runs in TCM mode falls to Case Else and loads nothing, and the
                ' reverse holds too. A mode other than TCM or QM loads nothing at all.
                Select Case voApp.AppMode
                    Case clsBtyypit.pnuAppMode.enuTCM
                        ' Each case passes an application-relative .ascx path and a fixed control
                        ' ID. Example: FORM equal to eniLogins loads ~/UI/Admin/ctfLogins.ascx
                        ' with ID prlLoginsPage. Some form types share an ID, such as eniCostType
                        ' and eniEditCostType, which both use prlCostTypePage; only one control is
                        ' loaded per request.
                        Select Case piKontrolliLomakeTyyppi

                            ' The ID has to be the same on every request that shows this form,
                            ' because ASP.NET matches view state and postback events to
                            ' dynamically added controls by their ID. Changing an ID here means
                            ' the control's restored state no longer lines up on postback.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfStartPage.ascx", "prlStartPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateOther : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfUpdateOther.ascx", "prlUpdateOtherPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniLogins : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfLogins.ascx", "prlLoginsPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditLogin : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditLogin.ascx", "prlEditLoginPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniStructureTypeVariable : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfStructureTypeVariable.ascx", "prlStructureTypeVariablePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfProjectType.ascx", "prlProjectType")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniFinancingType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfFinancingType.ascx", "prlFinancingTypePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniExecutionType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfExecutionType.ascx", "prlExecutionTypePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniTypeCategory : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfTypeClass.ascx", "prlTypeClassPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniCostCategory : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfCostCategory.ascx", "prlCostCategoryPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniAddressArea : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfAddressArea.ascx", "prlAddressAreaPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniAssignment : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfAssignment.ascx", "prlAssignmentPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniArea : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfArea.ascx", "prlAreaPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniCompany : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfCompany.ascx", "prlCompanyPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectGroup : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfProjectGroup.ascx", "prlProjectGroupPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniLibraryType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfLibraryType.ascx", "prlLibraryType")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditLibraryType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditLibraryType.ascx", "prlLibraryTypePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniKeyQuantities : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfKeyQuantities.ascx", "prlKeyQuantitiesPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniCostType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfCostType.ascx", "prlCostTypePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditCostType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditCostType.ascx", "prlCostTypePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniManSocExpences : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfManSocExpenses.ascx", "prlManSocExpensesPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniLibrarySections : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfLibrarySections.ascx", "prlLibrarySectionsPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditLibrarySection : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditLibrarySection.ascx", "prlEditLibrarySectionPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectDefaultValues : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfDefaultValues.ascx", "prlProjectDefaultValuesPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniResourceDefaultValues : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfResourceDefaultValues.ascx", "prlResourceDefaultValuesPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateProjectReportHeaders : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfUpdateProjectReportHeaders.ascx", "prlUpdateProjectReportHeadersPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniStandardProjects : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfStandardProjects.ascx", "prlStandardProjectsPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardProject : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditStandardProject.ascx", "prlEditStandardProjectPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectProject : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfSelectProject.ascx", "prlSelectProjectPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniBuildingTypes : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfBuildingTypes.ascx", "prlBuildingTypesPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditBuildingType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditBuildingType.ascx", "prlEditBuildingTypePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniUserRights : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfUserRights.ascx", "prlUserRightsPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectLogin : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfSelectLogin.ascx", "prlSelectLoginPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniMaintenanceBackUp : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfMaintenanceBackUp.ascx", "prlMaintenanceBackUpPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectMaintenanceInformation : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfSelectMaintenanceInformation.ascx", "prlSelectMaintenanceInformationPage")
                            ' One of two cases that also fill an output parameter before loading
                            ' the control.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectBackUpFile
                                ' PalautaOnkoBackup turns the BACKUP query value into an integer,
                                ' replacing the -2 marker, and the control is loaded afterwards.
                                vBackUp = PalautaOnkoBackup(vObject)
                                ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfSelectBackUpFile.ascx", "prlSelectBackUpFilePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniAreaGroup : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfAreaGroup.ascx", "prlAreaGroupPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniAreaPercent : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfAreaPercent.ascx", "prlAreaPercentPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniGroupPage
                                ' The GROUP query value replaces the -1 marker in vRyhma before
                                ' the group control is loaded.
                                vRyhma = PalautaRyhma(vObject)
                                ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfGroupPage.ascx", "prlGroupPage")

                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniResourceUpdateRule : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfResourceUpdateRule.ascx", "prlResourceUpdateRulePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditArea : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditArea.ascx", "prlEditAreaPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniYleReportHeading : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfYleReportHeading.ascx", "prlYleReportHeadingPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniTCMSettings : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfTCMSettings.ascx", "prlTCMSettingsPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniStandardCandidate : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfStandardCandidate.ascx", "prlStandardCandidatePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardCandidate : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditStandardCandidate.ascx", "prlEditStandardCandidatePage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniTenderOtherBatch : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfTenderOtherBatch.ascx", "prlTenderOtherBatchPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditTenderOtherBatch : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfEditTenderOtherBatch.ascx", "prlEditTenderOtherBatchPage")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniBackupSecurityKey : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfBackupSecurityKey.ascx", "prlBackupSecurityKeyPage")
                            ' The one TCM case whose control lives under UI/Common rather than
                            ' UI/Admin.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniSystemInformation : ldblKontrolli = LataaNaytolle(vObject, "UI/Common/ctfSystemInformation.ascx", "prlSystemInformation")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniECEBatch : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfECEBatch.ascx", "prlECE")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectECEBatch : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfSelectECEBatch.ascx", "prlSelECE")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniUser : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfUser.ascx", "prlUs")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniLicenses : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfLicenses.ascx", "prlLi")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniRepairExpressActivation : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfRepairExpressActivation.ascx", "prlRAct")

                            ' For the production library, letter and rule list pages, a parameter
                            ' object carrying the TYPE query value is stored before the control is
                            ' loaded. The entry therefore already exists when the control is
                            ' created and added. The generic argument decides which parameter
                            ' class is built.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary
                                ' Registers a plain clsUIProductionLibraryTypePage under the
                                ' eniProductionLibrary identifier in slot 0.
                                SetProductionLetterLibraryType(Of clsUIProductionLibraryTypePage)(vObject, voApp, piKontrolliLomakeTyyppi)
                                ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfProductionLibrary.ascx", "prlProdLib")
                            ' The production edit pages load their control without storing a
                            ' parameter object here.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLibrary : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfEditProductionLibrary.ascx", "prlProdLibEdit")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter
                                ' clsUIProductionLetter inherits ProductionLibraryType from
                                ' clsUIProductionLibraryTypePage and has a parameterless
                                ' constructor, so it satisfies the generic constraint.
                                SetProductionLetterLibraryType(Of clsUIProductionLetter)(vObject, voApp, piKontrolliLomakeTyyppi)
                                ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfLetter.ascx", "prlLetter")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLetter : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfEditLetter.ascx", "prlLetterEdit")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary
                                ' Same pattern for the rule library, stored under the
                                ' eniProductionRuleLibrary identifier.
                                SetProductionLetterLibraryType(Of clsUIProductionRuleLibrary)(vObject, voApp, piKontrolliLomakeTyyppi)
                                ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfRule.ascx", "prlRule")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionRuleLibrary : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfEditRule.ascx", "prlEditRule")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleRows : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfRuleRows.ascx", "prlRuleRows")

                            ' The schedule, working group, shift, procurement and responsibility
                            ' pages load from UI/Admin/Production. Unlike the library, letter and
                            ' rule pages, they store no parameter object first.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleResource : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfResourceTitle.ascx", "prlResTitle")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleResource : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfEditResourceTitle.ascx", "prlEditRTitle")

                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleWorkingGroup : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfWorkingGroup.ascx", "prlWGr")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleWorkingGroup : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfEditWorkingGroup.ascx", "prlEditWGr")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleShiftHours : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfShiftHours.ascx", "prlShift")

                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniProcurementType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfProcurementType.ascx", "prlProcType")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProcurementType : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfEditProcurementType.ascx", "prlEditProcT")

                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniResponsibilityTitle : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfResponsibilityTitle.ascx", "prlRespT")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditResponsibilityTitle : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/Production/ctfEditResponsibilityTitle.ascx", "prlRespT")

                            ' Last TCM case. Any other defined form type, including every QM type,
                            ' reaches Case Else.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectLetterExportFile : ldblKontrolli = LataaNaytolle(vObject, "UI/Admin/ctfSelectLetterExportFile.ascx", "prlSelectLetterExportFilePage")
                            Case Else : ldblKontrolli = False
                        End Select
                    ' QM mode loads its controls from UI/QM/Forms, plus the question form from the
                    ' UI root folder.
                    Case clsBtyypit.pnuAppMode.enuQM
                        Select Case piKontrolliLomakeTyyppi
                            ' Example: FORM equal to eniQMProjectBrowser in QM mode loads
                            ' ~/UI/QM/Forms/ctfQMProjectBrowser.ascx with ID prlQMPB.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectBrowser : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMProjectBrowser.ascx", "prlQMPB")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectBrowser : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMUpdateProject.ascx", "prlQMUP")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectProperties : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMUpdateProjectProperties.ascx", "prlQMUPP")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectCalculations : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMUpdateProjectCalculations.ascx", "prlQMUPC")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectLocations : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMUpdateProjectLocations.ascx", "prlQMUPL")

                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMMaintainProjectCalculations : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMMaintainProjectCalculations.ascx", "prlQMMPC")
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMMaintainProjectLocations : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMMaintainProjectLocations.ascx", "prlQMMPL")

                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectPassword : ldblKontrolli = LataaNaytolle(vObject, "UI/QM/Forms/ctfQMProjectPassword.ascx", "prlQMMPC")
                            ' The question form sits at UI level, outside both the Admin and QM
                            ' folders.
                            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniQuestion : ldblKontrolli = LataaNaytolle(vObject, "UI/ctfQuestionForm.ascx", "prlQF")


                            ' Admin form types requested in QM mode end here without loading a
                            ' control.
                            Case Else : ldblKontrolli = False
                        End Select
                    ' Any other application mode loads no control and leaves both output markers
                    ' in place.
                    Case Else
                End Select
            Else
                ' A missing or undefined FORM value loads nothing, and vRyhma and vBackUp keep -1
                ' and -2.
                ldblKontrolli = False
            End If
        End Sub

        ''' <summary>
        ''' Creates a parameter object of the requested production page class and sets its
        ''' ProductionLibraryType from the TYPE query value. It then stores the object through
        ''' voApp.UIS.puCTFParameters under the page's form type, in slot 0. The constraint requires
        ''' a class derived from clsUIProductionLibraryTypePage with a public parameterless
        ''' constructor, which New mytype and the ProductionLibraryType initializer both need.
        ''' </summary>
        Private Sub SetProductionLetterLibraryType(Of mytype As {clsUIProductionLibraryTypePage, New})(vObject As SUBForm, voApp As SBWebApp, vPage As clsBtyypit.enuKontrolliLomakeTyyppi)
            ' A TYPE value that converts to 0 stores nothing. Any earlier entry in slot 0 then
            ' stays in place, and ParametrisivuPalauta returns it only if its identifier matches.
            ' The query string is read a second time in the initializer rather than cached.
            If ReturnProductionLibraryType(vObject) <> 0 Then
                Dim pl = New mytype With {
                    .ProductionLibraryType = ReturnProductionLibraryType(vObject)
                }
                ' vPage goes in as the identifier, widened to Integer to match
                ' ParametriSivuAseta's parameter, and the slot argument is left at its default of
                ' 0.
                voApp.UIS.puCTFParameters.ParametriSivuAseta(vPage, pl)
            End If
        End Sub

        ''' <summary>
        ''' Reads the GROUP query value and converts it to an Integer through a new SBWebYle helper.
        ''' KontrolliLomakeAseta returns the result as vRyhma.
        ''' </summary>
        Private Function PalautaRyhma(vObject As SUBForm) As Integer
            Dim pobjWFI As New SBWebYle
            PalautaRyhma = pobjWFI.UiToBus_Int(vObject.Request.QueryString("GROUP"))
        End Function

        ''' <summary>
        ''' Converts BACKUP in two steps: UiToBus_TF turns the text into a true/false value, and
        ''' RecoToBus_Int turns that value into the Integer returned as vBackUp.
        ''' </summary>
        Private Function PalautaOnkoBackup(vObject As SUBForm) As Integer
            Dim pobjWFI As New SBWebYle
            PalautaOnkoBackup = pobjWFI.RecoToBus_Int(pobjWFI.UiToBus_TF(vObject.Request.QueryString("BACKUP")))
        End Function

        ''' <summary>
        ''' Returns TYPE as a Short through the shared SBFormat helper.
        ''' SetProductionLetterLibraryType stores nothing when the result is 0.
        ''' </summary>
        Private Function ReturnProductionLibraryType(vObject As SUBForm) As Short
            Return SBFormat.RecoToBus_Short(vObject.Request.QueryString("TYPE"))
        End Function

        ''' <summary>
        ''' Parses the FORM query value of any page into a form type. When the number is a defined
        ''' member of enuKontrolliLomakeTyyppi, it sets vLomakeTyyppi and returns True. Otherwise it
        ''' sets vLomakeTyyppi to eniStartPage and returns False, so the ByRef argument holds a
        ''' defined value after either outcome. It is Public and accepts any Page, not only SUBForm.
        ''' </summary>
        Public Function LomakeTyyppiURListaPalauta(voSender As Web.UI.Page, ByRef vLomakeTyyppi As clsBtyypit.enuKontrolliLomakeTyyppi) As Boolean
            Dim lobjWFI As New SBWebYle
            Dim pintLomaketyyppi As Integer

            ' The converted number is checked before the cast, because CType to an enum accepts
            ' any integer even when no member has that value.
            pintLomaketyyppi = lobjWFI.RecoToBus_Int(voSender.Request.QueryString("FORM"))

            If [Enum].IsDefined(GetType(clsBtyypit.enuKontrolliLomakeTyyppi), pintLomaketyyppi) Then
                vLomakeTyyppi = CType(pintLomaketyyppi, clsBtyypit.enuKontrolliLomakeTyyppi)
                LomakeTyyppiURListaPalauta = True
            Else
                ' The fallback is written even when returning False, so the caller's variable is
                ' never left holding an undefined enum value.
                vLomakeTyyppi = clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage
                LomakeTyyppiURListaPalauta = False
            End If
        End Function

        ''' <summary>
        ''' Loads the .ascx at the given application-relative path, gives it vID, stores it in the
        ''' form's KontrolliLomake property and adds it to the form's PlaceHolder. Example:
        ''' UI/Admin/ctfArea.ascx becomes ~/UI/Admin/ctfArea.ascx, and ASP.NET resolves ~ to the
        ''' application root. It returns True whenever LoadControl succeeds; a missing or failing
        ''' control raises its exception to the caller instead of returning False.
        ''' </summary>
        Private Function LataaNaytolle(ByRef pObj As SUBForm, vAscxNimi As String, vID As String) As Boolean
            ' CType to UserControl raises InvalidCastException if the loaded control is not a
            ' UserControl.
            pObj.KontrolliLomake = CType(pObj.LoadControl("~/" & vAscxNimi), System.Web.UI.UserControl)
            ' The ID is set before the control joins the placeholder's Controls collection. The
            ' control thus enters the page tree under its final ID, and its view state can be
            ' matched on postback.
            pObj.KontrolliLomake.ID = vID
            ' When a control is added to the collection, ASP.NET runs the control's lifecycle
            ' forward until it reaches the host page's current stage.
            pObj.PlaceHolder.Controls.Add(pObj.KontrolliLomake)
            Return True
        End Function

        ''' <summary>
        ''' View-state holder for a generic edit page: the edit operation and the identifier of the
        ''' record being edited. Each holder of this kind writes its fields with AsetaViewStateen
        ''' and reads them back with LueViewStatesta under the same string keys. The two methods
        ''' have to stay in step whenever a field is added or renamed.
        ''' </summary>
        Public Class clsUIParamEditPage

            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            ''' <summary>
            ''' Declared as Object and copied into and out of the StateBag without conversion, so a
            ''' value comes back as the type that was saved and callers cast it themselves.
            ''' </summary>
            Public Edit_Editoitavan_ID As Object

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                ' Here the operation is read through RecoToBus_Int, while most other holders read
                ' the same key through RecoToBus_Short; both results are then cast to
                ' pnuDataBaseOperation.
                Edit_EditointiTila = CType(SBFormat.RecoToBus_Int(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Edit_Editoitavan_ID = voB("Edit_Editoitavan_ID")
            End Sub

        End Class

        ''' <summary>
        ''' Holds an enuUpdateOtherType selector, the edit operation and record ID, and three string
        ''' identifiers. Each is stored under a key equal to its field name.
        ''' </summary>
        Public Class clsUIParamUpdateOther
            Public Lomaketyyppi As clsBtyypit.enuUpdateOtherType
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            ''' <summary>
            ''' Kept as Object and copied as is, like Edit_Editoitavan_ID in clsUIParamEditPage.
            ''' </summary>
            Public Edit_Editoitavan_ID As Object
            Public YleNimikkeisto_ID As String
            Public YleAlue_ID As String
            Public YleAreaGroup_ID As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Lomaketyyppi") = Lomaketyyppi
                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
                voB("YleAlue_ID") = YleAlue_ID
                voB("YleAreaGroup_ID") = YleAreaGroup_ID

            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                ' Enums are stored as enum values and come back through a numeric conversion
                ' followed by a cast: Lomaketyyppi through Integer, Edit_EditointiTila through
                ' Short.
                Lomaketyyppi = CType(SBFormat.RecoToBus_Int(voB("Lomaketyyppi")), clsBtyypit.enuUpdateOtherType)
                Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Edit_Editoitavan_ID = voB("Edit_Editoitavan_ID")
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))
                YleAlue_ID = SBFormat.RecoToBus_S(voB("YleAlue_ID"))
                YleAreaGroup_ID = SBFormat.RecoToBus_S(voB("YleAreaGroup_ID"))

            End Sub
        End Class

        ''' <summary>
        ''' Both methods are empty, so calling them writes and reads nothing, yet the holder still
        ''' offers the same two calls as the others.
        ''' </summary>
        Public Class clsUIParamMainPage

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
            End Sub
        End Class

        ''' <summary>
        ''' Sort field, sort order and a ShowNTGroupMembers flag, each under its own field name as
        ''' key.
        ''' </summary>
        Public Class clsUILoginsPage

            Public SortField As String
            Public SortOrder As String
            Public ShowNTGroupMembers As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("ShowNTGroupMembers") = ShowNTGroupMembers
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                ' The Boolean comes back through RecoToBus_TF rather than a direct cast of the
                ' stored object.
                ShowNTGroupMembers = SBFormat.RecoToBus_TF(voB("ShowNTGroupMembers"))
            End Sub

        End Class

        ''' <summary>
        ''' Sort field and sort order for a list page. The same two-field shape, with the keys
        ''' SortField and SortOrder, repeats in clsUIProjectType, clsUIFinancingType,
        ''' clsUIExecutionType, clsUITypeCategory, clsUICostCategory, clsUIAddressArea,
        ''' clsUIAssignment, clsUIArea, clsUICompany, clsUIProjectGroup and clsUILibraryType.
        ''' </summary>
        Public Class clsUIStructureTypeVariable

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            ''' <summary>
            ''' The keys are fixed strings. Two holders saved into one StateBag share the SortField
            ''' and SortOrder entries, and the later save wins.
            ''' </summary>
            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        ''' <summary>
        ''' Same two-key sort state as clsUIStructureTypeVariable.
        ''' </summary>
        Public Class clsUIProjectType

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        Public Class clsUIFinancingType

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class


        Public Class clsUIExecutionType

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        Public Class clsUITypeCategory

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        Public Class clsUICostCategory

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        Public Class clsUIAddressArea

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        Public Class clsUIAssignment

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        Public Class clsUIArea

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class

        ''' <summary>
        ''' A single Integer GroupType, stored and restored under the key GroupType.
        ''' </summary>
        Public Class clsUIGroup

            Public GroupType As Integer

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("GroupType") = GroupType
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                GroupType = SBFormat.RecoToBus_Int(voB("GroupType"))
            End Sub
        End Class

        ''' <summary>
        ''' Sort state plus a YleAlue_ID string; all three keys match the field names.
        ''' </summary>
        Public Class clsUIAreaPercents

            Public SortField As String
            Public SortOrder As String
            Public YleAlue_ID As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("YleAlue_ID") = YleAlue_ID
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                YleAlue_ID = SBFormat.RecoToBus_S(voB("YleAlue_ID"))
            End Sub
        End Class

        Public Class clsUICompany

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class


        ''' <summary>
        ''' Sort state plus YleNimikkeisto_ID, under keys equal to the field names.
        ''' </summary>
        Public Class clsUICostType

            Public SortField As String
            Public SortOrder As String
            Public YleNimikkeisto_ID As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))
            End Sub
        End Class

        ''' <summary>
        ''' String identifier, a CalculatedWithPercent flag and a numeric record ID that starts at
        ''' -1 until a value is assigned or restored.
        ''' </summary>
        Public Class clsUISelectECEBatch

            Public YleNimikkeisto_ID As String
            Public CalculatedWithPercent As Boolean

            'Tallennuksen alkutiedot
            Public Edit_Editoitavan_ID As Integer = -1

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
                ' The Integer is stored as is and read back through RecoToBus_Int, so a saved -1
                ' comes back as -1.
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
                voB("CalculatedWithPercent") = CalculatedWithPercent
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_Int(voB("Edit_Editoitavan_ID"))
                Me.CalculatedWithPercent = SBFormat.RecoToBus_TF(voB("CalculatedWithPercent"))
            End Sub
        End Class

        ''' <summary>
        ''' Sort state and identifier extended with the edit operation and a numeric record ID. The
        ''' edit pair is written after the list fields, but order plays no part because every value
        ''' is keyed.
        ''' </summary>
        Public Class clsUIEditCostType

            Public SortField As String
            Public SortOrder As String
            Public YleNimikkeisto_ID As String

            'Tallennuksen alkutiedot
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            Public Edit_Editoitavan_ID As Integer

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID

                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID

            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))

                Me.Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_Int(voB("Edit_Editoitavan_ID"))
            End Sub
        End Class

        ''' <summary>
        ''' Edit state where the record ID is a string, plus the ValittuTunnus and Avatut strings,
        ''' which are saved and restored unchanged.
        ''' </summary>
        Public Class clsUIEditLibrarySection

            Public SortField As String
            Public SortOrder As String
            Public YleNimikkeisto_ID As String


            'Tallennuksen alkutiedot
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            Public Edit_Editoitavan_ID As String
            Public ValittuTunnus As String
            Public Avatut As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID

                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
                voB("ValittuTunnus") = ValittuTunnus
                voB("Avatut") = Avatut

            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))


                Me.Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_S(voB("Edit_Editoitavan_ID"))
                Me.ValittuTunnus = SBFormat.RecoToBus_S(voB("ValittuTunnus"))
                Me.Avatut = SBFormat.RecoToBus_S(voB("Avatut"))
            End Sub
        End Class


        ''' <summary>
        ''' Same shape as clsUIEditLibrarySection without ValittuTunnus and Avatut: sort state,
        ''' identifier, edit operation and a string record ID.
        ''' </summary>
        Public Class clsUIManSocExpenses

            Public SortField As String
            Public SortOrder As String
            Public YleNimikkeisto_ID As String

            'Tallennuksen alkutiedot
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            Public Edit_Editoitavan_ID As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID

                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID

            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))

                Me.Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_S(voB("Edit_Editoitavan_ID"))
            End Sub
        End Class

        ''' <summary>
        ''' Same identifier and percent flag as clsUISelectECEBatch, without the record ID.
        ''' </summary>
        Public Class clsUIECEBatch

            Public YleNimikkeisto_ID As String
            Public CalculatedWithPercent As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
                voB("CalculatedWithPercent") = CalculatedWithPercent
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))
                Me.CalculatedWithPercent = SBFormat.RecoToBus_TF(voB("CalculatedWithPercent"))
            End Sub
        End Class

        ''' <summary>
        ''' Rivi starts at -1 before any restore; ValitseTunnus and ValitseAvatut are kept as
        ''' strings.
        ''' </summary>
        Public Class clsUILibrarySections

            Public YleNimikkeisto_ID As String
            Public Rivi As Integer = -1
            Public ValitseTunnus As String
            Public ValitseAvatut As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
                voB("Rivi") = Rivi
                voB("ValitseTunnus") = ValitseTunnus
                voB("ValitseAvatut") = ValitseAvatut
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))
                Me.Rivi = SBFormat.RecoToBus_Int(voB("Rivi"))
                Me.ValitseTunnus = SBFormat.RecoToBus_S(voB("ValitseTunnus"))
                Me.ValitseAvatut = SBFormat.RecoToBus_S(voB("ValitseAvatut"))
            End Sub
        End Class

        ''' <summary>
        ''' Rivi is declared Long but is read back through RecoToBus_Int, so the restored value
        ''' arrives as an Integer widened to Long.
        ''' </summary>
        Public Class clsUIBuildingTypes

            Public Rivi As Long = -1
            Public ValitseTunnus As String
            Public ValitseAvatut As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Rivi") = Rivi
                voB("ValitseTunnus") = ValitseTunnus
                voB("ValitseAvatut") = ValitseAvatut
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                Me.Rivi = SBFormat.RecoToBus_Int(voB("Rivi"))
                Me.ValitseTunnus = SBFormat.RecoToBus_S(voB("ValitseTunnus"))
                Me.ValitseAvatut = SBFormat.RecoToBus_S(voB("ValitseAvatut"))
            End Sub
        End Class


        ''' <summary>
        ''' NaytaROLLaajuustieto starts at -2 and is restored through RecoToBus_Int; ROLLaajuustieto
        ''' is a string kept beside the sort state.
        ''' </summary>
        Public Class clsUIKeyQuantities

            Public SortField As String
            Public SortOrder As String
            Public YleNimikkeisto_ID As String
            Public ROLLaajuustieto As String

            Public NaytaROLLaajuustieto As Integer = -2

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
                voB("ROLLaajuustieto") = ROLLaajuustieto
                voB("NaytaROLLaajuustieto") = NaytaROLLaajuustieto
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))
                ROLLaajuustieto = SBFormat.RecoToBus_S(voB("ROLLaajuustieto"))
                NaytaROLLaajuustieto = SBFormat.RecoToBus_Int(voB("NaytaROLLaajuustieto"))
            End Sub
        End Class

        ''' <summary>
        ''' Sort state plus YleNimikkeisto_ID, the same keys as clsUICostType.
        ''' </summary>
        Public Class clsUIYleReportHeading

            Public SortField As String
            Public SortOrder As String
            Public YleNimikkeisto_ID As String


            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))
            End Sub
        End Class


        Public Class clsUIProjectGroup

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class


        ''' <summary>
        ''' Login, user name and NT group strings plus an IsUserInDB flag, each under its own field
        ''' name as key.
        ''' </summary>
        Public Class clsUIUserRights

            Public Login As String
            Public UserName As String
            Public NTGroup As String
            Public IsUserInDB As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Login") = Login
                voB("UserName") = UserName
                voB("NTGroup") = NTGroup
                voB("IsUserInDB") = IsUserInDB
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                Login = SBFormat.RecoToBus_S(voB("Login"))
                UserName = SBFormat.RecoToBus_S(voB("UserName"))
                NTGroup = SBFormat.RecoToBus_S(voB("NTGroup"))
                IsUserInDB = SBFormat.RecoToBus_TF(voB("IsUserInDB"))
            End Sub
        End Class


        Public Class clsUILibraryType

            Public SortField As String
            Public SortOrder As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
            End Sub
        End Class


        ''' <summary>
        ''' Edit operation and string record ID only; clsUIEditTenderOtherBatch has the same shape.
        ''' </summary>
        Public Class clsUIEditLibraryType

            'Tallennuksen alkutiedot
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            Public Edit_Editoitavan_ID As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                Me.Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_S(voB("Edit_Editoitavan_ID"))
            End Sub
        End Class

        ''' <summary>
        ''' Alakohde_ID and Projekti_ID begin at -1; TiedotHaettu is a flag restored through
        ''' RecoToBus_TF.
        ''' </summary>
        Public Class clsUIEditStandardCandidate

            Public YleNimikkeisto_ID As String

            Public Alakohde_ID As Integer = -1
            Public Projekti_ID As Integer = -1
            Public TiedotHaettu As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID

                voB("Alakohde_ID") = Alakohde_ID
                voB("Projekti_ID") = Projekti_ID
                voB("TiedotHaettu") = TiedotHaettu

            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))

                Me.Alakohde_ID = SBFormat.RecoToBus_Int(voB("Alakohde_ID"))
                Me.Projekti_ID = SBFormat.RecoToBus_Int(voB("Projekti_ID"))
                Me.TiedotHaettu = SBFormat.RecoToBus_TF(voB("TiedotHaettu"))
            End Sub
        End Class

        ''' <summary>
        ''' Edit operation and string record ID, stored under the same keys as clsUIEditLibraryType.
        ''' </summary>
        Public Class clsUIEditTenderOtherBatch


            'Tallennuksen alkutiedot
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            Public Edit_Editoitavan_ID As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                Me.Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_S(voB("Edit_Editoitavan_ID"))
            End Sub
        End Class

        ''' <summary>
        ''' Holds an enuKontrolliLomakeTyyppi value and a selected project ID that starts at -1.
        ''' </summary>
        Public Class clsUISelectProject

            Public KutsuvaLomake As clsBtyypit.enuKontrolliLomakeTyyppi
            Public ValittuProjektiID As Integer = -1

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("KutsuvaLomake") = KutsuvaLomake
                voB("ValittuProjektiID") = ValittuProjektiID
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                ' The enum is restored through RecoToBus_Int and a cast, without the IsDefined
                ' check that LomakeTyyppiURListaPalauta applies.
                KutsuvaLomake = CType(SBFormat.RecoToBus_Int(voB("KutsuvaLomake")), clsBtyypit.enuKontrolliLomakeTyyppi)
                ValittuProjektiID = SBFormat.RecoToBus_Int(voB("ValittuProjektiID"))
            End Sub
        End Class

        ''' <summary>
        ''' Edit operation, string record ID, a Paaryhma flag and the ValittuTunnus and Avatut
        ''' strings.
        ''' </summary>
        Public Class clsUIEditBuildingType


            'Tallennuksen alkutiedot
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            Public Edit_Editoitavan_ID As String
            Public Paaryhma As Boolean

            Public ValittuTunnus As String
            Public Avatut As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
                voB("Paaryhma") = Paaryhma

                voB("ValittuTunnus") = ValittuTunnus
                voB("Avatut") = Avatut
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                Me.Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_S(voB("Edit_Editoitavan_ID"))
                Me.Paaryhma = SBFormat.RecoToBus_TF(voB("Paaryhma"))

                Me.ValittuTunnus = SBFormat.RecoToBus_S(voB("ValittuTunnus"))
                Me.Avatut = SBFormat.RecoToBus_S(voB("Avatut"))
            End Sub
        End Class

        ''' <summary>
        ''' Sort state plus a KaikkiValittu flag restored through RecoToBus_TF.
        ''' </summary>
        Public Class clsUIUpdateProjectReportHeaders

            Public SortField As String
            Public SortOrder As String
            Public KaikkiValittu As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("SortField") = SortField
                voB("SortOrder") = SortOrder
                voB("KaikkiValittu") = KaikkiValittu
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                SortField = SBFormat.RecoToBus_S(voB("SortField"))
                SortOrder = SBFormat.RecoToBus_S(voB("SortOrder"))
                KaikkiValittu = SBFormat.RecoToBus_TF(voB("KaikkiValittu"))
            End Sub
        End Class


        ''' <summary>
        ''' Serializable, so the whole instance can go into view state. State holds the active
        ''' start-page view and defaults to Common.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIStartPage

            Public State As StartPageStateEnum = StartPageStateEnum.Common

            ''' <summary>
            ''' Common, Cost, Production and Information take the values 0 to 3. Admin is another
            ''' name for 0, so a State of Admin compares equal to Common.
            ''' </summary>
            Public Enum StartPageStateEnum
                Common
                Cost
                [Production]
                Information
                ' The general (administration) view.
                Admin = Common
            End Enum
        End Class


        ''' <summary>
        ''' Serializable edit state: the operation plus three identifier fields of different types,
        ''' so one class can describe a record keyed by a string, a number or a Guid.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIEditPage

            Public EditState As SBWebYleTyypit.pnuDataBaseOperation

            Public EditStringID As String
            Public EditNumericID As Integer
            Public EditGuidID As System.Guid

        End Class


        ''' <summary>
        ''' Inherits ProductionLibraryType and repeats the clsUIEditPage fields instead of
        ''' inheriting them, since a class can have only one base class. It adds a save-and-add-new
        ''' flag and a library ID.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIEditProductionLetter
            Inherits clsUIProductionLibraryTypePage

            Public EditState As SBWebYleTyypit.pnuDataBaseOperation

            Public EditStringID As String
            Public EditNumericID As Integer
            Public EditGuidID As System.Guid
            Public SaveAndAddNewUsed As Boolean
            Public ProductionLibraryID As Integer

        End Class

        ''' <summary>
        ''' Adds a numeric production library ID to the inherited clsUIEditPage fields.
        ''' clsUIEditScheduleResource, clsUIEditProcurementType and clsUIEditResponsibilityTitle
        ''' have the same shape.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIEditWorkingGroup
            Inherits clsUIEditPage
            Public ProductionLibraryID As Integer
        End Class

        <System.Serializable>
        Public Class clsUIEditScheduleResource
            Inherits clsUIEditPage
            Public ProductionLibraryID As Integer
        End Class

        <System.Serializable>
        Public Class clsUIEditProcurementType
            Inherits clsUIEditPage
            Public ProductionLibraryID As Integer
        End Class

        <System.Serializable>
        Public Class clsUIEditResponsibilityTitle
            Inherits clsUIEditPage
            Public ProductionLibraryID As Integer
        End Class

        ''' <summary>
        ''' Inherits ProductionLibraryType and repeats the edit operation and three identifier
        ''' fields, like clsUIEditProductionLetter without its extra fields.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIEditProductionRule
            Inherits clsUIProductionLibraryTypePage

            Public EditState As SBWebYleTyypit.pnuDataBaseOperation

            Public EditStringID As String
            Public EditNumericID As Integer
            Public EditGuidID As System.Guid

        End Class

        ''' <summary>
        ''' Adds a numeric rule ID to the inherited library type.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIProductionRuleRows
            Inherits clsUIProductionLibraryTypePage
            Public RuleID As Integer
        End Class

        ''' <summary>
        ''' Base for the production page holders. Its one field carries the library type that
        ''' SetProductionLetterLibraryType fills from TYPE, and that method's generic constraint
        ''' requires this class or a subclass.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIProductionLibraryTypePage

            ''' <summary>
            ''' Int16 is the same width as the Short returned by ReturnProductionLibraryType and
            ''' RecoToBus_Short, so those assignments need no conversion.
            ''' </summary>
            Public ProductionLibraryType As Int16

        End Class

        <System.Serializable>
        Public Class clsUIProductionLetter
            Inherits clsUIProductionLibraryTypePage

            ''' <summary>
            ''' Integer? lets the field hold Nothing, distinct from every numeric ID including 0.
            ''' </summary>
            Public SelectedProductionLibraryID As Integer?
            Public ExportFilename As String

        End Class

        <System.Serializable>
        Public Class clsUIProductionRuleLibrary
            Inherits clsUIProductionLibraryTypePage

            Public SelectedProductionLibraryID As Integer?

        End Class

        ''' <summary>
        ''' Library edit state: inherited library type plus the edit operation and three identifier
        ''' fields.
        ''' </summary>
        <System.Serializable>
        Public Class clsUIEditProductionLibrary
            Inherits clsUIProductionLibraryTypePage

            Public EditState As SBWebYleTyypit.pnuDataBaseOperation

            Public EditStringID As String
            Public EditNumericID As Integer
            Public EditGuidID As System.Guid

        End Class

        <System.Serializable>
        Public Class clsUIResourceTitle
            ''' <summary>
            ''' Nullable selection ID; clsUIProcurementType, clsUIResponsibilityTitle and
            ''' clsUIWorkingGroup each hold one field of the same kind.
            ''' </summary>
            Public SelectedScheduleLibraryID As Integer?
        End Class

        <System.Serializable>
        Public Class clsUIProcurementType
            Public SelectedProcurementLibraryID As Integer?
        End Class

        <System.Serializable>
        Public Class clsUIResponsibilityTitle
            Public SelectedProcurementLibraryID As Integer?
        End Class

        <System.Serializable>
        Public Class clsUIWorkingGroup
            Public SelectedProductionLibraryID As Integer?
        End Class

        ''' <summary>
        ''' Generic save and load for the serializable holders. The whole object goes under the
        ''' single key param, so a StateBag holds at most one such object and a second SaveParam
        ''' replaces the first.
        ''' </summary>
        Public Class ParamMethods
            Public Shared Sub SaveParam(Of mytype)(ByRef voViewState As System.Web.UI.StateBag, viParam As mytype)
                ' The object itself is placed in the bag and serialized with the rest of view
                ' state, which is why the holders stored this way carry the Serializable
                ' attribute.
                voViewState("param") = viParam
            End Sub

            ''' <summary>
            ''' Reads param back with CType. A missing entry gives Nothing for a class, or the
            ''' default for a structure, and an object of an unrelated type raises
            ''' InvalidCastException. Example: after SaveParam with a clsUIEditWorkingGroup,
            ''' LoadParam(Of clsUIEditPage) succeeds because the stored object derives from that
            ''' class.
            ''' </summary>
            Public Shared Sub LoadParam(Of mytype)(voViewState As System.Web.UI.StateBag, ByRef viParam As mytype)
                viParam = CType(voViewState("param"), mytype)
            End Sub
        End Class

        ''' <summary>
        ''' Login edit state. EditointiTila uses clsBtyypit.pnuEditointiTila rather than the
        ''' pnuDataBaseOperation type of the other edit holders.
        ''' </summary>
        Public Class clsUIEditLogin

            Public EditointiTila As clsBtyypit.pnuEditointiTila
            Public SelectedLogin As String

            Public Login As String
            Public UserName As String
            Public NTGroup As Boolean
            Public NTUser As Boolean
            Public IsUserInDB As Boolean
            Public UserCreatedButNotAttachedToDB As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("EditointiTila") = EditointiTila
                voB("SelectedLogin") = SelectedLogin

                voB("Login") = Login
                voB("UserName") = UserName
                voB("NTGroup") = NTGroup
                voB("NTUser") = NTUser
                voB("IsUserInDB") = IsUserInDB
                voB("UserCreatedButNotAttachedToDB") = UserCreatedButNotAttachedToDB
            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                ' Reads the keys in a different order from AsetaViewStateen; only the key names
                ' have to match.
                EditointiTila = CType(SBFormat.RecoToBus_Short(voB("EditointiTila")), clsBtyypit.pnuEditointiTila)

                Login = SBFormat.RecoToBus_S(voB("Login"))
                UserName = SBFormat.RecoToBus_S(voB("UserName"))
                NTGroup = SBFormat.RecoToBus_TF(voB("NTGroup"))
                NTUser = SBFormat.RecoToBus_TF(voB("NTUser"))
                IsUserInDB = SBFormat.RecoToBus_TF(voB("IsUserInDB"))

                SelectedLogin = SBFormat.RecoToBus_S(voB("SelectedLogin"))
                UserCreatedButNotAttachedToDB = SBFormat.RecoToBus_TF(voB("UserCreatedButNotAttachedToDB"))
            End Sub
        End Class

        ''' <summary>
        ''' State for the maintenance backup page: the mode flags, selection lists with their
        ''' display texts, the file name and a temporary file. Every value goes into the StateBag
        ''' except the file password, which goes into the session.
        ''' </summary>
        Public Class clsUIMaintenanceBackUp

            Public BackUp As Boolean
            Public Information As clsBtyypit.pnuSelectMaintenanceType

            ''' <summary>
            ''' The lists start as Nothing and are restored by a plain cast, so a page that never
            ''' saved them gets Nothing back, not an empty list.
            ''' </summary>
            Public ValitutNimikkeistot As List(Of String) = Nothing
            Public ValitutYhteenvetoMallit As List(Of Integer) = Nothing
            Public ValitutYhteenvetoMallitTeksti As List(Of String) = Nothing
            Public Nimikkeistot As List(Of String) = Nothing
            Public YhteenvetoMallit As List(Of Integer) = Nothing
            Public YhteenvetoMallitTeksti As List(Of String) = Nothing
            Public ValitutKopiointiVaihtoehdot As Int16

            Public TiedostoNimi As String
            Public TiedostonSalasana As String
            Public KaikkiValittu As Boolean

            Public TempTiedosto As String
            Public PalautettavaTempTiedosto As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("BackUp") = BackUp
                voB("Information") = Information

                voB("ValitutNimikkeistot") = ValitutNimikkeistot
                voB("ValitutKopiointiVaihtoehdot") = ValitutKopiointiVaihtoehdot
                voB("TiedostoNimi") = TiedostoNimi
                ' The password is written to HttpContext.Current.Session under a fixed key instead
                ' of the StateBag. It therefore stays on the server and is not part of the view
                ' state sent with the page. Each save in the same session overwrites that one
                ' entry, and HttpContext.Current is only available while a request is being
                ' processed.
                System.Web.HttpContext.Current.Session("TiedostonSalasana") = TiedostonSalasana
                voB("KaikkiValittu") = KaikkiValittu

                ' List(Of Integer) and List(Of String) are serializable, so they go into view
                ' state as they are.
                voB("ValitutYhteenvetoMallit") = ValitutYhteenvetoMallit
                voB("ValitutYhteenvetoMallitTeksti") = ValitutYhteenvetoMallitTeksti
                voB("Nimikkeistot") = Nimikkeistot
                voB("YhteenvetoMallit") = YhteenvetoMallit
                voB("YhteenvetoMallitTeksti") = YhteenvetoMallitTeksti

                voB("TempTiedosto") = TempTiedosto
                voB("PalautettavaTempTiedosto") = PalautettavaTempTiedosto

            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                BackUp = SBFormat.RecoToBus_TF(voB("BackUp"))

                Information = CType(SBFormat.RecoToBus_Short(voB("Information")), clsBtyypit.pnuSelectMaintenanceType)

                ValitutKopiointiVaihtoehdot = SBFormat.RecoToBus_Short(voB("ValitutKopiointiVaihtoehdot"))
                TiedostoNimi = SBFormat.RecoToBus_S(voB("TiedostoNimi"))
                ' Read back from the same session key; the StateBag argument plays no part for
                ' this field.
                TiedostonSalasana = SBFormat.RecoToBus_S(System.Web.HttpContext.Current.Session("TiedostonSalasana"))
                KaikkiValittu = SBFormat.RecoToBus_TF(voB("KaikkiValittu"))
                ' CType on a missing entry yields Nothing, so a list that was never saved comes
                ' back as Nothing.
                ValitutNimikkeistot = CType(voB("ValitutNimikkeistot"), List(Of String))
                ValitutYhteenvetoMallit = CType(voB("ValitutYhteenvetoMallit"), List(Of Integer))
                ValitutYhteenvetoMallitTeksti = CType(voB("ValitutYhteenvetoMallitTeksti"), List(Of String))
                Nimikkeistot = CType(voB("Nimikkeistot"), List(Of String))
                YhteenvetoMallit = CType(voB("YhteenvetoMallit"), List(Of Integer))
                YhteenvetoMallitTeksti = CType(voB("YhteenvetoMallitTeksti"), List(Of String))

                TempTiedosto = SBFormat.RecoToBus_S(voB("TempTiedosto"))
                PalautettavaTempTiedosto = SBFormat.RecoToBus_TF(voB("PalautettavaTempTiedosto"))
            End Sub
        End Class

        ''' <summary>
        ''' Serializable holder that also offers the keyed StateBag methods. Its fields are Friend,
        ''' so only code in the same assembly can set them.
        ''' </summary>
        <System.Serializable>
        Public Class clsUISelectLetterExportFile
            Inherits clsUIProductionLibraryTypePage

            Friend ProductionLibraryID As Integer
            Friend Filename As String
            Friend ProductionLibraryDescription As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("ProductionLibraryID") = ProductionLibraryID
                ' The inherited ProductionLibraryType is saved as well, so the keyed methods
                ' restore the whole object, not only this class's own fields.
                voB("ProductionLibraryType") = Me.ProductionLibraryType
                voB("ProductionLibraryDescription") = ProductionLibraryDescription
                voB("Filename") = Filename
            End Sub
            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                ProductionLibraryID = SBFormat.RecoToBus_Int(voB("ProductionLibraryID"))
                ' The Short from RecoToBus_Short fits the Int16 field directly.
                Me.ProductionLibraryType = SBFormat.RecoToBus_Short(voB("ProductionLibraryType"))
                ProductionLibraryDescription = SBFormat.RecoToBus_S(voB("ProductionLibraryDescription"))
                Filename = SBFormat.RecoToBus_S(voB("Filename"))
            End Sub

        End Class

        ''' <summary>
        ''' Standard project edit state: a numeric record ID, two IDs starting at -1, and three
        ''' string identifiers.
        ''' </summary>
        Public Class clsUIEditStandardProject


            'Tallennuksen alkutiedot
            Public Edit_EditointiTila As SBWebYleTyypit.pnuDataBaseOperation
            Public Edit_Editoitavan_ID As Integer

            Public Alakohde_ID As Integer = -1
            Public YleNimikkeisto_ID As String
            Public Projekti_ID As Integer = -1
            Public YleHankeTyyppi_ID As String
            Public YleRakennusTyyppi_ID As String

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID

                voB("Alakohde_ID") = Alakohde_ID
                voB("YleNimikkeisto_ID") = YleNimikkeisto_ID
                voB("Projekti_ID") = Projekti_ID
                voB("YleHankeTyyppi_ID") = YleHankeTyyppi_ID
                voB("YleRakennusTyyppi_ID") = YleRakennusTyyppi_ID

            End Sub

            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                Me.Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), SBWebYleTyypit.pnuDataBaseOperation)
                Me.Edit_Editoitavan_ID = SBFormat.RecoToBus_Int(voB("Edit_Editoitavan_ID"))

                Me.Alakohde_ID = SBFormat.RecoToBus_Int(voB("Alakohde_ID"))
                YleNimikkeisto_ID = SBFormat.RecoToBus_S(voB("YleNimikkeisto_ID"))

                Me.Projekti_ID = SBFormat.RecoToBus_Int(voB("Projekti_ID"))
                Me.YleHankeTyyppi_ID = SBFormat.RecoToBus_S(voB("YleHankeTyyppi_ID"))
                Me.YleRakennusTyyppi_ID = SBFormat.RecoToBus_S(voB("YleRakennusTyyppi_ID"))
            End Sub
        End Class

        ''' <summary>
        ''' Serializable base for the QM project browser holders, stored whole under param through
        ''' its own typed SaveParam and LoadParam.
        ''' </summary>
        <Serializable>
        Public Class clsUIParamQMProjectBrowserBase
            Public EditointiTila As clsBtyypit.pnuEditointiTila
            Public CallerForm As clsBtyypit.enuKontrolliLomakeTyyppi
            Public Project_ID As Integer
            Public ProjectAccessRight As clsBtyypit.pnuProjectRights
            Public ProjectDisplayName As String

            ''' <summary>
            ''' Uses the same param key as ParamMethods, so saving through both on one StateBag
            ''' keeps only the later object.
            ''' </summary>
            Public Shared Sub SaveParam(ByRef voViewState As System.Web.UI.StateBag, viParam As clsUIParameters.clsUIParamQMProjectBrowserBase)
                voViewState("param") = viParam
            End Sub

            ''' <summary>
            ''' DirectCast needs the stored object to be this class or a subclass. A saved
            ''' clsUIParamQMProjectBrowserUpdate loads through this method, but a saved base object
            ''' does not load through the subclass methods. A missing entry gives Nothing.
            ''' </summary>
            Public Shared Sub LoadParam(voViewState As System.Web.UI.StateBag, ByRef viParam As clsUIParameters.clsUIParamQMProjectBrowserBase)
                viParam = DirectCast(voViewState("param"), clsUIParameters.clsUIParamQMProjectBrowserBase)
            End Sub
        End Class

        ''' <summary>
        ''' Serializable holder with the same param key pattern, carrying a project ID, access right
        ''' and heading.
        ''' </summary>
        <Serializable>
        Public Class clsUIParamQMProjectPassword
            Public CallerForm As clsBtyypit.enuKontrolliLomakeTyyppi
            Public Project_ID As Integer
            Public ProjectAccessRight As clsBtyypit.pnuProjectRights
            Public Heading As String

            Public Shared Sub SaveParam(ByRef voViewState As System.Web.UI.StateBag, viParam As clsUIParameters.clsUIParamQMProjectPassword)
                voViewState("param") = viParam
            End Sub

            Public Shared Sub LoadParam(voViewState As System.Web.UI.StateBag, ByRef viParam As clsUIParameters.clsUIParamQMProjectPassword)
                viParam = DirectCast(voViewState("param"), clsUIParameters.clsUIParamQMProjectPassword)
            End Sub
        End Class

        ''' <summary>
        ''' Adds location code, original code, description, confirmation and question fields to the
        ''' base, and keeps its own typed SaveParam and LoadParam under param.
        ''' </summary>
        <Serializable>
        Public Class clsUIParamQMProjectBrowserUpdateLocation
            Inherits clsUIParamQMProjectBrowserBase

            Public Sub_ID As Integer
            Public Code As String
            Public OriginalCode As String
            Public Desc As String
            Public Confirm As clsBtyypit.pnuFormConfirm
            Public Question As String
            Public QuestionMode As clsBtyypit.pnuQuestionFormMode

            Public Shared Sub SaveParam(ByRef voViewState As System.Web.UI.StateBag, viParam As clsUIParameters.clsUIParamQMProjectBrowserUpdateLocation)
                voViewState("param") = viParam
            End Sub

            Public Shared Sub LoadParam(voViewState As System.Web.UI.StateBag, ByRef viParam As clsUIParameters.clsUIParamQMProjectBrowserUpdateLocation)
                viParam = DirectCast(voViewState("param"), clsUIParameters.clsUIParamQMProjectBrowserUpdateLocation)
            End Sub
        End Class

        ''' <summary>
        ''' Same as the location holder without OriginalCode and Desc.
        ''' </summary>
        <Serializable>
        Public Class clsUIParamQMProjectBrowserUpdate
            Inherits clsUIParamQMProjectBrowserBase

            Public Sub_ID As Integer
            Public Code As String
            Public Confirm As clsBtyypit.pnuFormConfirm
            Public Question As String
            Public QuestionMode As clsBtyypit.pnuQuestionFormMode

            Public Shared Sub SaveParam(ByRef voViewState As System.Web.UI.StateBag, viParam As clsUIParameters.clsUIParamQMProjectBrowserUpdate)
                voViewState("param") = viParam
            End Sub

            Public Shared Sub LoadParam(voViewState As System.Web.UI.StateBag, ByRef viParam As clsUIParameters.clsUIParamQMProjectBrowserUpdate)
                viParam = DirectCast(voViewState("param"), clsUIParameters.clsUIParamQMProjectBrowserUpdate)
            End Sub
        End Class

        ''' <summary>
        ''' Keyed view-state holder for the QM project browser, unlike the serializable QM holders
        ''' above. The display name and the two flags get special handling on save so that loading
        ''' can read them back.
        ''' </summary>
        Public Class clsUIParamQMProjectBrowser

            Public Edit_EditointiTila As clsBtyypit.pnuEditointiTila
            Public Edit_Editoitavan_ID As Object
            Public Edit_Editoitavan_Ala_ID As Object
            Public Edit_Editoitavan_Tunnus As Object
            Public Edit_ProjectAccessRight As clsBtyypit.pnuProjectRights
            Public Edit_Confirm As clsBtyypit.pnuFormConfirm
            Public ProjectDisplayName As String
            Public DemandProjectGroup As Boolean
            Public Edit_EditoitavanDescriptionOnRTFFormaatissa As Boolean

            Public Sub AsetaViewStateen(voB As System.Web.UI.StateBag)
                voB("Edit_EditointiTila") = Edit_EditointiTila
                voB("Edit_Editoitavan_ID") = Edit_Editoitavan_ID
                voB("Edit_Editoitavan_Ala_ID") = Edit_Editoitavan_Ala_ID
                voB("Edit_Editoitavan_Tunnus") = Edit_Editoitavan_Tunnus
                voB("Edit_Confirm") = Edit_Confirm
                ' A Nothing name is stored as String.Empty because LueViewStatesta calls ToString
                ' on the entry, which would raise NullReferenceException if the value were
                ' Nothing.
                If Not IsNothing(ProjectDisplayName) Then
                    voB("Project_DisplayName") = ProjectDisplayName
                Else
                    voB("Project_DisplayName") = String.Empty
                End If
                voB("Edit_ProjectAccessRight") = Edit_ProjectAccessRight
                ' The flags pass through BusToUi_TF on save and UiToBus_TF on load, a different
                ' pair from the RecoToBus_TF reads in the other holders. Save and load have to
                ' keep using matching conversions.
                voB("DemandProjectGroup") = SBFormat.BusToUi_TF(DemandProjectGroup)
                voB("Edit_EditoitavanDescriptionOnRTFFormaatissa") = SBFormat.BusToUi_TF(Edit_EditoitavanDescriptionOnRTFFormaatissa)
            End Sub

            ''' <summary>
            ''' Expects AsetaViewStateen to have run on this bag first: Project_DisplayName has to
            ''' exist for ToString. CInt on a missing access right gives 0.
            ''' </summary>
            Public Sub LueViewStatesta(voB As System.Web.UI.StateBag)
                Edit_EditointiTila = CType(SBFormat.RecoToBus_Short(voB("Edit_EditointiTila")), clsBtyypit.pnuEditointiTila)
                Edit_Editoitavan_ID = voB("Edit_Editoitavan_ID")
                Edit_Editoitavan_Ala_ID = voB("Edit_Editoitavan_Ala_ID")
                Edit_Editoitavan_Tunnus = voB("Edit_Editoitavan_Tunnus")
                Edit_Confirm = CType(SBFormat.RecoToBus_Short(voB("Edit_Confirm")), clsBtyypit.pnuFormConfirm)
                ProjectDisplayName = voB("Project_DisplayName").ToString
                Edit_ProjectAccessRight = CInt(voB("Edit_ProjectAccessRight"))
                DemandProjectGroup = SBFormat.UiToBus_TF(voB("DemandProjectGroup"))
                Edit_EditoitavanDescriptionOnRTFFormaatissa = SBFormat.UiToBus_TF(voB("Edit_EditoitavanDescriptionOnRTFFormaatissa"))
            End Sub
        End Class
    End Class
End Namespace
