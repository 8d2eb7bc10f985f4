' Holds one cost group: a code, a name, a time flag and an employer expense percentage. Each
' setter ignores writes while the item is read-only. Clearing the time flag also zeroes the
' percentage. Cloning copies the four values into a new instance with no parent. The lock, unlock
' and parent propagation hooks have nothing below them to reach, so they succeed at once.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class CostGroup
        Inherits LibraryModelItemBase

        Private sCode As String
        Private sName As String
        Private bTime As Boolean = False
        Private dEmployerExpensePercent As Double = 0

        Private oParentItem As ModelItemBase

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function GetClone() As Object
            Dim Clone As New CostGroup
            Clone.Code = Code
            Clone.Name = Name
            ' Time is copied before the percentage. Setting Time to False zeroes the percentage,
            ' so the reverse order would lose a nonzero percentage on a group whose flag is False.
            Clone.Time = Time
            Clone.EmployerExpensePercent = EmployerExpensePercent
            Return Clone
        End Function

        Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
            ' Nothing sits below this item, so locking has no children to reach and always
            ' succeeds; unlocking below does the same.
            Return True
        End Function

        Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
            Return True
        End Function

        Friend Overrides Sub PropagateParent()
            'It has no children
        End Sub

        Public Property Code() As String
            Get
                Return sCode
            End Get
            Set(ByVal Value As String)
                If Not IsReadOnly Then sCode = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return sName
            End Get
            Set(ByVal Value As String)
                If Not IsReadOnly Then sName = Value
            End Set
        End Property

        Public Property Time() As Boolean
            Get
                Return bTime
            End Get
            Set(ByVal Value As Boolean)
                If Not IsReadOnly Then
                    bTime = Value
                    ' Clearing the flag wipes the percentage. For example, 15 becomes 0 when Time
                    ' is set to False, and setting Time back to True does not bring 15 back. The
                    ' percentage setter itself accepts any value whatever the flag.
                    If Not bTime Then EmployerExpensePercent = 0
                End If
            End Set
        End Property

        Public Property EmployerExpensePercent() As Double
            Get
                Return dEmployerExpensePercent
            End Get
            Set(ByVal Value As Double)
                If Not IsReadOnly Then dEmployerExpensePercent = Value
            End Set
        End Property

    End Class

End Namespace
