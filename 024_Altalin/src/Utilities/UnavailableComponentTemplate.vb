Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A warning for a missing component template, counted by component code. It is the base class
    ''' of UnavailableChildComponentTemplate.
    ''' </summary>
    Public Class UnavailableComponentTemplate
        Inherits BaseItem

        Private sComponentName As String
        Private sComponentCode As String
        ''' <summary>
        ''' Protected so the subclass can reset and increase the occurrence count.
        ''' </summary>
        Protected iCount As Int32

        Public Sub New(ByVal ComponentCode As String, _
                       ByVal ComponentName As String, _
                       ByVal Sender As String)
            ' The base text is empty because Text builds the message from the code and name.
            MyBase.New("", _
                       Sender, _
                       EventLogItemType.WarningItem)
            sComponentCode = ComponentCode
            sComponentName = ComponentName
            iCount = 1
        End Sub

        Public ReadOnly Property ComponentName() As String
            Get
                Return sComponentName
            End Get
        End Property
        Public ReadOnly Property ComponentCode() As String
            Get
                Return sComponentCode
            End Get
        End Property
        Public ReadOnly Property Count() As Int32
            Get
                Return iCount
            End Get
        End Property

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            If Item Is Nothing Then Return False
            If Not (TypeOf Item Is UnavailableComponentTemplate) Then Return False
            ' The exact runtime types must agree. As a result, a plain component warning never
            ' absorbs a child-component warning here, even when the component codes are equal.
            If Item.GetType() IsNot Me.GetType() Then Return False

            If Me.ComponentCode = DirectCast(Item, UnavailableComponentTemplate).ComponentCode Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            If Me.CanBeMerged(Item) Then
                ' Adds the other item's accumulated Count, so Count 1 merged with Count 4 becomes
                ' 5.
                Me.iCount += DirectCast(Item, UnavailableComponentTemplate).Count
                Return True
            End If
            Return False
        End Function

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "Unavailable component template : " & Me.ComponentCode & " " & Me.ComponentName
            End Get
        End Property

    End Class

End Namespace
