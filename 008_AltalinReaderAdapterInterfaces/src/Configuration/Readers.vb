' Declares the contracts that configurable readers expose. Two setter interfaces let a caller hand
' a project or library model to an implementer. Each reader interface below carries the same
' Enabled, IsOption and Active flags, but none of them inherits from a shared base. Code that
' treats readers uniformly must therefore address each interface by its own type.
Namespace Configuration

    Public Interface IRequiresProjectModelPreview
        ''' <summary>
        ''' Because TheModel is ByRef, an implementation that assigns to the parameter replaces the
        ''' model held in the caller's variable, not only its own reference.
        ''' </summary>
        Sub SetProjectModel(ByRef TheModel As Models.Project.ProjectModel)
    End Interface

    Public Interface IRequiresLibraryModelPreview
        ''' <summary>
        ''' Same ByRef rule as the project setter: assigning to TheModel inside the implementation
        ''' changes the caller's variable.
        ''' </summary>
        Sub SetLibraryModel(ByRef TheModel As Models.Library.LibraryModel)
    End Interface

    Public Interface IGroupReader
        ''' <summary>
        ''' Enabled and IsOption have no setter here, so only the implementing class decides their
        ''' values.
        ''' </summary>
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        ''' <summary>
        ''' Active is the one flag a holder of the interface can switch.
        ''' </summary>
        Property Active As Boolean
    End Interface

    Public Interface IChildItemReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
        ''' <summary>
        ''' Child readers add a ParentTemplate that can be both read and replaced, unlike the plain
        ''' readers, which carry no template link.
        ''' </summary>
        Property ParentTemplate As Models.Library.TemplateReference
    End Interface

    Public Interface ILaborReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IItemReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface ICostReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface ICostGroupReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IBuildingElementReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IChildComponentReader
        ReadOnly Property Enabled As Boolean
        ''' <summary>
        ''' Active is declared before IsOption here. Implementers bind members by name through
        ''' Implements clauses, so declaration order has no effect.
        ''' </summary>
        Property Active As Boolean
        ReadOnly Property IsOption As Boolean
        ''' <summary>
        ''' This matches the ParentTemplate on the child item reader, so both child kinds hold the
        ''' same library TemplateReference type.
        ''' </summary>
        Property ParentTemplate As Models.Library.TemplateReference
    End Interface

    Public Interface IComponentReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface ICostBreakdownReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IGenericTaskAssignmentReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IProcurementPackageReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IQuantityReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IByLocationReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

    Public Interface IBudgetTaskReader
        ReadOnly Property Enabled As Boolean
        ReadOnly Property IsOption As Boolean
        Property Active As Boolean
    End Interface

End Namespace
