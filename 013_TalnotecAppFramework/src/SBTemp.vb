' Resolves a path from settings: a value starting with a dot is appended to the default physical
' path, any other is returned unchanged.
Imports talnotec.Common.Bus
Public Class SBTemp

    Public Shared Function ResolvePathIFRelativePath(vPathSettingsValue As String, ByVal vDefaultPhysicalPath As String) As String
        If vPathSettingsValue.StartsWith(".") Then
            Return SBYle.YlePalautaTiedostoPolku(vDefaultPhysicalPath) & vPathSettingsValue
        Else
            Return vPathSettingsValue
        End If

    End Function


End Class
