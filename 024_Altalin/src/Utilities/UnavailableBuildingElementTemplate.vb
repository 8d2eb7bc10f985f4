Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A warning that a building element template is missing. Repeated reports for the same code
    ''' merge into one entry, whose Count records how many reports were folded in.
    ''' </summary>
    Public Class UnavailableBuildingElementTemplate
        Inherits BaseItem

        Private sBuildingElementName As String
        Private sBuildingElementCode As String
        Private iCount As Int32

        Public Sub New(ByVal BuildingElementCode As String, _
                       ByVal BuildingElementName As String, _
                       ByVal Sender As String)
            ' The base text is empty because Text is overridden to build the message from the code
            ' and name.
            MyBase.New("", _
                       Sender, _
                       EventLogItemType.WarningItem)
            sBuildingElementCode = BuildingElementCode
            sBuildingElementName = BuildingElementName
            ' Each new report counts as one occurrence.
            iCount = 1
        End Sub

        Public ReadOnly Property BuildingElementName() As String
            Get
                Return sBuildingElementName
            End Get
        End Property
        Public ReadOnly Property BuildingElementCode() As String
            Get
                Return sBuildingElementCode
            End Get
        End Property
        Public ReadOnly Property Count() As Int32
            Get
                Return iCount
            End Get
        End Property

        ''' <summary>
        ''' Matches only another UnavailableBuildingElementTemplate with the same code. The name is
        ''' not compared, so two reports with equal codes but different names still merge. A Nothing
        ''' item yields false.
        ''' </summary>
        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            If Item Is Nothing Then Return False
            If Not (TypeOf Item Is UnavailableBuildingElementTemplate) Then Return False

            If Me.BuildingElementCode = DirectCast(Item, UnavailableBuildingElementTemplate).BuildingElementCode Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            If Not Me.CanBeMerged(Item) Then Return False

            ' Adds the other item's Count rather than one. For example, merging an item that
            ' already absorbed two reports (Count 3) into one with Count 1 gives 4.
            Me.iCount += DirectCast(Item, UnavailableBuildingElementTemplate).Count
            Return True
        End Function

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "Unavailable building element template : " & sBuildingElementCode & " " & sBuildingElementName
            End Get
        End Property

    End Class

End Namespace
