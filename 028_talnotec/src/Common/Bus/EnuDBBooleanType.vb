Namespace Common.Bus
''' <summary>
''' Members carry explicit values 0 to 2, so their numbers stay fixed regardless of member order.
''' </summary>
Public Enum enuDBBooleanType As Short
   eniReturnSBDBBoolean = 0
   eniReturnTrueOrFalse = 1
   eniReturn1Or0 = 2
End Enum
End Namespace
