' Letter library kinds, stored as Short, from Normal at 0 through Other10 at 13.
Namespace Server.RIA
Public Enum LetterLibraryType As Short
    Normal
    Scheduling
    Procurement
    Budget
    Other1
    Other2
    Other3
    Other4
    Other5
    Other6
    Other7
    Other8
    Other9
    Other10
End Enum
End Namespace
