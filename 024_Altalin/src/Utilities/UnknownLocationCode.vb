Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A warning for a location code that could not be resolved. Identical codes merge, and their
    ''' total appears in Text.
    ''' </summary>
    Public Class UnknownLocationCode
        Inherits BaseItem

        Protected sLocationCode As String
        Protected iCount As Int32

        Public Sub New(ByVal LocationCode As String, _
                       ByVal Sender As String)
            ' The base text is empty because Text is rebuilt from the code and Count each time it
            ' is read.
            MyBase.New("", _
                       Sender, _
                       EventLogItemType.WarningItem)
            sLocationCode = LocationCode
            iCount = 1
        End Sub

        Friend ReadOnly Property LocationCode() As String
            Get
                Return sLocationCode
            End Get
        End Property
        Public ReadOnly Property Count() As Int32
            Get
                Return iCount
            End Get
        End Property

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            If Item Is Nothing Then Return False
            If Not (TypeOf Item Is UnknownLocationCode) Then Return False

            ' Only the location code is compared, and the sender is ignored.
            If Me.sLocationCode = DirectCast(Item, UnknownLocationCode).LocationCode Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            If Not Me.CanBeMerged(Item) Then Return False

            ' Adds the other item's Count, for example 1 + 1 = 2.
            Me.iCount += DirectCast(Item, UnknownLocationCode).Count
            Return True
        End Function

        Public Overrides ReadOnly Property Text() As String
            Get
                ' A single occurrence omits the count, giving "Unknown location code 'X'". After
                ' merges reach 3, it reads "Unknown location code 'X' (3)".
                If Me.Count = 1 Then
                    Return "Unknown location code '" & Me.LocationCode & "'"
                Else
                    Return "Unknown location code '" & Me.LocationCode & "' (" & Me.Count & ")"
                End If
            End Get
        End Property

    End Class

End Namespace
