Namespace Utilities

    ''' <summary>
    ''' A component-template warning that also records the parent building element. It reuses the
    ''' base class's component code, name and count.
    ''' </summary>
    Public Class UnavailableChildComponentTemplate
        Inherits UnavailableComponentTemplate

        Private sBuildingElementName As String
        Private sBuildingElementCode As String

        Public Sub New(ByVal BuildingElementCode As String, _
                       ByVal BuildingElementName As String, _
                       ByVal ComponentCode As String, _
                       ByVal ComponentName As String, _
                       ByVal Sender As String)
            MyBase.New(ComponentCode, _
                       ComponentName, _
                       Sender)
            sBuildingElementCode = BuildingElementCode
            sBuildingElementName = BuildingElementName
            ' Sets the inherited protected counter to one occurrence.
            iCount = 1
        End Sub

        Public ReadOnly Property ParentBuildingElementName() As String
            Get
                Return sBuildingElementName
            End Get
        End Property
        Public ReadOnly Property ParentBuildingElementCode() As String
            Get
                Return sBuildingElementCode
            End Get
        End Property

        ''' <summary>
        ''' A match needs both the same component code and the same parent element code, so the same
        ''' missing component under two elements stays as two entries. This TypeOf check also
        ''' accepts subclasses of this type.
        ''' </summary>
        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            If Item Is Nothing Then Return False
            If Not (TypeOf Item Is UnavailableChildComponentTemplate) Then Return False

            If Me.ComponentCode = DirectCast(Item, UnavailableChildComponentTemplate).ComponentCode And _
               Me.ParentBuildingElementCode = DirectCast(Item, UnavailableChildComponentTemplate).ParentBuildingElementCode Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            If Me.CanBeMerged(Item) Then
                ' The other item's full Count is added, so merging two previously merged entries
                ' with counts 2 and 3 gives 5.
                Me.iCount += DirectCast(Item, UnavailableChildComponentTemplate).Count
                Return True
            End If
            Return False
        End Function

        Public Overrides ReadOnly Property Text() As String
            Get
                ' Produces text such as "Unavailable child component template : C N of E M", with
                ' the component code and name before the parent code and name.
                Return "Unavailable child component template : " & Me.ComponentCode & " " & Me.ComponentName & _
                       " of " & sBuildingElementCode & " " & sBuildingElementName
            End Get
        End Property

    End Class

End Namespace
