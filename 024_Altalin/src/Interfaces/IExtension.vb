Namespace Interfaces
    ''' <summary>
    ''' Represents an extension component.
    ''' </summary>
    Public Interface IExtension
        Inherits IAddonModule


        ' An extension cannot be a reader or a writer but it may:
        ' * Implement IWithDesignEntityHandles
        ' * Implement IWithModelContext

#Region " Methods "

        ''' <summary>Launches the extension.</summary>
        Sub Launch(ByRef Host As Object)

#End Region

    End Interface
End Namespace
