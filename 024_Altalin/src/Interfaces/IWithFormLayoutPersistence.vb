Namespace Interfaces
    ''' <summary>
    ''' Handles form layout persistence. Methods should use Handled = False to allow blob save.
    ''' </summary>
    Public Interface IWithFormLayoutPersistence

#Region " Methods "

        ''' <summary>Persists the layout of a ItemGroup.</summary>
        Sub PersistLayout(ByRef FormGroup As Configuration.Settings.ItemGroup)

        ''' <summary>Restores the layout of a ItemGroup in a form.</summary>
        Sub RestoreLayout(ByRef FormGroup As Configuration.Settings.ItemGroup)

#End Region

    End Interface
End Namespace
