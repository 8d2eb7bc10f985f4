' Gives the rest of the program one Entity Framework ObjectContext over the TCMEntities model. It
' offers typed query sets for tables and summary views, methods that queue new entities for
' insertion, and wrappers that call database functions and procedures by name. A caller creates an
' instance, reads through the set properties, adds entities with the AddTo methods and commits
' them with the inherited SaveChanges. Each set property is created on first access and then
' cached on the instance. The function wrappers share one pattern: each argument becomes a named
' ObjectParameter, with a typed null when the argument has no value, and ExecuteFunction runs the
' import at once. Set, import and parameter names are plain strings looked up at run time, so they
' must match the model exactly.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses

''' <summary>
''' The inherited ObjectContext tracks every entity it loads or adds until it is disposed, and it is
''' not built for use from several threads at once. Keep one instance per unit of work and dispose
''' it when done.
''' </summary>
Public Class TCMEntities
    Inherits ObjectContext

    ''' <summary>
    ''' "name=TCMEntities" makes Entity Framework read the connection string named TCMEntities from
    ''' the application configuration, so construction fails if that entry is absent. The second
    ''' argument sets the default container name, which lets bare set names such as "Calculations"
    ''' resolve without a container prefix.
    ''' </summary>
    Public Sub New()
        MyBase.New("name=TCMEntities", "TCMEntities")
        ' With lazy loading on, a navigation property on an entity from this context queries the
        ' database the first time it is read. That only works while the context is still
        ' undisposed. With it off, those properties stay empty unless they are loaded explicitly.
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    ''' <summary>
    ''' The string may be a full entity connection string carrying metadata, provider and provider
    ''' connection string, or the same "name=..." form the parameterless constructor uses.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString, "TCMEntities")
        ' Each constructor repeats this setting, so a constructor added later needs it too.
        ' Otherwise entities read through that instance would behave differently with respect to
        ' related data.
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    ''' <summary>
    ''' The context uses the connection it is handed instead of building its own from configuration.
    ''' The caller keeps ownership, and disposing the context does not dispose that connection.
    ''' </summary>
    Public Sub New(ByVal connection As System.Data.EntityClient.EntityConnection)
        MyBase.New(connection, "TCMEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub


    ''' <summary>
    ''' The getter builds the ObjectSet on first read and stores it, so later reads return the same
    ''' object. Queries composed on it, for example with Where, reach the database only when they
    ''' are enumerated.
    ''' </summary>
    Public ReadOnly Property Calculations() As ObjectSet(Of Calculation)
        Get
            ' The null test is the only guard, and ObjectContext is not built for use from several
            ' threads, so two threads reading this at once may each create a set.
            If _Calculations Is Nothing Then
                _Calculations = MyBase.CreateObjectSet(Of Calculation)("Calculations")
            End If
            Return _Calculations
        End Get
    End Property
    ''' <summary>
    ''' Backing field for Calculations. It stays Nothing until the first read of the property and
    ''' then lives as long as the context.
    ''' </summary>
    Private _Calculations As ObjectSet(Of Calculation)

    ''' <summary>
    ''' The type argument and the string must name the same entity set; CreateObjectSet fails if
    ''' "Components" is not a set of Component in the container.
    ''' </summary>
    Public ReadOnly Property Components() As ObjectSet(Of Component)
        Get
            If _Components Is Nothing Then
                _Components = MyBase.CreateObjectSet(Of Component)("Components")
            End If
            Return _Components
        End Get
    End Property
    Private _Components As ObjectSet(Of Component)

    ''' <summary>
    ''' Rows returned through this set become tracked entities. Under the default merge option a
    ''' second query for the same key returns the instance already tracked and does not overwrite
    ''' its values with newer database values.
    ''' </summary>
    Public ReadOnly Property Resources() As ObjectSet(Of Resource)
        Get
            If _Resources Is Nothing Then
                _Resources = MyBase.CreateObjectSet(Of Resource)("Resources")
            End If
            Return _Resources
        End Get
    End Property
    Private _Resources As ObjectSet(Of Resource)

    ''' <summary>
    ''' Same lazy-cache pattern as Calculations. Renaming the entity set in the model means changing
    ''' the literal here and the one in AddToComponentQuantities together.
    ''' </summary>
    Public ReadOnly Property ComponentQuantities() As ObjectSet(Of ComponentQuantity)
        Get
            If _ComponentQuantities Is Nothing Then
                _ComponentQuantities = MyBase.CreateObjectSet(Of ComponentQuantity)("ComponentQuantities")
            End If
            Return _ComponentQuantities
        End Get
    End Property
    Private _ComponentQuantities As ObjectSet(Of ComponentQuantity)

    ''' <summary>
    ''' The set name literal is matched against the model at run time, not at compile time, so a
    ''' typo only shows when this property is first read.
    ''' </summary>
    Public ReadOnly Property BuildingElementComponents() As ObjectSet(Of BuildingElementComponent)
        Get
            If _BuildingElementComponents Is Nothing Then
                _BuildingElementComponents = MyBase.CreateObjectSet(Of BuildingElementComponent)("BuildingElementComponents")
            End If
            Return _BuildingElementComponents
        End Get
    End Property
    Private _BuildingElementComponents As ObjectSet(Of BuildingElementComponent)

    ''' <summary>
    ''' Reads through this property share the context's identity map with BuildingElementComponents
    ''' and BuildingElementQuantities. An entity reached through a lazy navigation property from
    ''' those sets is the same instance a query here returns for that key.
    ''' </summary>
    Public ReadOnly Property BuildingElements() As ObjectSet(Of BuildingElement)
        Get
            If _BuildingElements Is Nothing Then
                _BuildingElements = MyBase.CreateObjectSet(Of BuildingElement)("BuildingElements")
            End If
            Return _BuildingElements
        End Get
    End Property
    Private _BuildingElements As ObjectSet(Of BuildingElement)

    Public ReadOnly Property BuildingElementQuantities() As ObjectSet(Of BuildingElementQuantity)
        Get
            If _BuildingElementQuantities Is Nothing Then
                _BuildingElementQuantities = MyBase.CreateObjectSet(Of BuildingElementQuantity)("BuildingElementQuantities")
            End If
            Return _BuildingElementQuantities
        End Get
    End Property
    Private _BuildingElementQuantities As ObjectSet(Of BuildingElementQuantity)

    ''' <summary>
    ''' Projects loaded here can be passed to AddToProjects only if they are not already tracked;
    ''' the set itself just exposes queries and AddObject.
    ''' </summary>
    Public ReadOnly Property Projects() As ObjectSet(Of Project)
        Get
            If _Projects Is Nothing Then
                _Projects = MyBase.CreateObjectSet(Of Project)("Projects")
            End If
            Return _Projects
        End Get
    End Property
    Private _Projects As ObjectSet(Of Project)

    ''' <summary>
    ''' Asiakaskenttas is used exactly as the model names it; the literal must stay identical to the
    ''' entity set name for lookups to succeed.
    ''' </summary>
    Public ReadOnly Property Asiakaskenttas() As ObjectSet(Of Asiakaskentta)
        Get
            If _Asiakaskenttas Is Nothing Then
                _Asiakaskenttas = MyBase.CreateObjectSet(Of Asiakaskentta)("Asiakaskenttas")
            End If
            Return _Asiakaskenttas
        End Get
    End Property
    Private _Asiakaskenttas As ObjectSet(Of Asiakaskentta)

    ''' <summary>
    ''' Same cached-set pattern; the field below stays Nothing until the first read.
    ''' </summary>
    Public ReadOnly Property ProjectUserSettings() As ObjectSet(Of ProjectUserSetting)
        Get
            If _ProjectUserSettings Is Nothing Then
                _ProjectUserSettings = MyBase.CreateObjectSet(Of ProjectUserSetting)("ProjectUserSettings")
            End If
            Return _ProjectUserSettings
        End Get
    End Property
    Private _ProjectUserSettings As ObjectSet(Of ProjectUserSetting)

    ''' <summary>
    ''' The Q summary sets are queried like any other set. Rows they return are tracked by default,
    ''' so a large summary read stays in memory until the context is disposed unless the set's
    ''' MergeOption is changed to NoTracking.
    ''' </summary>
    Public ReadOnly Property QBuildingElementBasicSummaries() As ObjectSet(Of QBuildingElementBasicSummary)
        Get
            If _QBuildingElementBasicSummaries Is Nothing Then
                _QBuildingElementBasicSummaries = MyBase.CreateObjectSet(Of QBuildingElementBasicSummary)("QBuildingElementBasicSummaries")
            End If
            Return _QBuildingElementBasicSummaries
        End Get
    End Property
    Private _QBuildingElementBasicSummaries As ObjectSet(Of QBuildingElementBasicSummary)

    ''' <summary>
    ''' Follows the same first-read creation and caching as QBuildingElementBasicSummaries.
    ''' </summary>
    Public ReadOnly Property QComponentBasicSummaries() As ObjectSet(Of QComponentBasicSummary)
        Get
            If _QComponentBasicSummaries Is Nothing Then
                _QComponentBasicSummaries = MyBase.CreateObjectSet(Of QComponentBasicSummary)("QComponentBasicSummaries")
            End If
            Return _QComponentBasicSummaries
        End Get
    End Property
    Private _QComponentBasicSummaries As ObjectSet(Of QComponentBasicSummary)

    ''' <summary>
    ''' Resource-level counterpart of the basic summary sets above, built and cached the same way.
    ''' </summary>
    Public ReadOnly Property QResourceBasicSummaries() As ObjectSet(Of QResourceBasicSummary)
        Get
            If _QResourceBasicSummaries Is Nothing Then
                _QResourceBasicSummaries = MyBase.CreateObjectSet(Of QResourceBasicSummary)("QResourceBasicSummaries")
            End If
            Return _QResourceBasicSummaries
        End Get
    End Property
    Private _QResourceBasicSummaries As ObjectSet(Of QResourceBasicSummary)

    ''' <summary>
    ''' Detailed component summaries; the literal "QComponentDetailedSummaries" also appears in
    ''' AddToQComponentDetailedSummaries and both must match the model.
    ''' </summary>
    Public ReadOnly Property QComponentDetailedSummaries() As ObjectSet(Of QComponentDetailedSummary)
        Get
            If _QComponentDetailedSummaries Is Nothing Then
                _QComponentDetailedSummaries = MyBase.CreateObjectSet(Of QComponentDetailedSummary)("QComponentDetailedSummaries")
            End If
            Return _QComponentDetailedSummaries
        End Get
    End Property
    Private _QComponentDetailedSummaries As ObjectSet(Of QComponentDetailedSummary)

    ''' <summary>
    ''' Detailed resource summaries, read through the same lazily created ObjectSet.
    ''' </summary>
    Public ReadOnly Property QResourceDetailedSummaries() As ObjectSet(Of QResourceDetailedSummary)
        Get
            If _QResourceDetailedSummaries Is Nothing Then
                _QResourceDetailedSummaries = MyBase.CreateObjectSet(Of QResourceDetailedSummary)("QResourceDetailedSummaries")
            End If
            Return _QResourceDetailedSummaries
        End Get
    End Property
    Private _QResourceDetailedSummaries As ObjectSet(Of QResourceDetailedSummary)

    ''' <summary>
    ''' Detailed building element summaries; the set is created once per context and reused on later
    ''' reads.
    ''' </summary>
    Public ReadOnly Property QBuildingElementDetailedSummaries() As ObjectSet(Of QBuildingElementDetailedSummary)
        Get
            If _QBuildingElementDetailedSummaries Is Nothing Then
                _QBuildingElementDetailedSummaries = MyBase.CreateObjectSet(Of QBuildingElementDetailedSummary)("QBuildingElementDetailedSummaries")
            End If
            Return _QBuildingElementDetailedSummaries
        End Get
    End Property
    Private _QBuildingElementDetailedSummaries As ObjectSet(Of QBuildingElementDetailedSummary)

    ''' <summary>
    ''' The property, its entity type and the set name all use QProjectTotals_M, with no plural
    ''' form. The string here and the one in AddToQProjectTotals_M must both stay exactly
    ''' "QProjectTotals_M".
    ''' </summary>
    Public ReadOnly Property QProjectTotals_M() As ObjectSet(Of QProjectTotals_M)
        Get
            If _QProjectTotals_M Is Nothing Then
                _QProjectTotals_M = MyBase.CreateObjectSet(Of QProjectTotals_M)("QProjectTotals_M")
            End If
            Return _QProjectTotals_M
        End Get
    End Property
    Private _QProjectTotals_M As ObjectSet(Of QProjectTotals_M)

    ''' <summary>
    ''' Cost classes are exposed through the same cached ObjectSet as the other tables.
    ''' </summary>
    Public ReadOnly Property CostClasses() As ObjectSet(Of CostClass)
        Get
            If _CostClasses Is Nothing Then
                _CostClasses = MyBase.CreateObjectSet(Of CostClass)("CostClasses")
            End If
            Return _CostClasses
        End Get
    End Property
    Private _CostClasses As ObjectSet(Of CostClass)

    ''' <summary>
    ''' The ByCostClass sets follow the naming of the plain summary sets with a "ByCostClasses"
    ''' suffix; each literal is checked only when its property is first read.
    ''' </summary>
    Public ReadOnly Property QBuildingElementBasicSummaryByCostClasses() As ObjectSet(Of QBuildingElementBasicSummaryByCostClass)
        Get
            If _QBuildingElementBasicSummaryByCostClasses Is Nothing Then
                _QBuildingElementBasicSummaryByCostClasses = MyBase.CreateObjectSet(Of QBuildingElementBasicSummaryByCostClass)("QBuildingElementBasicSummaryByCostClasses")
            End If
            Return _QBuildingElementBasicSummaryByCostClasses
        End Get
    End Property
    Private _QBuildingElementBasicSummaryByCostClasses As ObjectSet(Of QBuildingElementBasicSummaryByCostClass)

    ''' <summary>
    ''' Detailed building element summary by cost class, created on first access like the rest.
    ''' </summary>
    Public ReadOnly Property QBuildingElementDetailedSummaryByCostClasses() As ObjectSet(Of QBuildingElementDetailedSummaryByCostClass)
        Get
            If _QBuildingElementDetailedSummaryByCostClasses Is Nothing Then
                _QBuildingElementDetailedSummaryByCostClasses = MyBase.CreateObjectSet(Of QBuildingElementDetailedSummaryByCostClass)("QBuildingElementDetailedSummaryByCostClasses")
            End If
            Return _QBuildingElementDetailedSummaryByCostClasses
        End Get
    End Property
    Private _QBuildingElementDetailedSummaryByCostClasses As ObjectSet(Of QBuildingElementDetailedSummaryByCostClass)

    ''' <summary>
    ''' Basic component summary by cost class, cached in the field below after the first read.
    ''' </summary>
    Public ReadOnly Property QComponentBasicSummaryByCostClasses() As ObjectSet(Of QComponentBasicSummaryByCostClass)
        Get
            If _QComponentBasicSummaryByCostClasses Is Nothing Then
                _QComponentBasicSummaryByCostClasses = MyBase.CreateObjectSet(Of QComponentBasicSummaryByCostClass)("QComponentBasicSummaryByCostClasses")
            End If
            Return _QComponentBasicSummaryByCostClasses
        End Get
    End Property
    Private _QComponentBasicSummaryByCostClasses As ObjectSet(Of QComponentBasicSummaryByCostClass)

    ''' <summary>
    ''' Detailed component summary by cost class. This is the last set property, and it follows the
    ''' same null-check, create and store sequence.
    ''' </summary>
    Public ReadOnly Property QComponentDetailedSummaryByCostClasses() As ObjectSet(Of QComponentDetailedSummaryByCostClass)
        Get
            If _QComponentDetailedSummaryByCostClasses Is Nothing Then
                _QComponentDetailedSummaryByCostClasses = MyBase.CreateObjectSet(Of QComponentDetailedSummaryByCostClass)("QComponentDetailedSummaryByCostClasses")
            End If
            Return _QComponentDetailedSummaryByCostClasses
        End Get
    End Property
    Private _QComponentDetailedSummaryByCostClasses As ObjectSet(Of QComponentDetailedSummaryByCostClass)

    ''' <summary>
    ''' AddObject puts the entity into the Added state in the named set, and the INSERT happens only
    ''' when SaveChanges runs on this context. A null argument throws, and so does an entity already
    ''' attached to another context.
    ''' </summary>
    Public Sub AddToCalculations(ByVal calculation As Calculation)
        MyBase.AddObject("Calculations", calculation)
    End Sub

    ''' <summary>
    ''' Calling this is equivalent to Components.AddObject(component); the named-set form just
    ''' avoids creating the cached ObjectSet.
    ''' </summary>
    Public Sub AddToComponents(ByVal component As Component)
        MyBase.AddObject("Components", component)
    End Sub

    ''' <summary>
    ''' The entity is queued in memory; if SaveChanges is never called, disposing the context
    ''' discards it.
    ''' </summary>
    Public Sub AddToResources(ByVal resource As Resource)
        MyBase.AddObject("Resources", resource)
    End Sub

    ''' <summary>
    ''' The set name literal must match the model's ComponentQuantities set, or AddObject fails when
    ''' called.
    ''' </summary>
    Public Sub AddToComponentQuantities(ByVal componentQuantity As ComponentQuantity)
        MyBase.AddObject("ComponentQuantities", componentQuantity)
    End Sub

    ''' <summary>
    ''' Any related entities reachable from the added object through navigation properties that are
    ''' not yet tracked are added along with it.
    ''' </summary>
    Public Sub AddToBuildingElementComponents(ByVal buildingElementComponent As BuildingElementComponent)
        MyBase.AddObject("BuildingElementComponents", buildingElementComponent)
    End Sub

    ''' <summary>
    ''' Queues a new BuildingElement for insertion on the next SaveChanges.
    ''' </summary>
    Public Sub AddToBuildingElements(ByVal buildingElement As BuildingElement)
        MyBase.AddObject("BuildingElements", buildingElement)
    End Sub

    ''' <summary>
    ''' Queues a new BuildingElementQuantity; nothing is written until SaveChanges.
    ''' </summary>
    Public Sub AddToBuildingElementQuantities(ByVal buildingElementQuantity As BuildingElementQuantity)
        MyBase.AddObject("BuildingElementQuantities", buildingElementQuantity)
    End Sub

    ''' <summary>
    ''' Adding a Project also adds the untracked related objects in its graph. One SaveChanges can
    ''' therefore insert rows in several tables.
    ''' </summary>
    Public Sub AddToProjects(ByVal project As Project)
        MyBase.AddObject("Projects", project)
    End Sub

    ''' <summary>
    ''' Uses the model's set name "Asiakaskenttas" as it stands.
    ''' </summary>
    Public Sub AddToAsiakaskenttas(ByVal asiakaskentta As Asiakaskentta)
        MyBase.AddObject("Asiakaskenttas", asiakaskentta)
    End Sub

    ''' <summary>
    ''' Queues a ProjectUserSetting for insertion on SaveChanges.
    ''' </summary>
    Public Sub AddToProjectUserSettings(ByVal projectUserSetting As ProjectUserSetting)
        MyBase.AddObject("ProjectUserSettings", projectUserSetting)
    End Sub

    ''' <summary>
    ''' Adds to a summary set the same way as to a table. Whether SaveChanges can write it depends
    ''' on how that set is mapped in the model.
    ''' </summary>
    Public Sub AddToQBuildingElementBasicSummaries(ByVal qBuildingElementBasicSummary As QBuildingElementBasicSummary)
        MyBase.AddObject("QBuildingElementBasicSummaries", qBuildingElementBasicSummary)
    End Sub

    Public Sub AddToQComponentBasicSummaries(ByVal qComponentBasicSummary As QComponentBasicSummary)
        MyBase.AddObject("QComponentBasicSummaries", qComponentBasicSummary)
    End Sub

    Public Sub AddToQResourceBasicSummaries(ByVal qResourceBasicSummary As QResourceBasicSummary)
        MyBase.AddObject("QResourceBasicSummaries", qResourceBasicSummary)
    End Sub

    Public Sub AddToQComponentDetailedSummaries(ByVal qComponentDetailedSummary As QComponentDetailedSummary)
        MyBase.AddObject("QComponentDetailedSummaries", qComponentDetailedSummary)
    End Sub

    Public Sub AddToQResourceDetailedSummaries(ByVal qResourceDetailedSummary As QResourceDetailedSummary)
        MyBase.AddObject("QResourceDetailedSummaries", qResourceDetailedSummary)
    End Sub

    Public Sub AddToQBuildingElementDetailedSummaries(ByVal qBuildingElementDetailedSummary As QBuildingElementDetailedSummary)
        MyBase.AddObject("QBuildingElementDetailedSummaries", qBuildingElementDetailedSummary)
    End Sub

    ''' <summary>
    ''' The literal must equal the singular-looking set name used by the QProjectTotals_M property.
    ''' </summary>
    Public Sub AddToQProjectTotals_M(ByVal qProjectTotals_M As QProjectTotals_M)
        MyBase.AddObject("QProjectTotals_M", qProjectTotals_M)
    End Sub

    ''' <summary>
    ''' Queues a new CostClass for insertion on the next SaveChanges.
    ''' </summary>
    Public Sub AddToCostClasses(ByVal costClass As CostClass)
        MyBase.AddObject("CostClasses", costClass)
    End Sub

    Public Sub AddToQBuildingElementBasicSummaryByCostClasses(ByVal qBuildingElementBasicSummaryByCostClass As QBuildingElementBasicSummaryByCostClass)
        MyBase.AddObject("QBuildingElementBasicSummaryByCostClasses", qBuildingElementBasicSummaryByCostClass)
    End Sub

    Public Sub AddToQBuildingElementDetailedSummaryByCostClasses(ByVal qBuildingElementDetailedSummaryByCostClass As QBuildingElementDetailedSummaryByCostClass)
        MyBase.AddObject("QBuildingElementDetailedSummaryByCostClasses", qBuildingElementDetailedSummaryByCostClass)
    End Sub

    Public Sub AddToQComponentBasicSummaryByCostClasses(ByVal qComponentBasicSummaryByCostClass As QComponentBasicSummaryByCostClass)
        MyBase.AddObject("QComponentBasicSummaryByCostClasses", qComponentBasicSummaryByCostClass)
    End Sub

    ''' <summary>
    ''' Last AddTo wrapper; like the others it forwards the set name literal and the entity to
    ''' AddObject.
    ''' </summary>
    Public Sub AddToQComponentDetailedSummaryByCostClasses(ByVal qComponentDetailedSummaryByCostClass As QComponentDetailedSummaryByCostClass)
        MyBase.AddObject("QComponentDetailedSummaryByCostClasses", qComponentDetailedSummaryByCostClass)
    End Sub


    ''' <summary>
    ''' Calls the spAsiakaskentta_InsertAll import with seven named parameters. For example, (5,
    ''' Nothing, "X", 1, Nothing, 2.5, Nothing) sends Projekti_ID 5, a null Integer Alakohde_ID,
    ''' Tunnus "X", Tyyppi 1, a null String ArvoS, ArvoN 2.5 and a null Date ArvoD. The result holds
    ''' one nullable Integer per returned row and can be enumerated only once, so call ToList to
    ''' reuse it.
    ''' </summary>
    Public Function spAsiakaskentta_InsertAll(ByVal projekti_ID As Global.System.Nullable(Of Integer), ByVal alakohde_ID As Global.System.Nullable(Of Integer), ByVal tunnus As String, ByVal tyyppi As Global.System.Nullable(Of Integer), ByVal arvoS As String, ByVal arvoN As Global.System.Nullable(Of Double), ByVal arvoD As Global.System.Nullable(Of Date)) As ObjectResult(Of Global.System.Nullable(Of Integer))

        Dim projekti_IDParameter As ObjectParameter
        ' ObjectParameter rejects a null value in its (name, value) constructor because it cannot
        ' infer a type. The Else branch therefore passes the type instead, and that is sent as
        ' database NULL.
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
        ' Strings are tested with IsNot Nothing, not HasValue. An empty string "" counts as a
        ' value and is sent as an empty string, not as NULL.
        If tunnus IsNot Nothing Then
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
        If arvoS IsNot Nothing Then
            arvoSParameter = New ObjectParameter("ArvoS", arvoS)
        Else
            arvoSParameter = New ObjectParameter("ArvoS", GetType(String))
        End If

        Dim arvoNParameter As ObjectParameter
        ' ArvoN is typed Double in both branches, so the import receives a float parameter whether
        ' or not a value is given.
        If arvoN.HasValue Then
            arvoNParameter = New ObjectParameter("ArvoN", arvoN)
        Else
            arvoNParameter = New ObjectParameter("ArvoN", GetType(Double))
        End If

        Dim arvoDParameter As ObjectParameter
        ' Date maps to DateTime; a value with no time part is sent as midnight of that day.
        If arvoD.HasValue Then
            arvoDParameter = New ObjectParameter("ArvoD", arvoD)
        Else
            arvoDParameter = New ObjectParameter("ArvoD", GetType(Date))
        End If

        ' ExecuteFunction looks up the import by this name in the default container and binds the
        ' parameters by name. It runs the call at once, before the result is enumerated.
        Return MyBase.ExecuteFunction(Of Global.System.Nullable(Of Integer))("spAsiakaskentta_InsertAll", projekti_IDParameter, alakohde_IDParameter, tunnusParameter, tyyppiParameter, arvoSParameter, arvoNParameter, arvoDParameter)
    End Function

    ''' <summary>
    ''' Runs the DeleteProjectTemporaryUsers import at once and returns the rows-affected count from
    ''' the non-generic ExecuteFunction. It does not wait for SaveChanges, and entities already
    ''' tracked by this context are not updated to reflect the deletion.
    ''' </summary>
    Public Function DeleteProjectTemporaryUsers(ByVal projectID As Global.System.Nullable(Of Integer), ByVal programCode As String) As Integer

        Dim projectIDParameter As ObjectParameter
        If projectID.HasValue Then
            projectIDParameter = New ObjectParameter("ProjectID", projectID)
        Else
            projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
        End If

        Dim programCodeParameter As ObjectParameter
        ' A null programCode sends NULL, while "" sends an empty string; callers choosing between
        ' the two get different parameter values.
        If programCode IsNot Nothing Then
            programCodeParameter = New ObjectParameter("ProgramCode", programCode)
        Else
            programCodeParameter = New ObjectParameter("ProgramCode", GetType(String))
        End If

        Return MyBase.ExecuteFunction("DeleteProjectTemporaryUsers", projectIDParameter, programCodeParameter)
    End Function

    ''' <summary>
    ''' Returns rows shaped as fntbProjectWithUserResult, the same result type used by five other
    ''' wrappers below. A change to that type's columns affects all six.
    ''' </summary>
    Public Function fntbQBrowserProjects(ByVal projectRightLevel As Global.System.Nullable(Of Integer), ByVal loginWhere As String, ByVal isGalteDoristrator As Global.System.Nullable(Of Short)) As ObjectResult(Of fntbProjectWithUserResult)

        Dim projectRightLevelParameter As ObjectParameter
        If projectRightLevel.HasValue Then
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", projectRightLevel)
        Else
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", GetType(Integer))
        End If

        ' loginWhere is bound as an ordinary String parameter value; this method does nothing else
        ' with its text.
        Dim loginWhereParameter As ObjectParameter
        If loginWhere IsNot Nothing Then
            loginWhereParameter = New ObjectParameter("LoginWhere", loginWhere)
        Else
            loginWhereParameter = New ObjectParameter("LoginWhere", GetType(String))
        End If

        Dim isGalteDoristratorParameter As ObjectParameter
        If isGalteDoristrator.HasValue Then
            ' isGalteDoristrator is a Short, so the parameter is typed as Int16. Passing an
            ' Integer value here instead would change the parameter type the function import
            ' receives.
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", isGalteDoristrator)
        Else
            ' The null branch also uses Short, so the IsGalteDoristrator parameter has the same
            ' type with or without a value.
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", GetType(Short))
        End If

        ' The result wraps an open reader over the function's rows; enumerate it once, or copy it
        ' with ToList before using it again.
        Return MyBase.ExecuteFunction(Of fntbProjectWithUserResult)("fntbQBrowserProjects", projectRightLevelParameter, loginWhereParameter, isGalteDoristratorParameter)
    End Function

    ''' <summary>
    ''' Takes the same three inputs as fntbQBrowserProjects but returns its own
    ''' fntbQBrowserFinishedProjectsResult type. Its columns can therefore differ from the shared
    ''' project result.
    ''' </summary>
    Public Function fntbQBrowserFinishedProjects(ByVal projectRightLevel As Global.System.Nullable(Of Integer), ByVal loginWhere As String, ByVal isGalteDoristrator As Global.System.Nullable(Of Short)) As ObjectResult(Of fntbQBrowserFinishedProjectsResult)

        Dim projectRightLevelParameter As ObjectParameter
        If projectRightLevel.HasValue Then
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", projectRightLevel)
        Else
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", GetType(Integer))
        End If

        Dim loginWhereParameter As ObjectParameter
        If loginWhere IsNot Nothing Then
            loginWhereParameter = New ObjectParameter("LoginWhere", loginWhere)
        Else
            loginWhereParameter = New ObjectParameter("LoginWhere", GetType(String))
        End If

        Dim isGalteDoristratorParameter As ObjectParameter
        If isGalteDoristrator.HasValue Then
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", isGalteDoristrator)
        Else
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", GetType(Short))
        End If

        Return MyBase.ExecuteFunction(Of fntbQBrowserFinishedProjectsResult)("fntbQBrowserFinishedProjects", projectRightLevelParameter, loginWhereParameter, isGalteDoristratorParameter)
    End Function

    ''' <summary>
    ''' Same three inputs as fntbQBrowserProjects plus ProjectID. For example, projectID 12 sends
    ''' ProjectID 12, and Nothing sends a NULL Integer.
    ''' </summary>
    Public Function fntbProjectWithUserAndID(ByVal projectRightLevel As Global.System.Nullable(Of Integer), ByVal loginWhere As String, ByVal isGalteDoristrator As Global.System.Nullable(Of Short), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbProjectWithUserResult)

        Dim projectRightLevelParameter As ObjectParameter
        If projectRightLevel.HasValue Then
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", projectRightLevel)
        Else
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", GetType(Integer))
        End If

        Dim loginWhereParameter As ObjectParameter
        If loginWhere IsNot Nothing Then
            loginWhereParameter = New ObjectParameter("LoginWhere", loginWhere)
        Else
            loginWhereParameter = New ObjectParameter("LoginWhere", GetType(String))
        End If

        Dim isGalteDoristratorParameter As ObjectParameter
        If isGalteDoristrator.HasValue Then
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", isGalteDoristrator)
        Else
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", GetType(Short))
        End If

        Dim projectIDParameter As ObjectParameter
        If projectID.HasValue Then
            projectIDParameter = New ObjectParameter("ProjectID", projectID)
        Else
            projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbProjectWithUserResult)("fntbProjectWithUserAndID", projectRightLevelParameter, loginWhereParameter, isGalteDoristratorParameter, projectIDParameter)
    End Function

    ''' <summary>
    ''' Adds SettingsKey and UserID to the three common inputs; UserID is passed as a String, not an
    ''' Integer.
    ''' </summary>
    Public Function fntbQBrowserRecentProjects(ByVal projectRightLevel As Global.System.Nullable(Of Integer), ByVal loginWhere As String, ByVal isGalteDoristrator As Global.System.Nullable(Of Short), ByVal settingsKey As String, ByVal userID As String) As ObjectResult(Of fntbProjectWithUserResult)

        Dim projectRightLevelParameter As ObjectParameter
        If projectRightLevel.HasValue Then
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", projectRightLevel)
        Else
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", GetType(Integer))
        End If

        Dim loginWhereParameter As ObjectParameter
        If loginWhere IsNot Nothing Then
            loginWhereParameter = New ObjectParameter("LoginWhere", loginWhere)
        Else
            loginWhereParameter = New ObjectParameter("LoginWhere", GetType(String))
        End If

        Dim isGalteDoristratorParameter As ObjectParameter
        If isGalteDoristrator.HasValue Then
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", isGalteDoristrator)
        Else
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", GetType(Short))
        End If

        Dim settingsKeyParameter As ObjectParameter
        If settingsKey IsNot Nothing Then
            settingsKeyParameter = New ObjectParameter("SettingsKey", settingsKey)
        Else
            settingsKeyParameter = New ObjectParameter("SettingsKey", GetType(String))
        End If

        Dim userIDParameter As ObjectParameter
        If userID IsNot Nothing Then
            userIDParameter = New ObjectParameter("UserID", userID)
        Else
            userIDParameter = New ObjectParameter("UserID", GetType(String))
        End If

        Return MyBase.ExecuteFunction(Of fntbProjectWithUserResult)("fntbQBrowserRecentProjects", projectRightLevelParameter, loginWhereParameter, isGalteDoristratorParameter, settingsKeyParameter, userIDParameter)
    End Function

    ''' <summary>
    ''' Adds a ProgramType Integer to the three common inputs and returns the shared
    ''' fntbProjectWithUserResult rows.
    ''' </summary>
    Public Function fntbProjectWithUserByProgramType(ByVal projectRightLevel As Global.System.Nullable(Of Integer), ByVal loginWhere As String, ByVal isGalteDoristrator As Global.System.Nullable(Of Short), ByVal programType As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbProjectWithUserResult)

        Dim projectRightLevelParameter As ObjectParameter
        If projectRightLevel.HasValue Then
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", projectRightLevel)
        Else
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", GetType(Integer))
        End If

        Dim loginWhereParameter As ObjectParameter
        If loginWhere IsNot Nothing Then
            loginWhereParameter = New ObjectParameter("LoginWhere", loginWhere)
        Else
            loginWhereParameter = New ObjectParameter("LoginWhere", GetType(String))
        End If

        Dim isGalteDoristratorParameter As ObjectParameter
        If isGalteDoristrator.HasValue Then
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", isGalteDoristrator)
        Else
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", GetType(Short))
        End If

        Dim programTypeParameter As ObjectParameter
        If programType.HasValue Then
            programTypeParameter = New ObjectParameter("ProgramType", programType)
        Else
            programTypeParameter = New ObjectParameter("ProgramType", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbProjectWithUserResult)("fntbProjectWithUserByProgramType", projectRightLevelParameter, loginWhereParameter, isGalteDoristratorParameter, programTypeParameter)
    End Function

    ''' <summary>
    ''' Takes seven inputs. YleLibrary_ID is a String despite its name, while LetterLibraryType and
    ''' ProjectID are Integers, and each one goes NULL independently when it has no value.
    ''' </summary>
    Public Function fntbProjectWithUserByProgramTypeAndLibraryIDAndLetterLibraryType(ByVal projectRightLevel As Global.System.Nullable(Of Integer), ByVal loginWhere As String, ByVal isGalteDoristrator As Global.System.Nullable(Of Short), ByVal programType As Global.System.Nullable(Of Integer), ByVal yleLibrary_ID As String, ByVal letterLibraryType As Global.System.Nullable(Of Integer), ByVal projectID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbProjectWithUserResult)

        Dim projectRightLevelParameter As ObjectParameter
        If projectRightLevel.HasValue Then
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", projectRightLevel)
        Else
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", GetType(Integer))
        End If

        Dim loginWhereParameter As ObjectParameter
        If loginWhere IsNot Nothing Then
            loginWhereParameter = New ObjectParameter("LoginWhere", loginWhere)
        Else
            loginWhereParameter = New ObjectParameter("LoginWhere", GetType(String))
        End If

        Dim isGalteDoristratorParameter As ObjectParameter
        If isGalteDoristrator.HasValue Then
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", isGalteDoristrator)
        Else
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", GetType(Short))
        End If

        Dim programTypeParameter As ObjectParameter
        If programType.HasValue Then
            programTypeParameter = New ObjectParameter("ProgramType", programType)
        Else
            programTypeParameter = New ObjectParameter("ProgramType", GetType(Integer))
        End If

        Dim yleLibrary_IDParameter As ObjectParameter
        If yleLibrary_ID IsNot Nothing Then
            yleLibrary_IDParameter = New ObjectParameter("YleLibrary_ID", yleLibrary_ID)
        Else
            yleLibrary_IDParameter = New ObjectParameter("YleLibrary_ID", GetType(String))
        End If

        Dim letterLibraryTypeParameter As ObjectParameter
        If letterLibraryType.HasValue Then
            letterLibraryTypeParameter = New ObjectParameter("LetterLibraryType", letterLibraryType)
        Else
            letterLibraryTypeParameter = New ObjectParameter("LetterLibraryType", GetType(Integer))
        End If

        Dim projectIDParameter As ObjectParameter
        If projectID.HasValue Then
            projectIDParameter = New ObjectParameter("ProjectID", projectID)
        Else
            projectIDParameter = New ObjectParameter("ProjectID", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbProjectWithUserResult)("fntbProjectWithUserByProgramTypeAndLibraryIDAndLetterLibraryType", projectRightLevelParameter, loginWhereParameter, isGalteDoristratorParameter, programTypeParameter, yleLibrary_IDParameter, letterLibraryTypeParameter, projectIDParameter)
    End Function

    ''' <summary>
    ''' Combines the recent-project inputs (SettingsKey, UserID) with ProgramType, giving six
    ''' parameters in total.
    ''' </summary>
    Public Function fntbRecentProjectWithUserByProgramType(ByVal projectRightLevel As Global.System.Nullable(Of Integer), ByVal loginWhere As String, ByVal isGalteDoristrator As Global.System.Nullable(Of Short), ByVal settingsKey As String, ByVal userID As String, ByVal programType As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbProjectWithUserResult)

        Dim projectRightLevelParameter As ObjectParameter
        If projectRightLevel.HasValue Then
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", projectRightLevel)
        Else
            projectRightLevelParameter = New ObjectParameter("ProjectRightLevel", GetType(Integer))
        End If

        Dim loginWhereParameter As ObjectParameter
        If loginWhere IsNot Nothing Then
            loginWhereParameter = New ObjectParameter("LoginWhere", loginWhere)
        Else
            loginWhereParameter = New ObjectParameter("LoginWhere", GetType(String))
        End If

        Dim isGalteDoristratorParameter As ObjectParameter
        If isGalteDoristrator.HasValue Then
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", isGalteDoristrator)
        Else
            isGalteDoristratorParameter = New ObjectParameter("IsGalteDoristrator", GetType(Short))
        End If

        Dim settingsKeyParameter As ObjectParameter
        If settingsKey IsNot Nothing Then
            settingsKeyParameter = New ObjectParameter("SettingsKey", settingsKey)
        Else
            settingsKeyParameter = New ObjectParameter("SettingsKey", GetType(String))
        End If

        Dim userIDParameter As ObjectParameter
        If userID IsNot Nothing Then
            userIDParameter = New ObjectParameter("UserID", userID)
        Else
            userIDParameter = New ObjectParameter("UserID", GetType(String))
        End If

        Dim programTypeParameter As ObjectParameter
        If programType.HasValue Then
            programTypeParameter = New ObjectParameter("ProgramType", programType)
        Else
            programTypeParameter = New ObjectParameter("ProgramType", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbProjectWithUserResult)("fntbRecentProjectWithUserByProgramType", projectRightLevelParameter, loginWhereParameter, isGalteDoristratorParameter, settingsKeyParameter, userIDParameter, programTypeParameter)
    End Function

    ''' <summary>
    ''' Single-parameter import. For example, fntbBuildingElementSpaceCodes(42) sends Project_ID 42,
    ''' and Nothing sends a NULL Integer Project_ID.
    ''' </summary>
    Public Function fntbBuildingElementSpaceCodes(ByVal project_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbBuildingElementSpaceCodeResult)

        Dim project_IDParameter As ObjectParameter
        If project_ID.HasValue Then
            project_IDParameter = New ObjectParameter("Project_ID", project_ID)
        Else
            project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbBuildingElementSpaceCodeResult)("fntbBuildingElementSpaceCodes", project_IDParameter)
    End Function

    ''' <summary>
    ''' Component counterpart of fntbBuildingElementSpaceCodes, with the same single Project_ID
    ''' parameter and null handling.
    ''' </summary>
    Public Function fntbComponentSpaceCodes(ByVal project_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentSpaceCodeResult)

        Dim project_IDParameter As ObjectParameter
        If project_ID.HasValue Then
            project_IDParameter = New ObjectParameter("Project_ID", project_ID)
        Else
            project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbComponentSpaceCodeResult)("fntbComponentSpaceCodes", project_IDParameter)
    End Function

    ''' <summary>
    ''' Returns fntbBuildingElementProductionDataResult rows for the given Project_ID; the call runs
    ''' when this method is invoked.
    ''' </summary>
    Public Function fntbBuildingElementProductionData(ByVal project_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbBuildingElementProductionDataResult)

        Dim project_IDParameter As ObjectParameter
        If project_ID.HasValue Then
            project_IDParameter = New ObjectParameter("Project_ID", project_ID)
        Else
            project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbBuildingElementProductionDataResult)("fntbBuildingElementProductionData", project_IDParameter)
    End Function

    ''' <summary>
    ''' Component production data; the parameter name "Project_ID" must match the import's parameter
    ''' in the model.
    ''' </summary>
    Public Function fntbComponentProductionData(ByVal project_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbComponentProductionDataResult)

        Dim project_IDParameter As ObjectParameter
        If project_ID.HasValue Then
            project_IDParameter = New ObjectParameter("Project_ID", project_ID)
        Else
            project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbComponentProductionDataResult)("fntbComponentProductionData", project_IDParameter)
    End Function

    ''' <summary>
    ''' Resource production data for Project_ID. Like every ExecuteFunction wrapper here, its
    ''' ObjectResult can be read only once.
    ''' </summary>
    Public Function fntbResourceProductionData(ByVal project_ID As Global.System.Nullable(Of Integer)) As ObjectResult(Of fntbResourceProductionDataResult)

        Dim project_IDParameter As ObjectParameter
        If project_ID.HasValue Then
            project_IDParameter = New ObjectParameter("Project_ID", project_ID)
        Else
            project_IDParameter = New ObjectParameter("Project_ID", GetType(Integer))
        End If

        Return MyBase.ExecuteFunction(Of fntbResourceProductionDataResult)("fntbResourceProductionData", project_IDParameter)
    End Function

End Class
