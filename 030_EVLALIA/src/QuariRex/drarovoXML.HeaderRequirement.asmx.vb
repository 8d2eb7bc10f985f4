Namespace QuariRex

Partial Public Class drarovoXML

    ''' <summary>
    ''' The header parts a request needs (CheckHeader): creating needs none, reading a project's
    ''' data needs the project, changing it needs the project and the calculation.
    ''' </summary>
    Private Enum HeaderRequirement
        CREATE = pniHeaderRequiredOptions.eniNone
        READ = pniHeaderRequiredOptions.eniProject
        MODIFY = pniHeaderRequiredOptions.eniProject Or pniHeaderRequiredOptions.eniCalculation
    End Enum

End Class

End Namespace
