Imports Altalin.Enumerations

Namespace Models

    ''' <summary>
    ''' Base of all model items: context, cloning, and a lock that is passed down to child items.
    ''' </summary>
    Public MustInherit Class ModelItemBase
        Implements Interfaces.IWithModelContext,
        Interfaces.IWithModelLock,
        System.ICloneable


#Region "Constructors"
        Protected Sub New()
        End Sub
#End Region

#Region "Clone functions"
        ' must be implemented by each derived class
        Protected MustOverride Function GetClone() As Object
        ' public clone function calls the overridable clone function GetClone
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return Me.GetClone
        End Function
#End Region

#Region "Lock functions"
        Private bReadOnly As Boolean = False
        Protected sLockKey As String = ""
        ' the propagation functions  of the child items must be called
        Friend MustOverride Function PropagateModelLock(ByVal Key As String) As Boolean
        'the propagation functions  of the child items must be called
        Friend MustOverride Function PropagateModelUnlock(ByVal Key As String) As Boolean
        ' the getter of the property IsReadOnly belongs to the interface IWithModelLock
        Public ReadOnly Property IsReadOnly() As Boolean Implements Interfaces.IWithModelLock.IsReadOnly
            Get
                Return bReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Locking an already locked item fails, even with the same key.
        ''' </summary>
        Public Function Lock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Lock
            If IsReadOnly Then Return False
            ' Child items are locked first. The item becomes read-only only when all of them
            ' agree.
            If Me.PropagateModelLock(Key) Then
                bReadOnly = True
                sLockKey = Key
                Return True
            Else
                Return False
            End If
        End Function

        'Only the one who has locked the item can unlock it by calling the appropriate unlock key
        Public Function Unlock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Unlock
            If Key <> sLockKey Then Return False
            ' The item stays read-only with its key unless all child items unlock.
            If Me.PropagateModelUnlock(Key) Then
                bReadOnly = False
                sLockKey = ""
                Return True
            Else
                Return False
            End If
        End Function
#End Region

#Region "Context related functions"

        ''' <summary>
        ''' New items start stand-alone until a parent or model sets their context.
        ''' </summary>
        Private eContext As ModelContext = ModelContext.StandAlone
        ' the Getter of the context property belongs to the interface IWithModelContext of the models and items
        Public ReadOnly Property Context() As ModelContext Implements Interfaces.IWithModelContext.Context
            Get
                Return eContext
            End Get
        End Property
        ' the Setter of the context property is not propagated
        Friend Function SetContext(ByVal TheContext As ModelContext) As Boolean
            ' Values outside 1 to 5 are refused with False, and the context stays unchanged.
            If TheContext < 1 Or TheContext > 5 Then
                Return False
            Else
                eContext = TheContext
                Return True
            End If
        End Function

#End Region

    End Class

End Namespace
