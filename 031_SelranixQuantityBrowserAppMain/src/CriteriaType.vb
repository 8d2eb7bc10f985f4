''' <summary>
''' Kinds of criterion input, from hidden to date calendar, numbered 1 through 5.
''' </summary>
Public Enum CriteriaType
    Hidden = 1
    MultiSelect = 2
    CheckBox = 3
    TextField = 4
    DateCalendar = 5
End Enum
