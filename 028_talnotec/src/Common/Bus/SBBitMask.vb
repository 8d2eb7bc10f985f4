' Bit-flag tests on Integer masks. GetBitNumberByIndex turns a bit position into its flag value
' for HasIndexOnBitMask.
Namespace Common.Bus
Public Class SBBitMask
    ''' <summary>
    ''' True when every bit of vItems is in vMask. Items 5 with mask 7 gives true, and with mask 4
    ''' gives false. Items 0 always gives true.
    ''' </summary>
    Public Shared Function HasAllItemsOnBitMask(ByVal vItems As Integer, ByVal vMask As Integer) As Boolean
        Return (vItems And vMask) = vItems
    End Function

    Public Shared Function HasOneItemOnBitMask(ByVal vItems As Integer, ByVal vMask As Integer) As Boolean
        Return (vItems And vMask) > 0
    End Function

    ''' <summary>
    ''' Index 3 gives 8; index 0 or below gives 1.
    ''' </summary>
    Public Shared Function GetBitNumberByIndex(ByVal vIndex As Integer) As Integer
        If vIndex > 0 Then
            Return CInt(Math.Pow(2, vIndex))
        Else
            Return 1
        End If
    End Function

    Public Shared Function HasIndexOnBitMask(ByVal vIndex As Integer, ByVal vBitMask As Integer) As Boolean
        Return (SBBitMask.GetBitNumberByIndex(vIndex) And vBitMask) <> 0
    End Function
End Class
End Namespace
