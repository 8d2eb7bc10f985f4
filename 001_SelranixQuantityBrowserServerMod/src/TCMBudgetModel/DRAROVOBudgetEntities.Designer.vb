Imports System
Imports System.Data.Objects
Imports System.Data.EntityClient
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace TCMBudgetModel
    
    Public Class TCMBudgetEntities
        Inherits ObjectContext
        
        Public Sub New()
            MyBase.New("name=TCMBudgetEntities", "TCMBudgetEntities")
            Me.ContextOptions.LazyLoadingEnabled = true
        End Sub
        
        Public Sub New(ByVal connectionString As String)
            MyBase.New(connectionString, "TCMBudgetEntities")
            Me.ContextOptions.LazyLoadingEnabled = true
        End Sub
        
        Public Sub New(ByVal connection As EntityConnection)
            MyBase.New(connection, "TCMBudgetEntities")
            Me.ContextOptions.LazyLoadingEnabled = true
        End Sub
        
        Public ReadOnly Property LetterConnects() As ObjectSet(Of LetterConnect)
            Get
                If (Me._LetterConnects Is Nothing) Then
                    Me._LetterConnects = MyBase.CreateObjectSet(Of LetterConnect)("LetterConnects")
                End If
                Return Me._LetterConnects
            End Get
        End Property
        Private _LetterConnects As ObjectSet(Of LetterConnect)
        
        Public ReadOnly Property Letters() As ObjectSet(Of Letter)
            Get
                If (Me._Letters Is Nothing) Then
                    Me._Letters = MyBase.CreateObjectSet(Of Letter)("Letters")
                End If
                Return Me._Letters
            End Get
        End Property
        Private _Letters As ObjectSet(Of Letter)
        
        Public ReadOnly Property LetterWorkingGroups() As ObjectSet(Of LetterWorkingGroup)
            Get
                If (Me._LetterWorkingGroups Is Nothing) Then
                    Me._LetterWorkingGroups = MyBase.CreateObjectSet(Of LetterWorkingGroup)("LetterWorkingGroups")
                End If
                Return Me._LetterWorkingGroups
            End Get
        End Property
        Private _LetterWorkingGroups As ObjectSet(Of LetterWorkingGroup)
        
        Public ReadOnly Property ProjectLetterLibraries() As ObjectSet(Of ProjectLetterLibrary)
            Get
                If (Me._ProjectLetterLibraries Is Nothing) Then
                    Me._ProjectLetterLibraries = MyBase.CreateObjectSet(Of ProjectLetterLibrary)("ProjectLetterLibraries")
                End If
                Return Me._ProjectLetterLibraries
            End Get
        End Property
        Private _ProjectLetterLibraries As ObjectSet(Of ProjectLetterLibrary)
        
        Public ReadOnly Property YleLetterLibraries() As ObjectSet(Of YleLetterLibrary)
            Get
                If (Me._YleLetterLibraries Is Nothing) Then
                    Me._YleLetterLibraries = MyBase.CreateObjectSet(Of YleLetterLibrary)("YleLetterLibraries")
                End If
                Return Me._YleLetterLibraries
            End Get
        End Property
        Private _YleLetterLibraries As ObjectSet(Of YleLetterLibrary)
        
        Public ReadOnly Property YleLetters() As ObjectSet(Of YleLetter)
            Get
                If (Me._YleLetters Is Nothing) Then
                    Me._YleLetters = MyBase.CreateObjectSet(Of YleLetter)("YleLetters")
                End If
                Return Me._YleLetters
            End Get
        End Property
        Private _YleLetters As ObjectSet(Of YleLetter)
        
        Public ReadOnly Property YleRuleLibraries() As ObjectSet(Of YleRuleLibrary)
            Get
                If (Me._YleRuleLibraries Is Nothing) Then
                    Me._YleRuleLibraries = MyBase.CreateObjectSet(Of YleRuleLibrary)("YleRuleLibraries")
                End If
                Return Me._YleRuleLibraries
            End Get
        End Property
        Private _YleRuleLibraries As ObjectSet(Of YleRuleLibrary)
        
        Public ReadOnly Property YleRules() As ObjectSet(Of YleRule)
            Get
                If (Me._YleRules Is Nothing) Then
                    Me._YleRules = MyBase.CreateObjectSet(Of YleRule)("YleRules")
                End If
                Return Me._YleRules
            End Get
        End Property
        Private _YleRules As ObjectSet(Of YleRule)
        
        Public ReadOnly Property Project1() As ObjectSet(Of Project1)
            Get
                If (Me._Project1 Is Nothing) Then
                    Me._Project1 = MyBase.CreateObjectSet(Of Project1)("Project1")
                End If
                Return Me._Project1
            End Get
        End Property
        Private _Project1 As ObjectSet(Of Project1)
        
        Public ReadOnly Property ProjectLocations() As ObjectSet(Of ProjectLocation)
            Get
                If (Me._ProjectLocations Is Nothing) Then
                    Me._ProjectLocations = MyBase.CreateObjectSet(Of ProjectLocation)("ProjectLocations")
                End If
                Return Me._ProjectLocations
            End Get
        End Property
        Private _ProjectLocations As ObjectSet(Of ProjectLocation)
        
        Public ReadOnly Property Calculation1() As ObjectSet(Of Calculation1)
            Get
                If (Me._Calculation1 Is Nothing) Then
                    Me._Calculation1 = MyBase.CreateObjectSet(Of Calculation1)("Calculation1")
                End If
                Return Me._Calculation1
            End Get
        End Property
        Private _Calculation1 As ObjectSet(Of Calculation1)
        
        Public ReadOnly Property Component1() As ObjectSet(Of Component1)
            Get
                If (Me._Component1 Is Nothing) Then
                    Me._Component1 = MyBase.CreateObjectSet(Of Component1)("Component1")
                End If
                Return Me._Component1
            End Get
        End Property
        Private _Component1 As ObjectSet(Of Component1)
        
        Public ReadOnly Property ComponentQuantity1() As ObjectSet(Of ComponentQuantity1)
            Get
                If (Me._ComponentQuantity1 Is Nothing) Then
                    Me._ComponentQuantity1 = MyBase.CreateObjectSet(Of ComponentQuantity1)("ComponentQuantity1")
                End If
                Return Me._ComponentQuantity1
            End Get
        End Property
        Private _ComponentQuantity1 As ObjectSet(Of ComponentQuantity1)
        
        Public ReadOnly Property ResourceTitles() As ObjectSet(Of ResourceTitle)
            Get
                If (Me._ResourceTitles Is Nothing) Then
                    Me._ResourceTitles = MyBase.CreateObjectSet(Of ResourceTitle)("ResourceTitles")
                End If
                Return Me._ResourceTitles
            End Get
        End Property
        Private _ResourceTitles As ObjectSet(Of ResourceTitle)
        
        Public ReadOnly Property BuildingElement1() As ObjectSet(Of BuildingElement1)
            Get
                If (Me._BuildingElement1 Is Nothing) Then
                    Me._BuildingElement1 = MyBase.CreateObjectSet(Of BuildingElement1)("BuildingElement1")
                End If
                Return Me._BuildingElement1
            End Get
        End Property
        Private _BuildingElement1 As ObjectSet(Of BuildingElement1)
        
        Public ReadOnly Property BuildingElementQuantity1() As ObjectSet(Of BuildingElementQuantity1)
            Get
                If (Me._BuildingElementQuantity1 Is Nothing) Then
                    Me._BuildingElementQuantity1 = MyBase.CreateObjectSet(Of BuildingElementQuantity1)("BuildingElementQuantity1")
                End If
                Return Me._BuildingElementQuantity1
            End Get
        End Property
        Private _BuildingElementQuantity1 As ObjectSet(Of BuildingElementQuantity1)
        
        Public ReadOnly Property YleProcurementTypes() As ObjectSet(Of YleProcurementType)
            Get
                If (Me._YleProcurementTypes Is Nothing) Then
                    Me._YleProcurementTypes = MyBase.CreateObjectSet(Of YleProcurementType)("YleProcurementTypes")
                End If
                Return Me._YleProcurementTypes
            End Get
        End Property
        Private _YleProcurementTypes As ObjectSet(Of YleProcurementType)
        
        Public ReadOnly Property YleResourceTitles() As ObjectSet(Of YleResourceTitle)
            Get
                If (Me._YleResourceTitles Is Nothing) Then
                    Me._YleResourceTitles = MyBase.CreateObjectSet(Of YleResourceTitle)("YleResourceTitles")
                End If
                Return Me._YleResourceTitles
            End Get
        End Property
        Private _YleResourceTitles As ObjectSet(Of YleResourceTitle)
        
        Public ReadOnly Property YleResponsibilityTitles() As ObjectSet(Of YleResponsibilityTitle)
            Get
                If (Me._YleResponsibilityTitles Is Nothing) Then
                    Me._YleResponsibilityTitles = MyBase.CreateObjectSet(Of YleResponsibilityTitle)("YleResponsibilityTitles")
                End If
                Return Me._YleResponsibilityTitles
            End Get
        End Property
        Private _YleResponsibilityTitles As ObjectSet(Of YleResponsibilityTitle)
        
        Public ReadOnly Property YleWorkingGroups() As ObjectSet(Of YleWorkingGroup)
            Get
                If (Me._YleWorkingGroups Is Nothing) Then
                    Me._YleWorkingGroups = MyBase.CreateObjectSet(Of YleWorkingGroup)("YleWorkingGroups")
                End If
                Return Me._YleWorkingGroups
            End Get
        End Property
        Private _YleWorkingGroups As ObjectSet(Of YleWorkingGroup)
        
        Public ReadOnly Property ProcurementTypes() As ObjectSet(Of ProcurementType)
            Get
                If (Me._ProcurementTypes Is Nothing) Then
                    Me._ProcurementTypes = MyBase.CreateObjectSet(Of ProcurementType)("ProcurementTypes")
                End If
                Return Me._ProcurementTypes
            End Get
        End Property
        Private _ProcurementTypes As ObjectSet(Of ProcurementType)
        
        Public ReadOnly Property ResponsibilityTitles() As ObjectSet(Of ResponsibilityTitle)
            Get
                If (Me._ResponsibilityTitles Is Nothing) Then
                    Me._ResponsibilityTitles = MyBase.CreateObjectSet(Of ResponsibilityTitle)("ResponsibilityTitles")
                End If
                Return Me._ResponsibilityTitles
            End Get
        End Property
        Private _ResponsibilityTitles As ObjectSet(Of ResponsibilityTitle)
        
        Public ReadOnly Property BuildingElementComponent1() As ObjectSet(Of BuildingElementComponent1)
            Get
                If (Me._BuildingElementComponent1 Is Nothing) Then
                    Me._BuildingElementComponent1 = MyBase.CreateObjectSet(Of BuildingElementComponent1)("BuildingElementComponent1")
                End If
                Return Me._BuildingElementComponent1
            End Get
        End Property
        Private _BuildingElementComponent1 As ObjectSet(Of BuildingElementComponent1)
        
        Public ReadOnly Property QScheduleLetters() As ObjectSet(Of QScheduleLetter)
            Get
                If (Me._QScheduleLetters Is Nothing) Then
                    Me._QScheduleLetters = MyBase.CreateObjectSet(Of QScheduleLetter)("QScheduleLetters")
                End If
                Return Me._QScheduleLetters
            End Get
        End Property
        Private _QScheduleLetters As ObjectSet(Of QScheduleLetter)
        
        Public ReadOnly Property QScheduleCostItems() As ObjectSet(Of QScheduleCostItem)
            Get
                If (Me._QScheduleCostItems Is Nothing) Then
                    Me._QScheduleCostItems = MyBase.CreateObjectSet(Of QScheduleCostItem)("QScheduleCostItems")
                End If
                Return Me._QScheduleCostItems
            End Get
        End Property
        Private _QScheduleCostItems As ObjectSet(Of QScheduleCostItem)
        
        Public ReadOnly Property Asiakaskentta1() As ObjectSet(Of Asiakaskentta1)
            Get
                If (Me._Asiakaskentta1 Is Nothing) Then
                    Me._Asiakaskentta1 = MyBase.CreateObjectSet(Of Asiakaskentta1)("Asiakaskentta1")
                End If
                Return Me._Asiakaskentta1
            End Get
        End Property
        Private _Asiakaskentta1 As ObjectSet(Of Asiakaskentta1)
        
        Public ReadOnly Property QComponentQuantityWithLetterConnects() As ObjectSet(Of QComponentQuantityWithLetterConnect)
            Get
                If (Me._QComponentQuantityWithLetterConnects Is Nothing) Then
                    Me._QComponentQuantityWithLetterConnects = MyBase.CreateObjectSet(Of QComponentQuantityWithLetterConnect)("QComponentQuantityWithLetterConnects")
                End If
                Return Me._QComponentQuantityWithLetterConnects
            End Get
        End Property
        Private _QComponentQuantityWithLetterConnects As ObjectSet(Of QComponentQuantityWithLetterConnect)
        
        Public ReadOnly Property QResourceQuantityWithLetterConnects() As ObjectSet(Of QResourceQuantityWithLetterConnect)
            Get
                If (Me._QResourceQuantityWithLetterConnects Is Nothing) Then
                    Me._QResourceQuantityWithLetterConnects = MyBase.CreateObjectSet(Of QResourceQuantityWithLetterConnect)("QResourceQuantityWithLetterConnects")
                End If
                Return Me._QResourceQuantityWithLetterConnects
            End Get
        End Property
        Private _QResourceQuantityWithLetterConnects As ObjectSet(Of QResourceQuantityWithLetterConnect)
        
        Public ReadOnly Property Resource1() As ObjectSet(Of Resource1)
            Get
                If (Me._Resource1 Is Nothing) Then
                    Me._Resource1 = MyBase.CreateObjectSet(Of Resource1)("Resource1")
                End If
                Return Me._Resource1
            End Get
        End Property
        Private _Resource1 As ObjectSet(Of Resource1)
        
        Public ReadOnly Property PrecursivePlans() As ObjectSet(Of PrecursivePlan)
            Get
                If (Me._PrecursivePlans Is Nothing) Then
                    Me._PrecursivePlans = MyBase.CreateObjectSet(Of PrecursivePlan)("PrecursivePlans")
                End If
                Return Me._PrecursivePlans
            End Get
        End Property
        Private _PrecursivePlans As ObjectSet(Of PrecursivePlan)
        
        Public ReadOnly Property QProcurementLetters() As ObjectSet(Of QProcurementLetter)
            Get
                If (Me._QProcurementLetters Is Nothing) Then
                    Me._QProcurementLetters = MyBase.CreateObjectSet(Of QProcurementLetter)("QProcurementLetters")
                End If
                Return Me._QProcurementLetters
            End Get
        End Property
        Private _QProcurementLetters As ObjectSet(Of QProcurementLetter)
        
        Public ReadOnly Property QResourceCostItems() As ObjectSet(Of QResourceCostItem)
            Get
                If (Me._QResourceCostItems Is Nothing) Then
                    Me._QResourceCostItems = MyBase.CreateObjectSet(Of QResourceCostItem)("QResourceCostItems")
                End If
                Return Me._QResourceCostItems
            End Get
        End Property
        Private _QResourceCostItems As ObjectSet(Of QResourceCostItem)
        
        Public ReadOnly Property QComponentCostItems() As ObjectSet(Of QComponentCostItem)
            Get
                If (Me._QComponentCostItems Is Nothing) Then
                    Me._QComponentCostItems = MyBase.CreateObjectSet(Of QComponentCostItem)("QComponentCostItems")
                End If
                Return Me._QComponentCostItems
            End Get
        End Property
        Private _QComponentCostItems As ObjectSet(Of QComponentCostItem)
        
        Public ReadOnly Property QBudgetLetters() As ObjectSet(Of QBudgetLetter)
            Get
                If (Me._QBudgetLetters Is Nothing) Then
                    Me._QBudgetLetters = MyBase.CreateObjectSet(Of QBudgetLetter)("QBudgetLetters")
                End If
                Return Me._QBudgetLetters
            End Get
        End Property
        Private _QBudgetLetters As ObjectSet(Of QBudgetLetter)
        
        Public ReadOnly Property QBudgetLetterByCostClasses() As ObjectSet(Of QBudgetLetterByCostClass)
            Get
                If (Me._QBudgetLetterByCostClasses Is Nothing) Then
                    Me._QBudgetLetterByCostClasses = MyBase.CreateObjectSet(Of QBudgetLetterByCostClass)("QBudgetLetterByCostClasses")
                End If
                Return Me._QBudgetLetterByCostClasses
            End Get
        End Property
        Private _QBudgetLetterByCostClasses As ObjectSet(Of QBudgetLetterByCostClass)
        
        Public ReadOnly Property CostClass1() As ObjectSet(Of CostClass1)
            Get
                If (Me._CostClass1 Is Nothing) Then
                    Me._CostClass1 = MyBase.CreateObjectSet(Of CostClass1)("CostClass1")
                End If
                Return Me._CostClass1
            End Get
        End Property
        Private _CostClass1 As ObjectSet(Of CostClass1)
        
        Public ReadOnly Property Apartments() As ObjectSet(Of Apartment)
            Get
                If (Me._Apartments Is Nothing) Then
                    Me._Apartments = MyBase.CreateObjectSet(Of Apartment)("Apartments")
                End If
                Return Me._Apartments
            End Get
        End Property
        Private _Apartments As ObjectSet(Of Apartment)
        
        Public ReadOnly Property Spaces() As ObjectSet(Of Space)
            Get
                If (Me._Spaces Is Nothing) Then
                    Me._Spaces = MyBase.CreateObjectSet(Of Space)("Spaces")
                End If
                Return Me._Spaces
            End Get
        End Property
        Private _Spaces As ObjectSet(Of Space)
        
        Public ReadOnly Property ProjektiPropertySets() As ObjectSet(Of ProjektiPropertySet)
            Get
                If (Me._ProjektiPropertySets Is Nothing) Then
                    Me._ProjektiPropertySets = MyBase.CreateObjectSet(Of ProjektiPropertySet)("ProjektiPropertySets")
                End If
                Return Me._ProjektiPropertySets
            End Get
        End Property
        Private _ProjektiPropertySets As ObjectSet(Of ProjektiPropertySet)
        
        Public ReadOnly Property LocationSnapshots() As ObjectSet(Of LocationSnapshot)
            Get
                If (Me._LocationSnapshots Is Nothing) Then
                    Me._LocationSnapshots = MyBase.CreateObjectSet(Of LocationSnapshot)("LocationSnapshots")
                End If
                Return Me._LocationSnapshots
            End Get
        End Property
        Private _LocationSnapshots As ObjectSet(Of LocationSnapshot)
        
        Public ReadOnly Property NimikkeistoRyhma() As ObjectSet(Of ClassificationSystemGroup)
            Get
                If (Me._NimikkeistoRyhma Is Nothing) Then
                    Me._NimikkeistoRyhma = MyBase.CreateObjectSet(Of ClassificationSystemGroup)("NimikkeistoRyhma")
                End If
                Return Me._NimikkeistoRyhma
            End Get
        End Property
        Private _NimikkeistoRyhma As ObjectSet(Of ClassificationSystemGroup)
        
        Public ReadOnly Property QKustannusLaskelmaSijaintiKurssilla() As ObjectSet(Of QKustannusLaskelmaSijaintiKurssilla)
            Get
                If (Me._QKustannusLaskelmaSijaintiKurssilla Is Nothing) Then
                    Me._QKustannusLaskelmaSijaintiKurssilla = MyBase.CreateObjectSet(Of QKustannusLaskelmaSijaintiKurssilla)("QKustannusLaskelmaSijaintiKurssilla")
                End If
                Return Me._QKustannusLaskelmaSijaintiKurssilla
            End Get
        End Property
        Private _QKustannusLaskelmaSijaintiKurssilla As ObjectSet(Of QKustannusLaskelmaSijaintiKurssilla)
        
        Public Sub AddToLetterConnects(ByVal letterConnect As LetterConnect)
            MyBase.AddObject("LetterConnects", letterConnect)
        End Sub
        
        Public Sub AddToLetters(ByVal letter As Letter)
            MyBase.AddObject("Letters", letter)
        End Sub
        
        Public Sub AddToLetterWorkingGroups(ByVal letterWorkingGroup As LetterWorkingGroup)
            MyBase.AddObject("LetterWorkingGroups", letterWorkingGroup)
        End Sub
        
        Public Sub AddToProjectLetterLibraries(ByVal projectLetterLibrary As ProjectLetterLibrary)
            MyBase.AddObject("ProjectLetterLibraries", projectLetterLibrary)
        End Sub
        
        Public Sub AddToYleLetterLibraries(ByVal yleLetterLibrary As YleLetterLibrary)
            MyBase.AddObject("YleLetterLibraries", yleLetterLibrary)
        End Sub
        
        Public Sub AddToYleLetters(ByVal yleLetter As YleLetter)
            MyBase.AddObject("YleLetters", yleLetter)
        End Sub
        
        Public Sub AddToYleRuleLibraries(ByVal yleRuleLibrary As YleRuleLibrary)
            MyBase.AddObject("YleRuleLibraries", yleRuleLibrary)
        End Sub
        
        Public Sub AddToYleRules(ByVal yleRule As YleRule)
            MyBase.AddObject("YleRules", yleRule)
        End Sub
        
        Public Sub AddToProject1(ByVal project1 As Project1)
            MyBase.AddObject("Project1", project1)
        End Sub
        
        Public Sub AddToProjectLocations(ByVal projectLocation As ProjectLocation)
            MyBase.AddObject("ProjectLocations", projectLocation)
        End Sub
        
        Public Sub AddToCalculation1(ByVal calculation1 As Calculation1)
            MyBase.AddObject("Calculation1", calculation1)
        End Sub
        
        Public Sub AddToComponent1(ByVal component1 As Component1)
            MyBase.AddObject("Component1", component1)
        End Sub
        
        Public Sub AddToComponentQuantity1(ByVal componentQuantity1 As ComponentQuantity1)
            MyBase.AddObject("ComponentQuantity1", componentQuantity1)
        End Sub
        
        Public Sub AddToResourceTitles(ByVal resourceTitle As ResourceTitle)
            MyBase.AddObject("ResourceTitles", resourceTitle)
        End Sub
        
        Public Sub AddToBuildingElement1(ByVal buildingElement1 As BuildingElement1)
            MyBase.AddObject("BuildingElement1", buildingElement1)
        End Sub
        
        Public Sub AddToBuildingElementQuantity1(ByVal buildingElementQuantity1 As BuildingElementQuantity1)
            MyBase.AddObject("BuildingElementQuantity1", buildingElementQuantity1)
        End Sub
        
        Public Sub AddToYleProcurementTypes(ByVal yleProcurementType As YleProcurementType)
            MyBase.AddObject("YleProcurementTypes", yleProcurementType)
        End Sub
        
        Public Sub AddToYleResourceTitles(ByVal yleResourceTitle As YleResourceTitle)
            MyBase.AddObject("YleResourceTitles", yleResourceTitle)
        End Sub
        
        Public Sub AddToYleResponsibilityTitles(ByVal yleResponsibilityTitle As YleResponsibilityTitle)
            MyBase.AddObject("YleResponsibilityTitles", yleResponsibilityTitle)
        End Sub
        
        Public Sub AddToYleWorkingGroups(ByVal yleWorkingGroup As YleWorkingGroup)
            MyBase.AddObject("YleWorkingGroups", yleWorkingGroup)
        End Sub
        
        Public Sub AddToProcurementTypes(ByVal procurementType As ProcurementType)
            MyBase.AddObject("ProcurementTypes", procurementType)
        End Sub
        
        Public Sub AddToResponsibilityTitles(ByVal responsibilityTitle As ResponsibilityTitle)
            MyBase.AddObject("ResponsibilityTitles", responsibilityTitle)
        End Sub
        
        Public Sub AddToBuildingElementComponent1(ByVal buildingElementComponent1 As BuildingElementComponent1)
            MyBase.AddObject("BuildingElementComponent1", buildingElementComponent1)
        End Sub
        
        Public Sub AddToQScheduleLetters(ByVal qScheduleLetter As QScheduleLetter)
            MyBase.AddObject("QScheduleLetters", qScheduleLetter)
        End Sub
        
        Public Sub AddToQScheduleCostItems(ByVal qScheduleCostItem As QScheduleCostItem)
            MyBase.AddObject("QScheduleCostItems", qScheduleCostItem)
        End Sub
        
        Public Sub AddToAsiakaskentta1(ByVal asiakaskentta1 As Asiakaskentta1)
            MyBase.AddObject("Asiakaskentta1", asiakaskentta1)
        End Sub
        
        Public Sub AddToQComponentQuantityWithLetterConnects(ByVal qComponentQuantityWithLetterConnect As QComponentQuantityWithLetterConnect)
            MyBase.AddObject("QComponentQuantityWithLetterConnects", qComponentQuantityWithLetterConnect)
        End Sub
        
        Public Sub AddToQResourceQuantityWithLetterConnects(ByVal qResourceQuantityWithLetterConnect As QResourceQuantityWithLetterConnect)
            MyBase.AddObject("QResourceQuantityWithLetterConnects", qResourceQuantityWithLetterConnect)
        End Sub
        
        Public Sub AddToResource1(ByVal resource1 As Resource1)
            MyBase.AddObject("Resource1", resource1)
        End Sub
        
        Public Sub AddToPrecursivePlans(ByVal precursivePlan As PrecursivePlan)
            MyBase.AddObject("PrecursivePlans", precursivePlan)
        End Sub
        
        Public Sub AddToQProcurementLetters(ByVal qProcurementLetter As QProcurementLetter)
            MyBase.AddObject("QProcurementLetters", qProcurementLetter)
        End Sub
        
        Public Sub AddToQResourceCostItems(ByVal qResourceCostItem As QResourceCostItem)
            MyBase.AddObject("QResourceCostItems", qResourceCostItem)
        End Sub
        
        Public Sub AddToQComponentCostItems(ByVal qComponentCostItem As QComponentCostItem)
            MyBase.AddObject("QComponentCostItems", qComponentCostItem)
        End Sub
        
        Public Sub AddToQBudgetLetters(ByVal qBudgetLetter As QBudgetLetter)
            MyBase.AddObject("QBudgetLetters", qBudgetLetter)
        End Sub
        
        Public Sub AddToQBudgetLetterByCostClasses(ByVal qBudgetLetterByCostClass As QBudgetLetterByCostClass)
            MyBase.AddObject("QBudgetLetterByCostClasses", qBudgetLetterByCostClass)
        End Sub
        
        Public Sub AddToCostClass1(ByVal costClass1 As CostClass1)
            MyBase.AddObject("CostClass1", costClass1)
        End Sub
        
        Public Sub AddToApartments(ByVal apartment As Apartment)
            MyBase.AddObject("Apartments", apartment)
        End Sub
        
        Public Sub AddToSpaces(ByVal space As Space)
            MyBase.AddObject("Spaces", space)
        End Sub
        
        Public Sub AddToProjektiPropertySets(ByVal projektiPropertySet As ProjektiPropertySet)
            MyBase.AddObject("ProjektiPropertySets", projektiPropertySet)
        End Sub
        
        Public Sub AddToLocationSnapshots(ByVal locationSnapshot As LocationSnapshot)
            MyBase.AddObject("LocationSnapshots", locationSnapshot)
        End Sub
        
        Public Sub AddToNimikkeistoRyhma(ByVal classificationSystemGroup As ClassificationSystemGroup)
            MyBase.AddObject("NimikkeistoRyhma", classificationSystemGroup)
        End Sub
        
        Public Sub AddToQKustannusLaskelmaSijaintiKurssilla(ByVal qKustannusLaskelmaSijaintiKurssilla As QKustannusLaskelmaSijaintiKurssilla)
            MyBase.AddObject("QKustannusLaskelmaSijaintiKurssilla", qKustannusLaskelmaSijaintiKurssilla)
        End Sub
        
        Public Function spProjektiLitteraNimikkeisto_InsertAll(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal litteraNimikkeisto As String, ByVal nimikkeistoTyyppi As Global.System.Nullable(Of Short), ByVal saannosto As String, ByVal oletuslitteratunnus As String, ByVal oletuslitteraSelite As String, ByVal oletuslitteraYksikko As String, ByVal sosiaalikuluLitteraTunnus As String, ByVal sosiaalikuluLitteraSelite As String, ByVal sosiaalikuluLitteraYksikko As String, ByVal sosiaalikulutMukanaSummissa As Global.System.Nullable(Of Short), ByVal maaraSummausTaso As Global.System.Nullable(Of Short)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim litteraNimikkeistoParameter As ObjectParameter
            If (Not (litteraNimikkeisto) Is Nothing) Then
                litteraNimikkeistoParameter = New ObjectParameter("LitteraNimikkeisto", litteraNimikkeisto)
            Else
                litteraNimikkeistoParameter = New ObjectParameter("LitteraNimikkeisto", GetType(String))
            End If
            Dim nimikkeistoTyyppiParameter As ObjectParameter
            If nimikkeistoTyyppi.HasValue Then
                nimikkeistoTyyppiParameter = New ObjectParameter("NimikkeistoTyyppi", nimikkeistoTyyppi)
            Else
                nimikkeistoTyyppiParameter = New ObjectParameter("NimikkeistoTyyppi", GetType(Short))
            End If
            Dim saannostoParameter As ObjectParameter
            If (Not (saannosto) Is Nothing) Then
                saannostoParameter = New ObjectParameter("Saannosto", saannosto)
            Else
                saannostoParameter = New ObjectParameter("Saannosto", GetType(String))
            End If
            Dim oletuslitteratunnusParameter As ObjectParameter
            If (Not (oletuslitteratunnus) Is Nothing) Then
                oletuslitteratunnusParameter = New ObjectParameter("Oletuslitteratunnus", oletuslitteratunnus)
            Else
                oletuslitteratunnusParameter = New ObjectParameter("Oletuslitteratunnus", GetType(String))
            End If
            Dim oletuslitteraSeliteParameter As ObjectParameter
            If (Not (oletuslitteraSelite) Is Nothing) Then
                oletuslitteraSeliteParameter = New ObjectParameter("OletuslitteraSelite", oletuslitteraSelite)
            Else
                oletuslitteraSeliteParameter = New ObjectParameter("OletuslitteraSelite", GetType(String))
            End If
            Dim oletuslitteraYksikkoParameter As ObjectParameter
            If (Not (oletuslitteraYksikko) Is Nothing) Then
                oletuslitteraYksikkoParameter = New ObjectParameter("OletuslitteraYksikko", oletuslitteraYksikko)
            Else
                oletuslitteraYksikkoParameter = New ObjectParameter("OletuslitteraYksikko", GetType(String))
            End If
            Dim sosiaalikuluLitteraTunnusParameter As ObjectParameter
            If (Not (sosiaalikuluLitteraTunnus) Is Nothing) Then
                sosiaalikuluLitteraTunnusParameter = New ObjectParameter("SosiaalikuluLitteraTunnus", sosiaalikuluLitteraTunnus)
            Else
                sosiaalikuluLitteraTunnusParameter = New ObjectParameter("SosiaalikuluLitteraTunnus", GetType(String))
            End If
            Dim sosiaalikuluLitteraSeliteParameter As ObjectParameter
            If (Not (sosiaalikuluLitteraSelite) Is Nothing) Then
                sosiaalikuluLitteraSeliteParameter = New ObjectParameter("SosiaalikuluLitteraSelite", sosiaalikuluLitteraSelite)
            Else
                sosiaalikuluLitteraSeliteParameter = New ObjectParameter("SosiaalikuluLitteraSelite", GetType(String))
            End If
            Dim sosiaalikuluLitteraYksikkoParameter As ObjectParameter
            If (Not (sosiaalikuluLitteraYksikko) Is Nothing) Then
                sosiaalikuluLitteraYksikkoParameter = New ObjectParameter("SosiaalikuluLitteraYksikko", sosiaalikuluLitteraYksikko)
            Else
                sosiaalikuluLitteraYksikkoParameter = New ObjectParameter("SosiaalikuluLitteraYksikko", GetType(String))
            End If
            Dim sosiaalikulutMukanaSummissaParameter As ObjectParameter
            If sosiaalikulutMukanaSummissa.HasValue Then
                sosiaalikulutMukanaSummissaParameter = New ObjectParameter("SosiaalikulutMukanaSummissa", sosiaalikulutMukanaSummissa)
            Else
                sosiaalikulutMukanaSummissaParameter = New ObjectParameter("SosiaalikulutMukanaSummissa", GetType(Short))
            End If
            Dim maaraSummausTasoParameter As ObjectParameter
            If maaraSummausTaso.HasValue Then
                maaraSummausTasoParameter = New ObjectParameter("MaaraSummausTaso", maaraSummausTaso)
            Else
                maaraSummausTasoParameter = New ObjectParameter("MaaraSummausTaso", GetType(Short))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spProjektiLitteraNimikkeisto_InsertAll", projekti_IDParameter, litteraNimikkeistoParameter, nimikkeistoTyyppiParameter, saannostoParameter, oletuslitteratunnusParameter, oletuslitteraSeliteParameter, oletuslitteraYksikkoParameter, sosiaalikuluLitteraTunnusParameter, sosiaalikuluLitteraSeliteParameter, sosiaalikuluLitteraYksikkoParameter, sosiaalikulutMukanaSummissaParameter, maaraSummausTasoParameter)
        End Function
        
        Public Function sp_ins_ResourceTitle(ByVal code As String, ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of Global.System.Nullable(Of System.Guid))
            Dim codeParameter As ObjectParameter
            If (Not (code) Is Nothing) Then
                codeParameter = New ObjectParameter("Code", code)
            Else
                codeParameter = New ObjectParameter("Code", GetType(String))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of System.Guid))("sp_ins_ResourceTitle", codeParameter, projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function spLitteraRivi_InsertAll(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal tunnus As String, ByVal selite As String, ByVal yksikko As String, ByVal maara As Global.System.Nullable(Of Double), ByVal kapasiteetti As Global.System.Nullable(Of Double), ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer), ByVal muistio As String, ByVal workingConsumption As Global.System.Nullable(Of Double), ByVal duration As Global.System.Nullable(Of Double), ByVal scheduleQuantity As Global.System.Nullable(Of Double), ByVal startDate As Global.System.Nullable(Of Date), ByVal endDate As Global.System.Nullable(Of Date), ByVal externalLock As String, ByVal external_ID As Global.System.Nullable(Of System.Guid), ByVal userName As String, ByVal procurementType_ID As Global.System.Nullable(Of System.Guid), ByVal responsibilityTitle_ID As Global.System.Nullable(Of System.Guid)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim tunnusParameter As ObjectParameter
            If (Not (tunnus) Is Nothing) Then
                tunnusParameter = New ObjectParameter("Tunnus", tunnus)
            Else
                tunnusParameter = New ObjectParameter("Tunnus", GetType(String))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim yksikkoParameter As ObjectParameter
            If (Not (yksikko) Is Nothing) Then
                yksikkoParameter = New ObjectParameter("Yksikko", yksikko)
            Else
                yksikkoParameter = New ObjectParameter("Yksikko", GetType(String))
            End If
            Dim maaraParameter As ObjectParameter
            If maara.HasValue Then
                maaraParameter = New ObjectParameter("Maara", maara)
            Else
                maaraParameter = New ObjectParameter("Maara", GetType(Double))
            End If
            Dim kapasiteettiParameter As ObjectParameter
            If kapasiteetti.HasValue Then
                kapasiteettiParameter = New ObjectParameter("Kapasiteetti", kapasiteetti)
            Else
                kapasiteettiParameter = New ObjectParameter("Kapasiteetti", GetType(Double))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Dim muistioParameter As ObjectParameter
            If (Not (muistio) Is Nothing) Then
                muistioParameter = New ObjectParameter("Muistio", muistio)
            Else
                muistioParameter = New ObjectParameter("Muistio", GetType(String))
            End If
            Dim workingConsumptionParameter As ObjectParameter
            If workingConsumption.HasValue Then
                workingConsumptionParameter = New ObjectParameter("WorkingConsumption", workingConsumption)
            Else
                workingConsumptionParameter = New ObjectParameter("WorkingConsumption", GetType(Double))
            End If
            Dim durationParameter As ObjectParameter
            If duration.HasValue Then
                durationParameter = New ObjectParameter("Duration", duration)
            Else
                durationParameter = New ObjectParameter("Duration", GetType(Double))
            End If
            Dim scheduleQuantityParameter As ObjectParameter
            If scheduleQuantity.HasValue Then
                scheduleQuantityParameter = New ObjectParameter("ScheduleQuantity", scheduleQuantity)
            Else
                scheduleQuantityParameter = New ObjectParameter("ScheduleQuantity", GetType(Double))
            End If
            Dim startDateParameter As ObjectParameter
            If startDate.HasValue Then
                startDateParameter = New ObjectParameter("StartDate", startDate)
            Else
                startDateParameter = New ObjectParameter("StartDate", GetType(Date))
            End If
            Dim endDateParameter As ObjectParameter
            If endDate.HasValue Then
                endDateParameter = New ObjectParameter("EndDate", endDate)
            Else
                endDateParameter = New ObjectParameter("EndDate", GetType(Date))
            End If
            Dim externalLockParameter As ObjectParameter
            If (Not (externalLock) Is Nothing) Then
                externalLockParameter = New ObjectParameter("ExternalLock", externalLock)
            Else
                externalLockParameter = New ObjectParameter("ExternalLock", GetType(String))
            End If
            Dim external_IDParameter As ObjectParameter
            If external_ID.HasValue Then
                external_IDParameter = New ObjectParameter("External_ID", external_ID)
            Else
                external_IDParameter = New ObjectParameter("External_ID", GetType(System.Guid))
            End If
            Dim userNameParameter As ObjectParameter
            If (Not (userName) Is Nothing) Then
                userNameParameter = New ObjectParameter("UserName", userName)
            Else
                userNameParameter = New ObjectParameter("UserName", GetType(String))
            End If
            Dim procurementType_IDParameter As ObjectParameter
            If procurementType_ID.HasValue Then
                procurementType_IDParameter = New ObjectParameter("ProcurementType_ID", procurementType_ID)
            Else
                procurementType_IDParameter = New ObjectParameter("ProcurementType_ID", GetType(System.Guid))
            End If
            Dim responsibilityTitle_IDParameter As ObjectParameter
            If responsibilityTitle_ID.HasValue Then
                responsibilityTitle_IDParameter = New ObjectParameter("ResponsibilityTitle_ID", responsibilityTitle_ID)
            Else
                responsibilityTitle_IDParameter = New ObjectParameter("ResponsibilityTitle_ID", GetType(System.Guid))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spLitteraRivi_InsertAll", projekti_IDParameter, tunnusParameter, seliteParameter, yksikkoParameter, maaraParameter, kapasiteettiParameter, projektiLitteraNimikkeisto_IDParameter, muistioParameter, workingConsumptionParameter, durationParameter, scheduleQuantityParameter, startDateParameter, endDateParameter, externalLockParameter, external_IDParameter, userNameParameter, procurementType_IDParameter, responsibilityTitle_IDParameter)
        End Function
        
        Public Function sp_ins_LitteraConnect(ByVal litteraTunnus As String, ByVal rakenne_ID As Global.System.Nullable(Of Integer), ByVal maaraRivi_ID As Global.System.Nullable(Of Integer), ByVal tila_ID As Global.System.Nullable(Of Integer), ByVal mRPanos_ID As Global.System.Nullable(Of Integer), ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer), ByVal userName As String, ByVal summa As Global.System.Nullable(Of Short), ByVal connectType As Global.System.Nullable(Of Integer), ByVal sijainti_Tunnus As String) As ObjectResult(Of Global.System.Nullable(Of System.Guid))
            Dim litteraTunnusParameter As ObjectParameter
            If (Not (litteraTunnus) Is Nothing) Then
                litteraTunnusParameter = New ObjectParameter("LitteraTunnus", litteraTunnus)
            Else
                litteraTunnusParameter = New ObjectParameter("LitteraTunnus", GetType(String))
            End If
            Dim rakenne_IDParameter As ObjectParameter
            If rakenne_ID.HasValue Then
                rakenne_IDParameter = New ObjectParameter("Rakenne_ID", rakenne_ID)
            Else
                rakenne_IDParameter = New ObjectParameter("Rakenne_ID", GetType(Integer))
            End If
            Dim maaraRivi_IDParameter As ObjectParameter
            If maaraRivi_ID.HasValue Then
                maaraRivi_IDParameter = New ObjectParameter("MaaraRivi_ID", maaraRivi_ID)
            Else
                maaraRivi_IDParameter = New ObjectParameter("MaaraRivi_ID", GetType(Integer))
            End If
            Dim tila_IDParameter As ObjectParameter
            If tila_ID.HasValue Then
                tila_IDParameter = New ObjectParameter("Tila_ID", tila_ID)
            Else
                tila_IDParameter = New ObjectParameter("Tila_ID", GetType(Integer))
            End If
            Dim mRPanos_IDParameter As ObjectParameter
            If mRPanos_ID.HasValue Then
                mRPanos_IDParameter = New ObjectParameter("MRPanos_ID", mRPanos_ID)
            Else
                mRPanos_IDParameter = New ObjectParameter("MRPanos_ID", GetType(Integer))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Dim userNameParameter As ObjectParameter
            If (Not (userName) Is Nothing) Then
                userNameParameter = New ObjectParameter("UserName", userName)
            Else
                userNameParameter = New ObjectParameter("UserName", GetType(String))
            End If
            Dim summaParameter As ObjectParameter
            If summa.HasValue Then
                summaParameter = New ObjectParameter("Summa", summa)
            Else
                summaParameter = New ObjectParameter("Summa", GetType(Short))
            End If
            Dim connectTypeParameter As ObjectParameter
            If connectType.HasValue Then
                connectTypeParameter = New ObjectParameter("ConnectType", connectType)
            Else
                connectTypeParameter = New ObjectParameter("ConnectType", GetType(Integer))
            End If
            Dim sijainti_TunnusParameter As ObjectParameter
            If (Not (sijainti_Tunnus) Is Nothing) Then
                sijainti_TunnusParameter = New ObjectParameter("Sijainti_Tunnus", sijainti_Tunnus)
            Else
                sijainti_TunnusParameter = New ObjectParameter("Sijainti_Tunnus", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of System.Guid))("sp_ins_LitteraConnect", litteraTunnusParameter, rakenne_IDParameter, maaraRivi_IDParameter, tila_IDParameter, mRPanos_IDParameter, projektiLitteraNimikkeisto_IDParameter, userNameParameter, summaParameter, connectTypeParameter, sijainti_TunnusParameter)
        End Function
        
        Public Function sp_ins_LitteraWorkingGroup(ByVal litteraRivi_ID As Global.System.Nullable(Of Integer), ByVal amount As Global.System.Nullable(Of Integer), ByVal participantPercent As Global.System.Nullable(Of Double), ByVal workingConsumption As Global.System.Nullable(Of Double), ByVal duration As Global.System.Nullable(Of Double), ByVal unit As String, ByVal userName As String, ByVal resourceTitle_ID As Global.System.Nullable(Of System.Guid)) As ObjectResult(Of Global.System.Nullable(Of System.Guid))
            Dim litteraRivi_IDParameter As ObjectParameter
            If litteraRivi_ID.HasValue Then
                litteraRivi_IDParameter = New ObjectParameter("LitteraRivi_ID", litteraRivi_ID)
            Else
                litteraRivi_IDParameter = New ObjectParameter("LitteraRivi_ID", GetType(Integer))
            End If
            Dim amountParameter As ObjectParameter
            If amount.HasValue Then
                amountParameter = New ObjectParameter("Amount", amount)
            Else
                amountParameter = New ObjectParameter("Amount", GetType(Integer))
            End If
            Dim participantPercentParameter As ObjectParameter
            If participantPercent.HasValue Then
                participantPercentParameter = New ObjectParameter("ParticipantPercent", participantPercent)
            Else
                participantPercentParameter = New ObjectParameter("ParticipantPercent", GetType(Double))
            End If
            Dim workingConsumptionParameter As ObjectParameter
            If workingConsumption.HasValue Then
                workingConsumptionParameter = New ObjectParameter("WorkingConsumption", workingConsumption)
            Else
                workingConsumptionParameter = New ObjectParameter("WorkingConsumption", GetType(Double))
            End If
            Dim durationParameter As ObjectParameter
            If duration.HasValue Then
                durationParameter = New ObjectParameter("Duration", duration)
            Else
                durationParameter = New ObjectParameter("Duration", GetType(Double))
            End If
            Dim unitParameter As ObjectParameter
            If (Not (unit) Is Nothing) Then
                unitParameter = New ObjectParameter("Unit", unit)
            Else
                unitParameter = New ObjectParameter("Unit", GetType(String))
            End If
            Dim userNameParameter As ObjectParameter
            If (Not (userName) Is Nothing) Then
                userNameParameter = New ObjectParameter("UserName", userName)
            Else
                userNameParameter = New ObjectParameter("UserName", GetType(String))
            End If
            Dim resourceTitle_IDParameter As ObjectParameter
            If resourceTitle_ID.HasValue Then
                resourceTitle_IDParameter = New ObjectParameter("ResourceTitle_ID", resourceTitle_ID)
            Else
                resourceTitle_IDParameter = New ObjectParameter("ResourceTitle_ID", GetType(System.Guid))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of System.Guid))("sp_ins_LitteraWorkingGroup", litteraRivi_IDParameter, amountParameter, participantPercentParameter, workingConsumptionParameter, durationParameter, unitParameter, userNameParameter, resourceTitle_IDParameter)
        End Function
        
        Public Function fntbGenericTaskAssignment(ByVal budgetLetterLibraryID As Global.System.Nullable(Of Integer), ByVal procurementLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbGenericTaskAssignmentResult)
            Dim budgetLetterLibraryIDParameter As ObjectParameter
            If budgetLetterLibraryID.HasValue Then
                budgetLetterLibraryIDParameter = New ObjectParameter("BudgetLetterLibraryID", budgetLetterLibraryID)
            Else
                budgetLetterLibraryIDParameter = New ObjectParameter("BudgetLetterLibraryID", GetType(Integer))
            End If
            Dim procurementLetterLibraryIDParameter As ObjectParameter
            If procurementLetterLibraryID.HasValue Then
                procurementLetterLibraryIDParameter = New ObjectParameter("ProcurementLetterLibraryID", procurementLetterLibraryID)
            Else
                procurementLetterLibraryIDParameter = New ObjectParameter("ProcurementLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbGenericTaskAssignmentResult)("fntbGenericTaskAssignment", budgetLetterLibraryIDParameter, procurementLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function fntbComponentWithLetterConnect(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal lowerLevelConnectType As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim lowerLevelConnectTypeParameter As ObjectParameter
            If lowerLevelConnectType.HasValue Then
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", lowerLevelConnectType)
            Else
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbComponentWithLetterConnectResult)("fntbComponentWithLetterConnect", projectLetterLibraryIDParameter, lowerLevelConnectTypeParameter, projectIDParameter)
        End Function
        
        Public Function fntbComponentWithLetterConnectWithNoLink(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal lowerLevelConnectType As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim lowerLevelConnectTypeParameter As ObjectParameter
            If lowerLevelConnectType.HasValue Then
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", lowerLevelConnectType)
            Else
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbComponentWithLetterConnectResult)("fntbComponentWithLetterConnectWithNoLink", projectLetterLibraryIDParameter, lowerLevelConnectTypeParameter, projectIDParameter)
        End Function
        
        Public Function fntbBuildingElementWithLetterConnect(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal lowerLevelConnectType As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbBuildingElementWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim lowerLevelConnectTypeParameter As ObjectParameter
            If lowerLevelConnectType.HasValue Then
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", lowerLevelConnectType)
            Else
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbBuildingElementWithLetterConnectResult)("fntbBuildingElementWithLetterConnect", projectLetterLibraryIDParameter, lowerLevelConnectTypeParameter, projectIDParameter)
        End Function
        
        Public Function fntbBuildingElementWithLetterConnectWithNoLink(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal lowerLevelConnectType As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbBuildingElementWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim lowerLevelConnectTypeParameter As ObjectParameter
            If lowerLevelConnectType.HasValue Then
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", lowerLevelConnectType)
            Else
                lowerLevelConnectTypeParameter = New ObjectParameter("LowerLevelConnectType", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbBuildingElementWithLetterConnectResult)("fntbBuildingElementWithLetterConnectWithNoLink", projectLetterLibraryIDParameter, lowerLevelConnectTypeParameter, projectIDParameter)
        End Function
        
        Public Function fntbComponentQuantityWithLetterConnect(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentQuantityWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbComponentQuantityWithLetterConnectResult)("fntbComponentQuantityWithLetterConnect", projectLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function fntbComponentQuantityWithLetterConnectAndPrice(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentQuantityWithLetterConnectAndPriceResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbComponentQuantityWithLetterConnectAndPriceResult)("fntbComponentQuantityWithLetterConnectAndPrice", projectLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function fntbComponentQuantityWithLetterConnectWithNoLink(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentQuantityWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbComponentQuantityWithLetterConnectResult)("fntbComponentQuantityWithLetterConnectWithNoLink", projectLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function fntbComponentQuantityWithLetterConnectAndPriceWithNoLink(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentQuantityWithLetterConnectAndPriceResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbComponentQuantityWithLetterConnectAndPriceResult)("fntbComponentQuantityWithLetterConnectAndPriceWithNoLink", projectLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function fntbResourceWithLetterConnect(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbResourceWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbResourceWithLetterConnectResult)("fntbResourceWithLetterConnect", projectLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function fntbResourceQuantityWithLetterConnect(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbResourceQuantityWithLetterConnectResult)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbResourceQuantityWithLetterConnectResult)("fntbResourceQuantityWithLetterConnect", projectLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function fntbResourceQuantityWithLetterConnectAndPrice(ByVal projectLetterLibraryID As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbResourceQuantityWithLetterConnectAndPrice_Result)
            Dim projectLetterLibraryIDParameter As ObjectParameter
            If projectLetterLibraryID.HasValue Then
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", projectLetterLibraryID)
            Else
                projectLetterLibraryIDParameter = New ObjectParameter("ProjectLetterLibraryID", GetType(Integer))
            End If
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of fntbResourceQuantityWithLetterConnectAndPrice_Result)("fntbResourceQuantityWithLetterConnectAndPrice", projectLetterLibraryIDParameter, projectIDParameter)
        End Function
        
        Public Function spAsiakaskentta_InsertAll(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal alakohde_ID As Global.System.Nullable(Of Integer), ByVal tunnus As String, ByVal tyyppi As Global.System.Nullable(Of Integer), ByVal arvoS As String, ByVal arvoN As Global.System.Nullable(Of Double), ByVal arvoD As Global.System.Nullable(Of Date)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim alakohde_IDParameter As ObjectParameter
            If alakohde_ID.HasValue Then
                alakohde_IDParameter = New ObjectParameter("Alakohde_ID", alakohde_ID)
            Else
                alakohde_IDParameter = New ObjectParameter("Alakohde_ID", GetType(Integer))
            End If
            Dim tunnusParameter As ObjectParameter
            If (Not (tunnus) Is Nothing) Then
                tunnusParameter = New ObjectParameter("Tunnus", tunnus)
            Else
                tunnusParameter = New ObjectParameter("Tunnus", GetType(String))
            End If
            Dim tyyppiParameter As ObjectParameter
            If tyyppi.HasValue Then
                tyyppiParameter = New ObjectParameter("Tyyppi", tyyppi)
            Else
                tyyppiParameter = New ObjectParameter("Tyyppi", GetType(Integer))
            End If
            Dim arvoSParameter As ObjectParameter
            If (Not (arvoS) Is Nothing) Then
                arvoSParameter = New ObjectParameter("ArvoS", arvoS)
            Else
                arvoSParameter = New ObjectParameter("ArvoS", GetType(String))
            End If
            Dim arvoNParameter As ObjectParameter
            If arvoN.HasValue Then
                arvoNParameter = New ObjectParameter("ArvoN", arvoN)
            Else
                arvoNParameter = New ObjectParameter("ArvoN", GetType(Double))
            End If
            Dim arvoDParameter As ObjectParameter
            If arvoD.HasValue Then
                arvoDParameter = New ObjectParameter("ArvoD", arvoD)
            Else
                arvoDParameter = New ObjectParameter("ArvoD", GetType(Date))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spAsiakaskentta_InsertAll", projekti_IDParameter, alakohde_IDParameter, tunnusParameter, tyyppiParameter, arvoSParameter, arvoNParameter, arvoDParameter)
        End Function
        
        Public Function spProjectRemoveProgramType(ByVal projectID As Global.System.Nullable(Of Integer), ByVal programType As Global.System.Nullable(Of Short)) As Integer
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Dim programTypeParameter As ObjectParameter
            If programType.HasValue Then
                programTypeParameter = New ObjectParameter("ProgramType", programType)
            Else
                programTypeParameter = New ObjectParameter("ProgramType", GetType(Short))
            End If
            Return MyBase.ExecuteFunction("spProjectRemoveProgramType", projectIDParameter, programTypeParameter)
        End Function
        
        Public Function spGetComponentsForLetterConnecting(ByVal project_ID As Global.System.Nullable(Of Integer), ByVal replaceLitteraConnect As Global.System.Nullable(Of Short), ByVal classCode As String, ByVal code As String, ByVal groupCode As String, ByVal linkedComponentIDList As String) As ObjectResult(Of spGetComponentsForLetterConnecting_Result)
            Dim project_IDParameter As ObjectParameter
            If project_ID.HasValue Then
                project_IDParameter = New ObjectParameter("Project_ID", project_ID)
            Else
                project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
            End If
            Dim replaceLitteraConnectParameter As ObjectParameter
            If replaceLitteraConnect.HasValue Then
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", replaceLitteraConnect)
            Else
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", GetType(Short))
            End If
            Dim classCodeParameter As ObjectParameter
            If (Not (classCode) Is Nothing) Then
                classCodeParameter = New ObjectParameter("ClassCode", classCode)
            Else
                classCodeParameter = New ObjectParameter("ClassCode", GetType(String))
            End If
            Dim codeParameter As ObjectParameter
            If (Not (code) Is Nothing) Then
                codeParameter = New ObjectParameter("Code", code)
            Else
                codeParameter = New ObjectParameter("Code", GetType(String))
            End If
            Dim groupCodeParameter As ObjectParameter
            If (Not (groupCode) Is Nothing) Then
                groupCodeParameter = New ObjectParameter("GroupCode", groupCode)
            Else
                groupCodeParameter = New ObjectParameter("GroupCode", GetType(String))
            End If
            Dim linkedComponentIDListParameter As ObjectParameter
            If (Not (linkedComponentIDList) Is Nothing) Then
                linkedComponentIDListParameter = New ObjectParameter("LinkedComponentIDList", linkedComponentIDList)
            Else
                linkedComponentIDListParameter = New ObjectParameter("LinkedComponentIDList", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of spGetComponentsForLetterConnecting_Result)("spGetComponentsForLetterConnecting", project_IDParameter, replaceLitteraConnectParameter, classCodeParameter, codeParameter, groupCodeParameter, linkedComponentIDListParameter)
        End Function
        
        Public Function spGetBuildingElementsForLetterConnecting(ByVal project_ID As Global.System.Nullable(Of Integer), ByVal replaceLitteraConnect As Global.System.Nullable(Of Short), ByVal bEClassCode As String, ByVal bECode As String, ByVal linkedBEIDList As String) As ObjectResult(Of spGetBuildingElementsForLetterConnecting_Result)
            Dim project_IDParameter As ObjectParameter
            If project_ID.HasValue Then
                project_IDParameter = New ObjectParameter("Project_ID", project_ID)
            Else
                project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
            End If
            Dim replaceLitteraConnectParameter As ObjectParameter
            If replaceLitteraConnect.HasValue Then
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", replaceLitteraConnect)
            Else
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", GetType(Short))
            End If
            Dim bEClassCodeParameter As ObjectParameter
            If (Not (bEClassCode) Is Nothing) Then
                bEClassCodeParameter = New ObjectParameter("BEClassCode", bEClassCode)
            Else
                bEClassCodeParameter = New ObjectParameter("BEClassCode", GetType(String))
            End If
            Dim bECodeParameter As ObjectParameter
            If (Not (bECode) Is Nothing) Then
                bECodeParameter = New ObjectParameter("BECode", bECode)
            Else
                bECodeParameter = New ObjectParameter("BECode", GetType(String))
            End If
            Dim linkedBEIDListParameter As ObjectParameter
            If (Not (linkedBEIDList) Is Nothing) Then
                linkedBEIDListParameter = New ObjectParameter("LinkedBEIDList", linkedBEIDList)
            Else
                linkedBEIDListParameter = New ObjectParameter("LinkedBEIDList", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of spGetBuildingElementsForLetterConnecting_Result)("spGetBuildingElementsForLetterConnecting", project_IDParameter, replaceLitteraConnectParameter, bEClassCodeParameter, bECodeParameter, linkedBEIDListParameter)
        End Function
        
        Public Function spGetComponentQuantitiesForLetterConnecting(ByVal project_ID As Global.System.Nullable(Of Integer), ByVal replaceLitteraConnect As Global.System.Nullable(Of Short), ByVal classCode As String, ByVal code As String, ByVal groupCode As String, ByVal bEClassCode As String, ByVal bECode As String, ByVal linkedComponentQuantityIDList As String) As ObjectResult(Of spGetComponentQuantitiesForLetterConnecting_Result)
            Dim project_IDParameter As ObjectParameter
            If project_ID.HasValue Then
                project_IDParameter = New ObjectParameter("Project_ID", project_ID)
            Else
                project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
            End If
            Dim replaceLitteraConnectParameter As ObjectParameter
            If replaceLitteraConnect.HasValue Then
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", replaceLitteraConnect)
            Else
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", GetType(Short))
            End If
            Dim classCodeParameter As ObjectParameter
            If (Not (classCode) Is Nothing) Then
                classCodeParameter = New ObjectParameter("ClassCode", classCode)
            Else
                classCodeParameter = New ObjectParameter("ClassCode", GetType(String))
            End If
            Dim codeParameter As ObjectParameter
            If (Not (code) Is Nothing) Then
                codeParameter = New ObjectParameter("Code", code)
            Else
                codeParameter = New ObjectParameter("Code", GetType(String))
            End If
            Dim groupCodeParameter As ObjectParameter
            If (Not (groupCode) Is Nothing) Then
                groupCodeParameter = New ObjectParameter("GroupCode", groupCode)
            Else
                groupCodeParameter = New ObjectParameter("GroupCode", GetType(String))
            End If
            Dim bEClassCodeParameter As ObjectParameter
            If (Not (bEClassCode) Is Nothing) Then
                bEClassCodeParameter = New ObjectParameter("BEClassCode", bEClassCode)
            Else
                bEClassCodeParameter = New ObjectParameter("BEClassCode", GetType(String))
            End If
            Dim bECodeParameter As ObjectParameter
            If (Not (bECode) Is Nothing) Then
                bECodeParameter = New ObjectParameter("BECode", bECode)
            Else
                bECodeParameter = New ObjectParameter("BECode", GetType(String))
            End If
            Dim linkedComponentQuantityIDListParameter As ObjectParameter
            If (Not (linkedComponentQuantityIDList) Is Nothing) Then
                linkedComponentQuantityIDListParameter = New ObjectParameter("LinkedComponentQuantityIDList", linkedComponentQuantityIDList)
            Else
                linkedComponentQuantityIDListParameter = New ObjectParameter("LinkedComponentQuantityIDList", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of spGetComponentQuantitiesForLetterConnecting_Result)("spGetComponentQuantitiesForLetterConnecting", project_IDParameter, replaceLitteraConnectParameter, classCodeParameter, codeParameter, groupCodeParameter, bEClassCodeParameter, bECodeParameter, linkedComponentQuantityIDListParameter)
        End Function
        
        Public Function spUpdateAllLitteraConnectSum(ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer), ByVal summa As Global.System.Nullable(Of Short)) As Integer
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Dim summaParameter As ObjectParameter
            If summa.HasValue Then
                summaParameter = New ObjectParameter("Summa", summa)
            Else
                summaParameter = New ObjectParameter("Summa", GetType(Short))
            End If
            Return MyBase.ExecuteFunction("spUpdateAllLitteraConnectSum", projektiLitteraNimikkeisto_IDParameter, summaParameter)
        End Function
        
        Public Function sp_ins_PrecursivePlan(ByVal litteraRivi_ID As Global.System.Nullable(Of Integer), ByVal name As String, ByVal quantity As Global.System.Nullable(Of Double), ByVal price As Global.System.Nullable(Of Double), ByVal userName As String, ByVal precursivePlanDate As Global.System.Nullable(Of Date), ByVal unit As String) As ObjectResult(Of Global.System.Nullable(Of System.Guid))
            Dim litteraRivi_IDParameter As ObjectParameter
            If litteraRivi_ID.HasValue Then
                litteraRivi_IDParameter = New ObjectParameter("LitteraRivi_ID", litteraRivi_ID)
            Else
                litteraRivi_IDParameter = New ObjectParameter("LitteraRivi_ID", GetType(Integer))
            End If
            Dim nameParameter As ObjectParameter
            If (Not (name) Is Nothing) Then
                nameParameter = New ObjectParameter("Name", name)
            Else
                nameParameter = New ObjectParameter("Name", GetType(String))
            End If
            Dim quantityParameter As ObjectParameter
            If quantity.HasValue Then
                quantityParameter = New ObjectParameter("Quantity", quantity)
            Else
                quantityParameter = New ObjectParameter("Quantity", GetType(Double))
            End If
            Dim priceParameter As ObjectParameter
            If price.HasValue Then
                priceParameter = New ObjectParameter("Price", price)
            Else
                priceParameter = New ObjectParameter("Price", GetType(Double))
            End If
            Dim userNameParameter As ObjectParameter
            If (Not (userName) Is Nothing) Then
                userNameParameter = New ObjectParameter("UserName", userName)
            Else
                userNameParameter = New ObjectParameter("UserName", GetType(String))
            End If
            Dim precursivePlanDateParameter As ObjectParameter
            If precursivePlanDate.HasValue Then
                precursivePlanDateParameter = New ObjectParameter("PrecursivePlanDate", precursivePlanDate)
            Else
                precursivePlanDateParameter = New ObjectParameter("PrecursivePlanDate", GetType(Date))
            End If
            Dim unitParameter As ObjectParameter
            If (Not (unit) Is Nothing) Then
                unitParameter = New ObjectParameter("Unit", unit)
            Else
                unitParameter = New ObjectParameter("Unit", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of System.Guid))("sp_ins_PrecursivePlan", litteraRivi_IDParameter, nameParameter, quantityParameter, priceParameter, userNameParameter, precursivePlanDateParameter, unitParameter)
        End Function
        
        Public Function spGetResourceQuantitiesForLetterConnecting(ByVal project_ID As Global.System.Nullable(Of Integer), ByVal resource As String, ByVal resourceGroup As String, ByVal resourceType As String, ByVal classCode As String, ByVal code As String, ByVal groupCode As String, ByVal bEClassCode As String, ByVal bECode As String) As ObjectResult(Of spGetResourceQuantitiesForLetterConnecting_Result)
            Dim project_IDParameter As ObjectParameter
            If project_ID.HasValue Then
                project_IDParameter = New ObjectParameter("Project_ID", project_ID)
            Else
                project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
            End If
            Dim resourceParameter As ObjectParameter
            If (Not (resource) Is Nothing) Then
                resourceParameter = New ObjectParameter("Resource", resource)
            Else
                resourceParameter = New ObjectParameter("Resource", GetType(String))
            End If
            Dim resourceGroupParameter As ObjectParameter
            If (Not (resourceGroup) Is Nothing) Then
                resourceGroupParameter = New ObjectParameter("ResourceGroup", resourceGroup)
            Else
                resourceGroupParameter = New ObjectParameter("ResourceGroup", GetType(String))
            End If
            Dim resourceTypeParameter As ObjectParameter
            If (Not (resourceType) Is Nothing) Then
                resourceTypeParameter = New ObjectParameter("ResourceType", resourceType)
            Else
                resourceTypeParameter = New ObjectParameter("ResourceType", GetType(String))
            End If
            Dim classCodeParameter As ObjectParameter
            If (Not (classCode) Is Nothing) Then
                classCodeParameter = New ObjectParameter("ClassCode", classCode)
            Else
                classCodeParameter = New ObjectParameter("ClassCode", GetType(String))
            End If
            Dim codeParameter As ObjectParameter
            If (Not (code) Is Nothing) Then
                codeParameter = New ObjectParameter("Code", code)
            Else
                codeParameter = New ObjectParameter("Code", GetType(String))
            End If
            Dim groupCodeParameter As ObjectParameter
            If (Not (groupCode) Is Nothing) Then
                groupCodeParameter = New ObjectParameter("GroupCode", groupCode)
            Else
                groupCodeParameter = New ObjectParameter("GroupCode", GetType(String))
            End If
            Dim bEClassCodeParameter As ObjectParameter
            If (Not (bEClassCode) Is Nothing) Then
                bEClassCodeParameter = New ObjectParameter("BEClassCode", bEClassCode)
            Else
                bEClassCodeParameter = New ObjectParameter("BEClassCode", GetType(String))
            End If
            Dim bECodeParameter As ObjectParameter
            If (Not (bECode) Is Nothing) Then
                bECodeParameter = New ObjectParameter("BECode", bECode)
            Else
                bECodeParameter = New ObjectParameter("BECode", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of spGetResourceQuantitiesForLetterConnecting_Result)("spGetResourceQuantitiesForLetterConnecting", project_IDParameter, resourceParameter, resourceGroupParameter, resourceTypeParameter, classCodeParameter, codeParameter, groupCodeParameter, bEClassCodeParameter, bECodeParameter)
        End Function
        
        Public Function spGetResourcesForLetterConnecting(ByVal project_ID As Global.System.Nullable(Of Integer), ByVal replaceLitteraConnect As Global.System.Nullable(Of Short), ByVal resource As String, ByVal resourceGroup As String, ByVal resourceType As String, ByVal linkedResourceIDList As String) As ObjectResult(Of spGetResourcesForLetterConnecting_Result)
            Dim project_IDParameter As ObjectParameter
            If project_ID.HasValue Then
                project_IDParameter = New ObjectParameter("Project_ID", project_ID)
            Else
                project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
            End If
            Dim replaceLitteraConnectParameter As ObjectParameter
            If replaceLitteraConnect.HasValue Then
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", replaceLitteraConnect)
            Else
                replaceLitteraConnectParameter = New ObjectParameter("ReplaceLitteraConnect", GetType(Short))
            End If
            Dim resourceParameter As ObjectParameter
            If (Not (resource) Is Nothing) Then
                resourceParameter = New ObjectParameter("Resource", resource)
            Else
                resourceParameter = New ObjectParameter("Resource", GetType(String))
            End If
            Dim resourceGroupParameter As ObjectParameter
            If (Not (resourceGroup) Is Nothing) Then
                resourceGroupParameter = New ObjectParameter("ResourceGroup", resourceGroup)
            Else
                resourceGroupParameter = New ObjectParameter("ResourceGroup", GetType(String))
            End If
            Dim resourceTypeParameter As ObjectParameter
            If (Not (resourceType) Is Nothing) Then
                resourceTypeParameter = New ObjectParameter("ResourceType", resourceType)
            Else
                resourceTypeParameter = New ObjectParameter("ResourceType", GetType(String))
            End If
            Dim linkedResourceIDListParameter As ObjectParameter
            If (Not (linkedResourceIDList) Is Nothing) Then
                linkedResourceIDListParameter = New ObjectParameter("LinkedResourceIDList", linkedResourceIDList)
            Else
                linkedResourceIDListParameter = New ObjectParameter("LinkedResourceIDList", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of spGetResourcesForLetterConnecting_Result)("spGetResourcesForLetterConnecting", project_IDParameter, replaceLitteraConnectParameter, resourceParameter, resourceGroupParameter, resourceTypeParameter, linkedResourceIDListParameter)
        End Function
        
        Public Function spLitteraConnect_DeleteQuantityTypeRowsWithoutLocation(ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spLitteraConnect_DeleteQuantityTypeRowsWithoutLocation", projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function spLitteraConnect_UpdateLetterCode(ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer), ByVal newLetterCode As String, ByVal oldLetterCode As String, ByVal userName As String) As Integer
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Dim newLetterCodeParameter As ObjectParameter
            If (Not (newLetterCode) Is Nothing) Then
                newLetterCodeParameter = New ObjectParameter("NewLetterCode", newLetterCode)
            Else
                newLetterCodeParameter = New ObjectParameter("NewLetterCode", GetType(String))
            End If
            Dim oldLetterCodeParameter As ObjectParameter
            If (Not (oldLetterCode) Is Nothing) Then
                oldLetterCodeParameter = New ObjectParameter("OldLetterCode", oldLetterCode)
            Else
                oldLetterCodeParameter = New ObjectParameter("OldLetterCode", GetType(String))
            End If
            Dim userNameParameter As ObjectParameter
            If (Not (userName) Is Nothing) Then
                userNameParameter = New ObjectParameter("UserName", userName)
            Else
                userNameParameter = New ObjectParameter("UserName", GetType(String))
            End If
            Return MyBase.ExecuteFunction("spLitteraConnect_UpdateLetterCode", projektiLitteraNimikkeisto_IDParameter, newLetterCodeParameter, oldLetterCodeParameter, userNameParameter)
        End Function
        
        Public Function spLitteraConnect_DeleteResourceComponentRowsWithoutResource(ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spLitteraConnect_DeleteResourceComponentRowsWithoutResource", projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function spLitteraConnect_DeleteByLittera(ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer), ByVal letterCode As String) As Integer
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Dim letterCodeParameter As ObjectParameter
            If (Not (letterCode) Is Nothing) Then
                letterCodeParameter = New ObjectParameter("LetterCode", letterCode)
            Else
                letterCodeParameter = New ObjectParameter("LetterCode", GetType(String))
            End If
            Return MyBase.ExecuteFunction("spLitteraConnect_DeleteByLittera", projektiLitteraNimikkeisto_IDParameter, letterCodeParameter)
        End Function
        
        Public Function spKustannusLajiTavSoskuluProsCopyFromSoskuluPros(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spKustannusLajiTavSoskuluProsCopyFromSoskuluPros", projekti_IDParameter)
        End Function
        
        Public Function spCopyLettersFromLetterLibraryToBudget(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spCopyLettersFromLetterLibraryToBudget", projekti_IDParameter, projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function spLKMaaraRivi_InsertAll(ByVal alakohde_ID As Global.System.Nullable(Of Integer), ByVal merkitty As Global.System.Nullable(Of Short), ByVal muistiLappuTunnus As Global.System.Nullable(Of Short), ByVal koodi As String, ByVal muistio As String, ByVal maara As Global.System.Nullable(Of Double), ByVal yksikko As String, ByVal tyyppi As Global.System.Nullable(Of Short), ByVal erittelyTunnukset As String, ByVal aikaLeima As Global.System.Nullable(Of Date), ByVal maaraRivi_ID As Global.System.Nullable(Of Integer), ByVal selite As String) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim alakohde_IDParameter As ObjectParameter
            If alakohde_ID.HasValue Then
                alakohde_IDParameter = New ObjectParameter("Alakohde_ID", alakohde_ID)
            Else
                alakohde_IDParameter = New ObjectParameter("Alakohde_ID", GetType(Integer))
            End If
            Dim merkittyParameter As ObjectParameter
            If merkitty.HasValue Then
                merkittyParameter = New ObjectParameter("Merkitty", merkitty)
            Else
                merkittyParameter = New ObjectParameter("Merkitty", GetType(Short))
            End If
            Dim muistiLappuTunnusParameter As ObjectParameter
            If muistiLappuTunnus.HasValue Then
                muistiLappuTunnusParameter = New ObjectParameter("MuistiLappuTunnus", muistiLappuTunnus)
            Else
                muistiLappuTunnusParameter = New ObjectParameter("MuistiLappuTunnus", GetType(Short))
            End If
            Dim koodiParameter As ObjectParameter
            If (Not (koodi) Is Nothing) Then
                koodiParameter = New ObjectParameter("Koodi", koodi)
            Else
                koodiParameter = New ObjectParameter("Koodi", GetType(String))
            End If
            Dim muistioParameter As ObjectParameter
            If (Not (muistio) Is Nothing) Then
                muistioParameter = New ObjectParameter("Muistio", muistio)
            Else
                muistioParameter = New ObjectParameter("Muistio", GetType(String))
            End If
            Dim maaraParameter As ObjectParameter
            If maara.HasValue Then
                maaraParameter = New ObjectParameter("Maara", maara)
            Else
                maaraParameter = New ObjectParameter("Maara", GetType(Double))
            End If
            Dim yksikkoParameter As ObjectParameter
            If (Not (yksikko) Is Nothing) Then
                yksikkoParameter = New ObjectParameter("Yksikko", yksikko)
            Else
                yksikkoParameter = New ObjectParameter("Yksikko", GetType(String))
            End If
            Dim tyyppiParameter As ObjectParameter
            If tyyppi.HasValue Then
                tyyppiParameter = New ObjectParameter("Tyyppi", tyyppi)
            Else
                tyyppiParameter = New ObjectParameter("Tyyppi", GetType(Short))
            End If
            Dim erittelyTunnuksetParameter As ObjectParameter
            If (Not (erittelyTunnukset) Is Nothing) Then
                erittelyTunnuksetParameter = New ObjectParameter("ErittelyTunnukset", erittelyTunnukset)
            Else
                erittelyTunnuksetParameter = New ObjectParameter("ErittelyTunnukset", GetType(String))
            End If
            Dim aikaLeimaParameter As ObjectParameter
            If aikaLeima.HasValue Then
                aikaLeimaParameter = New ObjectParameter("AikaLeima", aikaLeima)
            Else
                aikaLeimaParameter = New ObjectParameter("AikaLeima", GetType(Date))
            End If
            Dim maaraRivi_IDParameter As ObjectParameter
            If maaraRivi_ID.HasValue Then
                maaraRivi_IDParameter = New ObjectParameter("MaaraRivi_ID", maaraRivi_ID)
            Else
                maaraRivi_IDParameter = New ObjectParameter("MaaraRivi_ID", GetType(Integer))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spLKMaaraRivi_InsertAll", alakohde_IDParameter, merkittyParameter, muistiLappuTunnusParameter, koodiParameter, muistioParameter, maaraParameter, yksikkoParameter, tyyppiParameter, erittelyTunnuksetParameter, aikaLeimaParameter, maaraRivi_IDParameter, seliteParameter)
        End Function
        
        Public Function spMRSijaintiToLKMRSijaintiCopy(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spMRSijaintiToLKMRSijaintiCopy", projekti_IDParameter)
        End Function
        
        Public Function spCopyProjectCostControlDefaultsFromYleNimikkeisto(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spCopyProjectCostControlDefaultsFromYleNimikkeisto", projekti_IDParameter)
        End Function
        
        Public Function spKustannusLajiTakSoskuluProsCopyFromSoskuluPros(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spKustannusLajiTakSoskuluProsCopyFromSoskuluPros", projekti_IDParameter)
        End Function
        
        Public Function spCopyProjectCostControlDefaultsFromYleKustannuslaji(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spCopyProjectCostControlDefaultsFromYleKustannuslaji", projekti_IDParameter)
        End Function
        
        Public Function spYleTarkkailuRaportointiAsetusToTarkkailuRaportointiAsetusCopy(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spYleTarkkailuRaportointiAsetusToTarkkailuRaportointiAsetusCopy", projekti_IDParameter)
        End Function
        
        Public Function spYleTarkkailuRaportointiRyhmittelyToTarkkailuRaportointiRyhmittelyCopy(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spYleTarkkailuRaportointiRyhmittelyToTarkkailuRaportointiRyhmittelyCopy", projekti_IDParameter)
        End Function
        
        Public Function spLKMaaraRivinPanokset_InsertAll(ByVal lKMaaraRivi_ID As Global.System.Nullable(Of Integer), ByVal menekki As Global.System.Nullable(Of Double), ByVal hukkaPros As Global.System.Nullable(Of Double), ByVal hinta As Global.System.Nullable(Of Double), ByVal valuuttaTunnus As String, ByVal kiintea As String, ByVal littera As String, ByVal lKKustannusLajiTunnus As String, ByVal jarjestysNro As String, ByVal myyntiYksikko As String, ByVal summa As Global.System.Nullable(Of Short), ByVal ylePanosAlaRyhma_Tunnus As String, ByVal kustannusLaji_Tunnus As String, ByVal alePros As Global.System.Nullable(Of Double), ByVal alvPros As Global.System.Nullable(Of Double), ByVal indeksi As Global.System.Nullable(Of Double), ByVal ylePanosHinnasto_OmaTunnus As String, ByVal ylePanosHinnasto_YID As Global.System.Nullable(Of Integer), ByVal hinnoiteltuPanoksilla As Global.System.Nullable(Of Short), ByVal hintaLukittu As Global.System.Nullable(Of Short), ByVal nimi1 As String, ByVal litteraKohdistusPanos As Global.System.Nullable(Of Short), ByVal ryhma As String, ByVal kerroin As Global.System.Nullable(Of Double), ByVal tSPercent As Global.System.Nullable(Of Double)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim lKMaaraRivi_IDParameter As ObjectParameter
            If lKMaaraRivi_ID.HasValue Then
                lKMaaraRivi_IDParameter = New ObjectParameter("LKMaaraRivi_ID", lKMaaraRivi_ID)
            Else
                lKMaaraRivi_IDParameter = New ObjectParameter("LKMaaraRivi_ID", GetType(Integer))
            End If
            Dim menekkiParameter As ObjectParameter
            If menekki.HasValue Then
                menekkiParameter = New ObjectParameter("Menekki", menekki)
            Else
                menekkiParameter = New ObjectParameter("Menekki", GetType(Double))
            End If
            Dim hukkaProsParameter As ObjectParameter
            If hukkaPros.HasValue Then
                hukkaProsParameter = New ObjectParameter("HukkaPros", hukkaPros)
            Else
                hukkaProsParameter = New ObjectParameter("HukkaPros", GetType(Double))
            End If
            Dim hintaParameter As ObjectParameter
            If hinta.HasValue Then
                hintaParameter = New ObjectParameter("Hinta", hinta)
            Else
                hintaParameter = New ObjectParameter("Hinta", GetType(Double))
            End If
            Dim valuuttaTunnusParameter As ObjectParameter
            If (Not (valuuttaTunnus) Is Nothing) Then
                valuuttaTunnusParameter = New ObjectParameter("ValuuttaTunnus", valuuttaTunnus)
            Else
                valuuttaTunnusParameter = New ObjectParameter("ValuuttaTunnus", GetType(String))
            End If
            Dim kiinteaParameter As ObjectParameter
            If (Not (kiintea) Is Nothing) Then
                kiinteaParameter = New ObjectParameter("Kiintea", kiintea)
            Else
                kiinteaParameter = New ObjectParameter("Kiintea", GetType(String))
            End If
            Dim litteraParameter As ObjectParameter
            If (Not (littera) Is Nothing) Then
                litteraParameter = New ObjectParameter("Littera", littera)
            Else
                litteraParameter = New ObjectParameter("Littera", GetType(String))
            End If
            Dim lKKustannusLajiTunnusParameter As ObjectParameter
            If (Not (lKKustannusLajiTunnus) Is Nothing) Then
                lKKustannusLajiTunnusParameter = New ObjectParameter("LKKustannusLajiTunnus", lKKustannusLajiTunnus)
            Else
                lKKustannusLajiTunnusParameter = New ObjectParameter("LKKustannusLajiTunnus", GetType(String))
            End If
            Dim jarjestysNroParameter As ObjectParameter
            If (Not (jarjestysNro) Is Nothing) Then
                jarjestysNroParameter = New ObjectParameter("JarjestysNro", jarjestysNro)
            Else
                jarjestysNroParameter = New ObjectParameter("JarjestysNro", GetType(String))
            End If
            Dim myyntiYksikkoParameter As ObjectParameter
            If (Not (myyntiYksikko) Is Nothing) Then
                myyntiYksikkoParameter = New ObjectParameter("MyyntiYksikko", myyntiYksikko)
            Else
                myyntiYksikkoParameter = New ObjectParameter("MyyntiYksikko", GetType(String))
            End If
            Dim summaParameter As ObjectParameter
            If summa.HasValue Then
                summaParameter = New ObjectParameter("Summa", summa)
            Else
                summaParameter = New ObjectParameter("Summa", GetType(Short))
            End If
            Dim ylePanosAlaRyhma_TunnusParameter As ObjectParameter
            If (Not (ylePanosAlaRyhma_Tunnus) Is Nothing) Then
                ylePanosAlaRyhma_TunnusParameter = New ObjectParameter("YlePanosAlaRyhma_Tunnus", ylePanosAlaRyhma_Tunnus)
            Else
                ylePanosAlaRyhma_TunnusParameter = New ObjectParameter("YlePanosAlaRyhma_Tunnus", GetType(String))
            End If
            Dim kustannusLaji_TunnusParameter As ObjectParameter
            If (Not (kustannusLaji_Tunnus) Is Nothing) Then
                kustannusLaji_TunnusParameter = New ObjectParameter("KustannusLaji_Tunnus", kustannusLaji_Tunnus)
            Else
                kustannusLaji_TunnusParameter = New ObjectParameter("KustannusLaji_Tunnus", GetType(String))
            End If
            Dim aleProsParameter As ObjectParameter
            If alePros.HasValue Then
                aleProsParameter = New ObjectParameter("AlePros", alePros)
            Else
                aleProsParameter = New ObjectParameter("AlePros", GetType(Double))
            End If
            Dim alvProsParameter As ObjectParameter
            If alvPros.HasValue Then
                alvProsParameter = New ObjectParameter("AlvPros", alvPros)
            Else
                alvProsParameter = New ObjectParameter("AlvPros", GetType(Double))
            End If
            Dim indeksiParameter As ObjectParameter
            If indeksi.HasValue Then
                indeksiParameter = New ObjectParameter("Indeksi", indeksi)
            Else
                indeksiParameter = New ObjectParameter("Indeksi", GetType(Double))
            End If
            Dim ylePanosHinnasto_OmaTunnusParameter As ObjectParameter
            If (Not (ylePanosHinnasto_OmaTunnus) Is Nothing) Then
                ylePanosHinnasto_OmaTunnusParameter = New ObjectParameter("YlePanosHinnasto_OmaTunnus", ylePanosHinnasto_OmaTunnus)
            Else
                ylePanosHinnasto_OmaTunnusParameter = New ObjectParameter("YlePanosHinnasto_OmaTunnus", GetType(String))
            End If
            Dim ylePanosHinnasto_YIDParameter As ObjectParameter
            If ylePanosHinnasto_YID.HasValue Then
                ylePanosHinnasto_YIDParameter = New ObjectParameter("YlePanosHinnasto_YID", ylePanosHinnasto_YID)
            Else
                ylePanosHinnasto_YIDParameter = New ObjectParameter("YlePanosHinnasto_YID", GetType(Integer))
            End If
            Dim hinnoiteltuPanoksillaParameter As ObjectParameter
            If hinnoiteltuPanoksilla.HasValue Then
                hinnoiteltuPanoksillaParameter = New ObjectParameter("HinnoiteltuPanoksilla", hinnoiteltuPanoksilla)
            Else
                hinnoiteltuPanoksillaParameter = New ObjectParameter("HinnoiteltuPanoksilla", GetType(Short))
            End If
            Dim hintaLukittuParameter As ObjectParameter
            If hintaLukittu.HasValue Then
                hintaLukittuParameter = New ObjectParameter("HintaLukittu", hintaLukittu)
            Else
                hintaLukittuParameter = New ObjectParameter("HintaLukittu", GetType(Short))
            End If
            Dim nimi1Parameter As ObjectParameter
            If (Not (nimi1) Is Nothing) Then
                nimi1Parameter = New ObjectParameter("Nimi1", nimi1)
            Else
                nimi1Parameter = New ObjectParameter("Nimi1", GetType(String))
            End If
            Dim litteraKohdistusPanosParameter As ObjectParameter
            If litteraKohdistusPanos.HasValue Then
                litteraKohdistusPanosParameter = New ObjectParameter("LitteraKohdistusPanos", litteraKohdistusPanos)
            Else
                litteraKohdistusPanosParameter = New ObjectParameter("LitteraKohdistusPanos", GetType(Short))
            End If
            Dim ryhmaParameter As ObjectParameter
            If (Not (ryhma) Is Nothing) Then
                ryhmaParameter = New ObjectParameter("Ryhma", ryhma)
            Else
                ryhmaParameter = New ObjectParameter("Ryhma", GetType(String))
            End If
            Dim kerroinParameter As ObjectParameter
            If kerroin.HasValue Then
                kerroinParameter = New ObjectParameter("Kerroin", kerroin)
            Else
                kerroinParameter = New ObjectParameter("Kerroin", GetType(Double))
            End If
            Dim tSPercentParameter As ObjectParameter
            If tSPercent.HasValue Then
                tSPercentParameter = New ObjectParameter("TSPercent", tSPercent)
            Else
                tSPercentParameter = New ObjectParameter("TSPercent", GetType(Double))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spLKMaaraRivinPanokset_InsertAll", lKMaaraRivi_IDParameter, menekkiParameter, hukkaProsParameter, hintaParameter, valuuttaTunnusParameter, kiinteaParameter, litteraParameter, lKKustannusLajiTunnusParameter, jarjestysNroParameter, myyntiYksikkoParameter, summaParameter, ylePanosAlaRyhma_TunnusParameter, kustannusLaji_TunnusParameter, aleProsParameter, alvProsParameter, indeksiParameter, ylePanosHinnasto_OmaTunnusParameter, ylePanosHinnasto_YIDParameter, hinnoiteltuPanoksillaParameter, hintaLukittuParameter, nimi1Parameter, litteraKohdistusPanosParameter, ryhmaParameter, kerroinParameter, tSPercentParameter)
        End Function
        
        Public Function spLKMaaraRivi_DeleteAllFromProject(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spLKMaaraRivi_DeleteAllFromProject", projekti_IDParameter)
        End Function
        
        Public Function spCopyLettersFromBudgetToCostControl(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal takSosiaalikuluLitteraTunnus As String) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim takSosiaalikuluLitteraTunnusParameter As ObjectParameter
            If (Not (takSosiaalikuluLitteraTunnus) Is Nothing) Then
                takSosiaalikuluLitteraTunnusParameter = New ObjectParameter("TakSosiaalikuluLitteraTunnus", takSosiaalikuluLitteraTunnus)
            Else
                takSosiaalikuluLitteraTunnusParameter = New ObjectParameter("TakSosiaalikuluLitteraTunnus", GetType(String))
            End If
            Return MyBase.ExecuteFunction("spCopyLettersFromBudgetToCostControl", projekti_IDParameter, takSosiaalikuluLitteraTunnusParameter)
        End Function
        
        Public Function spGetProjectBudgetLettersWithCostEstimate(ByVal project_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of spGetProjectBudgetLettersWithCostEstimate_Result)
            Dim project_IDParameter As ObjectParameter
            If project_ID.HasValue Then
                project_IDParameter = New ObjectParameter("Project_ID", project_ID)
            Else
                project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of spGetProjectBudgetLettersWithCostEstimate_Result)("spGetProjectBudgetLettersWithCostEstimate", project_IDParameter)
        End Function
        
        Public Function spLitteraRivi_DeleteAllFromProject(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spLitteraRivi_DeleteAllFromProject", projekti_IDParameter)
        End Function
        
        Public Function spTarkkailuEnnuste_InsertAll(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal tarkkailuLittera_Tunnus As String, ByVal paivays As Global.System.Nullable(Of Date), ByVal selite As String, ByVal ennustePuolella As Global.System.Nullable(Of Short), ByVal tavoitePuolella As Global.System.Nullable(Of Short), ByVal siirrettyTavoitteesta As Global.System.Nullable(Of Short)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim tarkkailuLittera_TunnusParameter As ObjectParameter
            If (Not (tarkkailuLittera_Tunnus) Is Nothing) Then
                tarkkailuLittera_TunnusParameter = New ObjectParameter("TarkkailuLittera_Tunnus", tarkkailuLittera_Tunnus)
            Else
                tarkkailuLittera_TunnusParameter = New ObjectParameter("TarkkailuLittera_Tunnus", GetType(String))
            End If
            Dim paivaysParameter As ObjectParameter
            If paivays.HasValue Then
                paivaysParameter = New ObjectParameter("Paivays", paivays)
            Else
                paivaysParameter = New ObjectParameter("Paivays", GetType(Date))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim ennustePuolellaParameter As ObjectParameter
            If ennustePuolella.HasValue Then
                ennustePuolellaParameter = New ObjectParameter("EnnustePuolella", ennustePuolella)
            Else
                ennustePuolellaParameter = New ObjectParameter("EnnustePuolella", GetType(Short))
            End If
            Dim tavoitePuolellaParameter As ObjectParameter
            If tavoitePuolella.HasValue Then
                tavoitePuolellaParameter = New ObjectParameter("TavoitePuolella", tavoitePuolella)
            Else
                tavoitePuolellaParameter = New ObjectParameter("TavoitePuolella", GetType(Short))
            End If
            Dim siirrettyTavoitteestaParameter As ObjectParameter
            If siirrettyTavoitteesta.HasValue Then
                siirrettyTavoitteestaParameter = New ObjectParameter("SiirrettyTavoitteesta", siirrettyTavoitteesta)
            Else
                siirrettyTavoitteestaParameter = New ObjectParameter("SiirrettyTavoitteesta", GetType(Short))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spTarkkailuEnnuste_InsertAll", projekti_IDParameter, tarkkailuLittera_TunnusParameter, paivaysParameter, seliteParameter, ennustePuolellaParameter, tavoitePuolellaParameter, siirrettyTavoitteestaParameter)
        End Function
        
        Public Function spTarkkailuEnnuste_InsertOrUpdate(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal tarkkailuLittera_Tunnus As String, ByVal paivays As Global.System.Nullable(Of Date), ByVal selite As String, ByVal ennustePuolella As Global.System.Nullable(Of Short), ByVal tavoitePuolella As Global.System.Nullable(Of Short), ByVal siirrettyTavoitteesta As Global.System.Nullable(Of Short)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim tarkkailuLittera_TunnusParameter As ObjectParameter
            If (Not (tarkkailuLittera_Tunnus) Is Nothing) Then
                tarkkailuLittera_TunnusParameter = New ObjectParameter("TarkkailuLittera_Tunnus", tarkkailuLittera_Tunnus)
            Else
                tarkkailuLittera_TunnusParameter = New ObjectParameter("TarkkailuLittera_Tunnus", GetType(String))
            End If
            Dim paivaysParameter As ObjectParameter
            If paivays.HasValue Then
                paivaysParameter = New ObjectParameter("Paivays", paivays)
            Else
                paivaysParameter = New ObjectParameter("Paivays", GetType(Date))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim ennustePuolellaParameter As ObjectParameter
            If ennustePuolella.HasValue Then
                ennustePuolellaParameter = New ObjectParameter("EnnustePuolella", ennustePuolella)
            Else
                ennustePuolellaParameter = New ObjectParameter("EnnustePuolella", GetType(Short))
            End If
            Dim tavoitePuolellaParameter As ObjectParameter
            If tavoitePuolella.HasValue Then
                tavoitePuolellaParameter = New ObjectParameter("TavoitePuolella", tavoitePuolella)
            Else
                tavoitePuolellaParameter = New ObjectParameter("TavoitePuolella", GetType(Short))
            End If
            Dim siirrettyTavoitteestaParameter As ObjectParameter
            If siirrettyTavoitteesta.HasValue Then
                siirrettyTavoitteestaParameter = New ObjectParameter("SiirrettyTavoitteesta", siirrettyTavoitteesta)
            Else
                siirrettyTavoitteestaParameter = New ObjectParameter("SiirrettyTavoitteesta", GetType(Short))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spTarkkailuEnnuste_InsertOrUpdate", projekti_IDParameter, tarkkailuLittera_TunnusParameter, paivaysParameter, seliteParameter, ennustePuolellaParameter, tavoitePuolellaParameter, siirrettyTavoitteestaParameter)
        End Function
        
        Public Function spTarkkailuEnnustePL_DeleteEnnusteSiirretty(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spTarkkailuEnnustePL_DeleteEnnusteSiirretty", projekti_IDParameter)
        End Function
        
        Public Function spTarkkailuEnnustePL_DeleteTavoiteSiirretty(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spTarkkailuEnnustePL_DeleteTavoiteSiirretty", projekti_IDParameter)
        End Function
        
        Public Function spTarkkailuEnnustePL_InsertAll(ByVal tarkkailuEnnuste_ID As Global.System.Nullable(Of Integer), ByVal kustannusLaji_Tunnus As String, ByVal tunnit As Global.System.Nullable(Of Double), ByVal hinta As Global.System.Nullable(Of Double), ByVal valuutta_Tunnus As String, ByVal aikaLeima As Global.System.Nullable(Of Date), ByVal paivays As Global.System.Nullable(Of Date), ByVal selite As String, ByVal siirretty As Global.System.Nullable(Of Short)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim tarkkailuEnnuste_IDParameter As ObjectParameter
            If tarkkailuEnnuste_ID.HasValue Then
                tarkkailuEnnuste_IDParameter = New ObjectParameter("TarkkailuEnnuste_ID", tarkkailuEnnuste_ID)
            Else
                tarkkailuEnnuste_IDParameter = New ObjectParameter("TarkkailuEnnuste_ID", GetType(Integer))
            End If
            Dim kustannusLaji_TunnusParameter As ObjectParameter
            If (Not (kustannusLaji_Tunnus) Is Nothing) Then
                kustannusLaji_TunnusParameter = New ObjectParameter("KustannusLaji_Tunnus", kustannusLaji_Tunnus)
            Else
                kustannusLaji_TunnusParameter = New ObjectParameter("KustannusLaji_Tunnus", GetType(String))
            End If
            Dim tunnitParameter As ObjectParameter
            If tunnit.HasValue Then
                tunnitParameter = New ObjectParameter("Tunnit", tunnit)
            Else
                tunnitParameter = New ObjectParameter("Tunnit", GetType(Double))
            End If
            Dim hintaParameter As ObjectParameter
            If hinta.HasValue Then
                hintaParameter = New ObjectParameter("Hinta", hinta)
            Else
                hintaParameter = New ObjectParameter("Hinta", GetType(Double))
            End If
            Dim valuutta_TunnusParameter As ObjectParameter
            If (Not (valuutta_Tunnus) Is Nothing) Then
                valuutta_TunnusParameter = New ObjectParameter("Valuutta_Tunnus", valuutta_Tunnus)
            Else
                valuutta_TunnusParameter = New ObjectParameter("Valuutta_Tunnus", GetType(String))
            End If
            Dim aikaLeimaParameter As ObjectParameter
            If aikaLeima.HasValue Then
                aikaLeimaParameter = New ObjectParameter("AikaLeima", aikaLeima)
            Else
                aikaLeimaParameter = New ObjectParameter("AikaLeima", GetType(Date))
            End If
            Dim paivaysParameter As ObjectParameter
            If paivays.HasValue Then
                paivaysParameter = New ObjectParameter("Paivays", paivays)
            Else
                paivaysParameter = New ObjectParameter("Paivays", GetType(Date))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim siirretty_Parameter As ObjectParameter
            If siirretty.HasValue Then
                siirretty_Parameter = New ObjectParameter("Siirretty", siirretty)
            Else
                siirretty_Parameter = New ObjectParameter("Siirretty", GetType(Short))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spTarkkailuEnnustePL_InsertAll", tarkkailuEnnuste_IDParameter, kustannusLaji_TunnusParameter, tunnitParameter, hintaParameter, valuutta_TunnusParameter, aikaLeimaParameter, paivaysParameter, seliteParameter, siirretty_Parameter)
        End Function
        
        Public Function spTarkkailuLittera_InsertIfNeeded(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal tunnus As String, ByVal luokka As Global.System.Nullable(Of Short), ByVal litteraRyhma_Tunnus As String, ByVal selite As String, ByVal maara As Global.System.Nullable(Of Double), ByVal yksikko As String, ByVal muistio As String, ByVal toteumaMaara As Global.System.Nullable(Of Double), ByVal ennusteMaara As Global.System.Nullable(Of Double), ByVal suoriteIlmoitusPvm As Global.System.Nullable(Of Date)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim tunnusParameter As ObjectParameter
            If (Not (tunnus) Is Nothing) Then
                tunnusParameter = New ObjectParameter("Tunnus", tunnus)
            Else
                tunnusParameter = New ObjectParameter("Tunnus", GetType(String))
            End If
            Dim luokkaParameter As ObjectParameter
            If luokka.HasValue Then
                luokkaParameter = New ObjectParameter("Luokka", luokka)
            Else
                luokkaParameter = New ObjectParameter("Luokka", GetType(Short))
            End If
            Dim litteraRyhma_TunnusParameter As ObjectParameter
            If (Not (litteraRyhma_Tunnus) Is Nothing) Then
                litteraRyhma_TunnusParameter = New ObjectParameter("LitteraRyhma_Tunnus", litteraRyhma_Tunnus)
            Else
                litteraRyhma_TunnusParameter = New ObjectParameter("LitteraRyhma_Tunnus", GetType(String))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim maaraParameter As ObjectParameter
            If maara.HasValue Then
                maaraParameter = New ObjectParameter("Maara", maara)
            Else
                maaraParameter = New ObjectParameter("Maara", GetType(Double))
            End If
            Dim yksikkoParameter As ObjectParameter
            If (Not (yksikko) Is Nothing) Then
                yksikkoParameter = New ObjectParameter("Yksikko", yksikko)
            Else
                yksikkoParameter = New ObjectParameter("Yksikko", GetType(String))
            End If
            Dim muistioParameter As ObjectParameter
            If (Not (muistio) Is Nothing) Then
                muistioParameter = New ObjectParameter("Muistio", muistio)
            Else
                muistioParameter = New ObjectParameter("Muistio", GetType(String))
            End If
            Dim toteumaMaaraParameter As ObjectParameter
            If toteumaMaara.HasValue Then
                toteumaMaaraParameter = New ObjectParameter("ToteumaMaara", toteumaMaara)
            Else
                toteumaMaaraParameter = New ObjectParameter("ToteumaMaara", GetType(Double))
            End If
            Dim ennusteMaaraParameter As ObjectParameter
            If ennusteMaara.HasValue Then
                ennusteMaaraParameter = New ObjectParameter("EnnusteMaara", ennusteMaara)
            Else
                ennusteMaaraParameter = New ObjectParameter("EnnusteMaara", GetType(Double))
            End If
            Dim suoriteIlmoitusPvmParameter As ObjectParameter
            If suoriteIlmoitusPvm.HasValue Then
                suoriteIlmoitusPvmParameter = New ObjectParameter("SuoriteIlmoitusPvm", suoriteIlmoitusPvm)
            Else
                suoriteIlmoitusPvmParameter = New ObjectParameter("SuoriteIlmoitusPvm", GetType(Date))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spTarkkailuLittera_InsertIfNeeded", projekti_IDParameter, tunnusParameter, luokkaParameter, litteraRyhma_TunnusParameter, seliteParameter, maaraParameter, yksikkoParameter, muistioParameter, toteumaMaaraParameter, ennusteMaaraParameter, suoriteIlmoitusPvmParameter)
        End Function
        
        Public Function spTarkkailuLittera_InsertForToteuma(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal projektiTunnus As String) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim projektiTunnusParameter As ObjectParameter
            If (Not (projektiTunnus) Is Nothing) Then
                projektiTunnusParameter = New ObjectParameter("ProjektiTunnus", projektiTunnus)
            Else
                projektiTunnusParameter = New ObjectParameter("ProjektiTunnus", GetType(String))
            End If
            Return MyBase.ExecuteFunction("spTarkkailuLittera_InsertForToteuma", projekti_IDParameter, projektiTunnusParameter)
        End Function
        
        Public Function spTarkkailuLittera_InsertOrUpdate(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal tunnus As String, ByVal luokka As Global.System.Nullable(Of Short), ByVal litteraRyhma_Tunnus As String, ByVal selite As String, ByVal maara As Global.System.Nullable(Of Double), ByVal yksikko As String, ByVal muistio As String, ByVal toteumaMaara As Global.System.Nullable(Of Double), ByVal ennusteMaara As Global.System.Nullable(Of Double), ByVal suoriteIlmoitusPvm As Global.System.Nullable(Of Date)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim tunnusParameter As ObjectParameter
            If (Not (tunnus) Is Nothing) Then
                tunnusParameter = New ObjectParameter("Tunnus", tunnus)
            Else
                tunnusParameter = New ObjectParameter("Tunnus", GetType(String))
            End If
            Dim luokkaParameter As ObjectParameter
            If luokka.HasValue Then
                luokkaParameter = New ObjectParameter("Luokka", luokka)
            Else
                luokkaParameter = New ObjectParameter("Luokka", GetType(Short))
            End If
            Dim litteraRyhma_TunnusParameter As ObjectParameter
            If (Not (litteraRyhma_Tunnus) Is Nothing) Then
                litteraRyhma_TunnusParameter = New ObjectParameter("LitteraRyhma_Tunnus", litteraRyhma_Tunnus)
            Else
                litteraRyhma_TunnusParameter = New ObjectParameter("LitteraRyhma_Tunnus", GetType(String))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim maaraParameter As ObjectParameter
            If maara.HasValue Then
                maaraParameter = New ObjectParameter("Maara", maara)
            Else
                maaraParameter = New ObjectParameter("Maara", GetType(Double))
            End If
            Dim yksikkoParameter As ObjectParameter
            If (Not (yksikko) Is Nothing) Then
                yksikkoParameter = New ObjectParameter("Yksikko", yksikko)
            Else
                yksikkoParameter = New ObjectParameter("Yksikko", GetType(String))
            End If
            Dim muistioParameter As ObjectParameter
            If (Not (muistio) Is Nothing) Then
                muistioParameter = New ObjectParameter("Muistio", muistio)
            Else
                muistioParameter = New ObjectParameter("Muistio", GetType(String))
            End If
            Dim toteumaMaaraParameter As ObjectParameter
            If toteumaMaara.HasValue Then
                toteumaMaaraParameter = New ObjectParameter("ToteumaMaara", toteumaMaara)
            Else
                toteumaMaaraParameter = New ObjectParameter("ToteumaMaara", GetType(Double))
            End If
            Dim ennusteMaaraParameter As ObjectParameter
            If ennusteMaara.HasValue Then
                ennusteMaaraParameter = New ObjectParameter("EnnusteMaara", ennusteMaara)
            Else
                ennusteMaaraParameter = New ObjectParameter("EnnusteMaara", GetType(Double))
            End If
            Dim suoriteIlmoitusPvmParameter As ObjectParameter
            If suoriteIlmoitusPvm.HasValue Then
                suoriteIlmoitusPvmParameter = New ObjectParameter("SuoriteIlmoitusPvm", suoriteIlmoitusPvm)
            Else
                suoriteIlmoitusPvmParameter = New ObjectParameter("SuoriteIlmoitusPvm", GetType(Date))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spTarkkailuLittera_InsertOrUpdate", projekti_IDParameter, tunnusParameter, luokkaParameter, litteraRyhma_TunnusParameter, seliteParameter, maaraParameter, yksikkoParameter, muistioParameter, toteumaMaaraParameter, ennusteMaaraParameter, suoriteIlmoitusPvmParameter)
        End Function
        
        Public Function spTarkkailuLittera_UpdateLitteraRyhmaFromYleLitteraRyhma(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal projektiLitteraNimikkeisto As String) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim projektiLitteraNimikkeistoParameter As ObjectParameter
            If (Not (projektiLitteraNimikkeisto) Is Nothing) Then
                projektiLitteraNimikkeistoParameter = New ObjectParameter("ProjektiLitteraNimikkeisto", projektiLitteraNimikkeisto)
            Else
                projektiLitteraNimikkeistoParameter = New ObjectParameter("ProjektiLitteraNimikkeisto", GetType(String))
            End If
            Return MyBase.ExecuteFunction("spTarkkailuLittera_UpdateLitteraRyhmaFromYleLitteraRyhma", projekti_IDParameter, projektiLitteraNimikkeistoParameter)
        End Function
        
        Public Function spTarkkailuEnnustePL_DeleteByTEPL(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal tarkkailuEnnuste_ID As Global.System.Nullable(Of Integer), ByVal kLTunnus As String) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim tarkkailuEnnuste_IDParameter As ObjectParameter
            If tarkkailuEnnuste_ID.HasValue Then
                tarkkailuEnnuste_IDParameter = New ObjectParameter("TarkkailuEnnuste_ID", tarkkailuEnnuste_ID)
            Else
                tarkkailuEnnuste_IDParameter = New ObjectParameter("TarkkailuEnnuste_ID", GetType(Integer))
            End If
            Dim kLTunnusParameter As ObjectParameter
            If (Not (kLTunnus) Is Nothing) Then
                kLTunnusParameter = New ObjectParameter("KLTunnus", kLTunnus)
            Else
                kLTunnusParameter = New ObjectParameter("KLTunnus", GetType(String))
            End If
            Return MyBase.ExecuteFunction("spTarkkailuEnnustePL_DeleteByTEPL", projekti_IDParameter, tarkkailuEnnuste_IDParameter, kLTunnusParameter)
        End Function
        
        Public Function spGetUserRightTavoite(ByVal user As String) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim userParameter As ObjectParameter
            If (Not (user) Is Nothing) Then
                userParameter = New ObjectParameter("User", user)
            Else
                userParameter = New ObjectParameter("User", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spGetUserRightTavoite", userParameter)
        End Function
        
        Public Function spCopyLetterQuantitiesFromLetterLibraryToBudget(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As Integer
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction("spCopyLetterQuantitiesFromLetterLibraryToBudget", projekti_IDParameter, projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function spLitteraRivi_InsertBasicInfo(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal tunnus As String, ByVal selite As String, ByVal yksikko As String, ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Dim tunnusParameter As ObjectParameter
            If (Not (tunnus) Is Nothing) Then
                tunnusParameter = New ObjectParameter("Tunnus", tunnus)
            Else
                tunnusParameter = New ObjectParameter("Tunnus", GetType(String))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim yksikkoParameter As ObjectParameter
            If (Not (yksikko) Is Nothing) Then
                yksikkoParameter = New ObjectParameter("Yksikko", yksikko)
            Else
                yksikkoParameter = New ObjectParameter("Yksikko", GetType(String))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spLitteraRivi_InsertBasicInfo", projekti_IDParameter, tunnusParameter, seliteParameter, yksikkoParameter, projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function spProjectLevelRightCC_InsertOrUpdate(ByVal projectID As Global.System.Nullable(Of Integer), ByVal write As Global.System.Nullable(Of Short), ByVal read As Global.System.Nullable(Of Short), ByVal userID As String) As ObjectResult(Of spProjectLevelRightCC_InsertOrUpdate_Result)
            Dim projectIDParameter As ObjectParameter
            If projectID.HasValue Then
                projectIDParameter = New ObjectParameter("ProjectID", projectID)
            Else
                projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
            End If
            Dim writeParameter As ObjectParameter
            If write.HasValue Then
                writeParameter = New ObjectParameter("Write", write)
            Else
                writeParameter = New ObjectParameter("Write", GetType(Short))
            End If
            Dim readParameter As ObjectParameter
            If read.HasValue Then
                readParameter = New ObjectParameter("Read", read)
            Else
                readParameter = New ObjectParameter("Read", GetType(Short))
            End If
            Dim userIDParameter As ObjectParameter
            If (Not (userID) Is Nothing) Then
                userIDParameter = New ObjectParameter("UserID", userID)
            Else
                userIDParameter = New ObjectParameter("UserID", GetType(String))
            End If
            Return MyBase.ExecuteFunction(Of spProjectLevelRightCC_InsertOrUpdate_Result)("spProjectLevelRightCC_InsertOrUpdate", projectIDParameter, writeParameter, readParameter, userIDParameter)
        End Function
        
        Public Function SPGetProjectUnits(ByVal pID As Global.System.Nullable(Of Integer)) As ObjectResult(Of String)
            Dim pIDParameter As ObjectParameter
            If pID.HasValue Then
                pIDParameter = New ObjectParameter("PID", pID)
            Else
                pIDParameter = New ObjectParameter("PID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of String)("SPGetProjectUnits", pIDParameter)
        End Function
        
        Public Function spTarkkailuEnnustePL_InsertIfNeeded(ByVal tarkkailuEnnuste_ID As Global.System.Nullable(Of Integer), ByVal kustannusLaji_Tunnus As String, ByVal tunnit As Global.System.Nullable(Of Double), ByVal hinta As Global.System.Nullable(Of Double), ByVal valuutta_Tunnus As String, ByVal aikaLeima As Global.System.Nullable(Of Date), ByVal paivays As Global.System.Nullable(Of Date), ByVal selite As String, ByVal siirretty As Global.System.Nullable(Of Short)) As ObjectResult(Of Global.System.Nullable(Of Integer))
            Dim tarkkailuEnnuste_IDParameter As ObjectParameter
            If tarkkailuEnnuste_ID.HasValue Then
                tarkkailuEnnuste_IDParameter = New ObjectParameter("TarkkailuEnnuste_ID", tarkkailuEnnuste_ID)
            Else
                tarkkailuEnnuste_IDParameter = New ObjectParameter("TarkkailuEnnuste_ID", GetType(Integer))
            End If
            Dim kustannusLaji_TunnusParameter As ObjectParameter
            If (Not (kustannusLaji_Tunnus) Is Nothing) Then
                kustannusLaji_TunnusParameter = New ObjectParameter("KustannusLaji_Tunnus", kustannusLaji_Tunnus)
            Else
                kustannusLaji_TunnusParameter = New ObjectParameter("KustannusLaji_Tunnus", GetType(String))
            End If
            Dim tunnitParameter As ObjectParameter
            If tunnit.HasValue Then
                tunnitParameter = New ObjectParameter("Tunnit", tunnit)
            Else
                tunnitParameter = New ObjectParameter("Tunnit", GetType(Double))
            End If
            Dim hintaParameter As ObjectParameter
            If hinta.HasValue Then
                hintaParameter = New ObjectParameter("Hinta", hinta)
            Else
                hintaParameter = New ObjectParameter("Hinta", GetType(Double))
            End If
            Dim valuutta_TunnusParameter As ObjectParameter
            If (Not (valuutta_Tunnus) Is Nothing) Then
                valuutta_TunnusParameter = New ObjectParameter("Valuutta_Tunnus", valuutta_Tunnus)
            Else
                valuutta_TunnusParameter = New ObjectParameter("Valuutta_Tunnus", GetType(String))
            End If
            Dim aikaLeimaParameter As ObjectParameter
            If aikaLeima.HasValue Then
                aikaLeimaParameter = New ObjectParameter("AikaLeima", aikaLeima)
            Else
                aikaLeimaParameter = New ObjectParameter("AikaLeima", GetType(Date))
            End If
            Dim paivaysParameter As ObjectParameter
            If paivays.HasValue Then
                paivaysParameter = New ObjectParameter("Paivays", paivays)
            Else
                paivaysParameter = New ObjectParameter("Paivays", GetType(Date))
            End If
            Dim seliteParameter As ObjectParameter
            If (Not (selite) Is Nothing) Then
                seliteParameter = New ObjectParameter("Selite", selite)
            Else
                seliteParameter = New ObjectParameter("Selite", GetType(String))
            End If
            Dim siirretty_Parameter As ObjectParameter
            If siirretty.HasValue Then
                siirretty_Parameter = New ObjectParameter("Siirretty", siirretty)
            Else
                siirretty_Parameter = New ObjectParameter("Siirretty", GetType(Short))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spTarkkailuEnnustePL_InsertIfNeeded", tarkkailuEnnuste_IDParameter, kustannusLaji_TunnusParameter, tunnitParameter, hintaParameter, valuutta_TunnusParameter, aikaLeimaParameter, paivaysParameter, seliteParameter, siirretty_Parameter)
        End Function
        
        Public Function spGetProjectTotalSum(ByVal projekti_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of Global.System.Nullable(Of Double))
            Dim projekti_IDParameter As ObjectParameter
            If projekti_ID.HasValue Then
                projekti_IDParameter = New ObjectParameter("Projekti_ID", projekti_ID)
            Else
                projekti_IDParameter = New ObjectParameter("Projekti_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Double))("spGetProjectTotalSum", projekti_IDParameter)
        End Function
        
        Public Function spGetProjectLetterLibraryTotalSum(ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of Global.System.Nullable(Of Double))
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Double))("spGetProjectLetterLibraryTotalSum", projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function spGetProcurementLettersWithPlannerDates(ByVal procurementLetterLibrary_ID As Global.System.Nullable(Of Integer), ByVal scheduleLetterLibrary_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of spGetProcurementLettersWithPlannerDates_Result)
            Dim procurementLetterLibrary_IDParameter As ObjectParameter
            If procurementLetterLibrary_ID.HasValue Then
                procurementLetterLibrary_IDParameter = New ObjectParameter("ProcurementLetterLibrary_ID", procurementLetterLibrary_ID)
            Else
                procurementLetterLibrary_IDParameter = New ObjectParameter("ProcurementLetterLibrary_ID", GetType(Integer))
            End If
            Dim scheduleLetterLibrary_IDParameter As ObjectParameter
            If scheduleLetterLibrary_ID.HasValue Then
                scheduleLetterLibrary_IDParameter = New ObjectParameter("ScheduleLetterLibrary_ID", scheduleLetterLibrary_ID)
            Else
                scheduleLetterLibrary_IDParameter = New ObjectParameter("ScheduleLetterLibrary_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of spGetProcurementLettersWithPlannerDates_Result)("spGetProcurementLettersWithPlannerDates", procurementLetterLibrary_IDParameter, scheduleLetterLibrary_IDParameter)
        End Function
        
        Public Function sp_ins_ProcurementType(ByVal code As String, ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of Global.System.Nullable(Of System.Guid))
            Dim codeParameter As ObjectParameter
            If (Not (code) Is Nothing) Then
                codeParameter = New ObjectParameter("Code", code)
            Else
                codeParameter = New ObjectParameter("Code", GetType(String))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of System.Guid))("sp_ins_ProcurementType", codeParameter, projektiLitteraNimikkeisto_IDParameter)
        End Function
        
        Public Function sp_ins_ResponsibilityTitle(ByVal code As String, ByVal projektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of Global.System.Nullable(Of System.Guid))
            Dim codeParameter As ObjectParameter
            If (Not (code) Is Nothing) Then
                codeParameter = New ObjectParameter("Code", code)
            Else
                codeParameter = New ObjectParameter("Code", GetType(String))
            End If
            Dim projektiLitteraNimikkeisto_IDParameter As ObjectParameter
            If projektiLitteraNimikkeisto_ID.HasValue Then
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", projektiLitteraNimikkeisto_ID)
            Else
                projektiLitteraNimikkeisto_IDParameter = New ObjectParameter("ProjektiLitteraNimikkeisto_ID", GetType(Integer))
            End If
            Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of System.Guid))("sp_ins_ResponsibilityTitle", codeParameter, projektiLitteraNimikkeisto_IDParameter)
        End Function
        
    End Class
    
End Namespace
