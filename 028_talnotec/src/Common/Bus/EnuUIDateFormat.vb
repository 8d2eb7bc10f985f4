Namespace Common.Bus
''' <summary>
''' How BusToUi_Date and RecoToUi_Date write a date for the UI.
''' </summary>
Public Enum enuUIDateFormat As Short
   eniToString = 0
   eniToShortTimeString = 1
   eniShortDateString = 2
   eniShortDateAndShortTimeString = 3
End Enum
End Namespace
