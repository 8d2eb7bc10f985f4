' Declares read-only content sources, each returning one result object from the Models namespaces.
' These are parameterless list readers for groups, cost groups, locations, templates, units and
' instances, single-item readers keyed by a template reference, and readers for the whole project
' or library model. The list and model readers take no arguments, so what they return rests
' entirely on the implementing class's own state.
Namespace Content

    Public Interface IGroupListReader
        Function GetGroupList() As Models.Library.GroupListResult
    End Interface

    Public Interface ICostGroupListReader
        Function GetCostGroupList() As Models.Library.CostGroupListResult
    End Interface

    Public Interface ILocationListReader
        Function GetLocationList() As Models.Project.LocationListResult
    End Interface

    Public Interface ITemplateListReader
        Function GetTemplateList() As Models.Library.TemplateListResult
    End Interface

    Public Interface IUnitListReader
        Function GetUnitList() As Models.Library.UnitDefinitionListResult
    End Interface

    Public Interface IInstanceListReader
        Function GetInstanceList() As Models.Project.InstanceListResult
    End Interface

    Public Interface ITemplateReader
        ''' <summary>
        ''' TemplateReference is passed ByRef, so an implementation may replace the caller's
        ''' reference while looking the template up.
        ''' </summary>
        Function GetTemplate(ByRef TemplateReference As Models.Library.TemplateReference) As Models.Library.TemplateResult
    End Interface
    Public Interface IInstanceReader
        ''' <summary>
        ''' Takes a library TemplateReference yet returns a project InstanceResult, so this lookup
        ''' crosses from the library model into the project model.
        ''' </summary>
        Function GetInstance(ByRef TemplateReference As Models.Library.TemplateReference) As Models.Project.InstanceResult
    End Interface

    Public Interface IProjectModelReader
        Function GetProjectModel() As Models.Project.ProjectModelResult
    End Interface

    Public Interface ILibraryModelReader
        Function GetLibraryModel() As Models.Library.LibraryModelResult
    End Interface

End Namespace
