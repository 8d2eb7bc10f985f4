Imports System.ComponentModel
Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' Event data carrying an item's number and its EventLogItemType. Both values are fixed at
    ''' construction and exposed read-only.
    ''' </summary>
    Public Class EventLogItemEventArgs
        Inherits EventArgs

        Private iItemNumber As Integer
        Private eItemType As EventLogItemType

        ''' <summary>
        ''' Declared Friend, so only code in this assembly can create these arguments.
        ''' </summary>
        Friend Sub New(ByVal ItemNumber As Integer, ByVal ItemType As EventLogItemType)
            iItemNumber = ItemNumber
            eItemType = ItemType
        End Sub

        Public ReadOnly Property ItemNumber() As Integer
            Get
                Return iItemNumber
            End Get
        End Property
        Public ReadOnly Property ItemType() As EventLogItemType
            Get
                Return eItemType
            End Get
        End Property

    End Class

End Namespace
