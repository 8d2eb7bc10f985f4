Namespace Configuration
''' <summary>
''' Public constants are compiled into callers, so those assemblies must be rebuilt after a change.
''' </summary>
Public Class ApplicationInfo
    Public Const Name As String = "Altalin Platform"
    Public Const Company As String = "Selranix Oy"
    Public Const Copyright As String = "Copyright 2005-2015 Selranix Inc. All Rights Reserved."
    Public Const Trademark As String = "Selranix Oy"
End Class
End Namespace
