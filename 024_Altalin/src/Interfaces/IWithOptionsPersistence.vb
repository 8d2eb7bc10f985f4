Namespace Interfaces
    ''' <summary>
    ''' Handles options persistence. Methods should use Handled = False to allow blob save.
    ''' </summary>
    Public Interface IWithOptionsPersistence

#Region " Methods "

        ''' <summary>Persists the options.</summary>
        Sub PersistOptions(ByRef Target As Configuration.Settings.ItemGroup)

        ''' <summary>Restores the options.</summary>
        Sub RestoreOptions(ByRef Source As Configuration.Settings.ItemGroup)

#End Region

    End Interface
End Namespace
