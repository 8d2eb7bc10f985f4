' Enumerates library kinds as consecutive Short values 0 through 13: four named kinds, then Other1
' to Other10.
Namespace RIA

    ''' <summary>
    ''' Letter library type enumeration
    ''' </summary>
    Public Enum LetterLibraryType As Short
        Normal = 0
        Scheduling = 1
        Procurement = 2
        Budget = 3
        ''' <summary>
        ''' Each OtherN equals N plus 3; for example, Other10 is 13.
        ''' </summary>
        Other1 = 4
        Other2 = 5
        Other3 = 6
        Other4 = 7
        Other5 = 8
        Other6 = 9
        Other7 = 10
        Other8 = 11
        Other9 = 12
        Other10 = 13
    End Enum

End Namespace
