' Holds the application and model names and versions that describe a design model, plus a link
' back to its owning ProjectModel. Every setter silently ignores the new value while IsReadOnly is
' True. Every string getter turns a Nothing field into "", so callers never receive Nothing. Lock
' propagation stops here because the class holds no child items.
Namespace Models.Project
Public Class DesignModel
    Inherits ModelItemBase
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByRef Parent As ProjectModel)
        MyBase.New()
        Me.oParentProjectModel = Parent
    End Sub
#Region "Clone method"

    ''' <summary>
    ''' Copies only the four descriptive strings. The ProjectModel link stays unset, so the clone
    ''' starts without a parent.
    ''' </summary>
    Protected Overrides Function GetClone() As Object
        Dim Clone As New DesignModel
        Clone.ApplicationName = Me.ApplicationName
        Clone.ApplicationVersion = Me.ApplicationVersion
        Clone.ModelName = Me.ModelName
        Clone.ModelVersion = Me.ModelVersion
        Return Clone
    End Function

#End Region

#Region "Lock & Unlock"

    ''' <summary>
    ''' A leaf item has nothing to pass the lock on to. With no Return statement the function yields
    ''' the Boolean default False.
    ''' </summary>
    Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
        'Is a leaflevel item in project model
    End Function

    Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
        'Is a leaflevel item in project model
    End Function

#End Region

    Public Property ApplicationName() As String
        Get
            ' Replaces Nothing with "" on first read, so the getter never returns Nothing. This
            ' write to the field happens even while the model is locked.
            If Me.sApplicationName Is Nothing Then
                Me.sApplicationName = ""
            End If
            Return Me.sApplicationName
        End Get
        Set(ByVal value As String)
            If Not Me.IsReadOnly Then
                Me.sApplicationName = value
            End If
        End Set
    End Property
    Public Property ApplicationVersion() As String
        Get
            If Me.sApplicationVersion Is Nothing Then
                Me.sApplicationVersion = ""
            End If
            Return Me.sApplicationVersion
        End Get
        Set(ByVal value As String)
            If Not Me.IsReadOnly Then
                Me.sApplicationVersion = value
            End If
        End Set
    End Property
    Public Property ModelName() As String
        Get
            If Me.sModelName Is Nothing Then
                Me.sModelName = ""
            End If
            Return Me.sModelName
        End Get
        Set(ByVal value As String)
            If Not Me.IsReadOnly Then
                Me.sModelName = value
            End If
        End Set
    End Property
    Public Property ModelVersion() As String
        Get
            If Me.sModelVersion Is Nothing Then
                Me.sModelVersion = ""
            End If
            Return Me.sModelVersion
        End Get
        Set(ByVal value As String)
            If Not Me.IsReadOnly Then
                Me.sModelVersion = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Friend, so only code in the same assembly can re-parent the model. The assignment is ignored
    ''' while locked.
    ''' </summary>
    Friend Property ProjectModel() As Project.ProjectModel
        Get
            Return Me.oParentProjectModel
        End Get
        Set(ByVal value As Project.ProjectModel)
            If Not Me.IsReadOnly Then
                Me.oParentProjectModel = value
            End If
        End Set
    End Property
    Private sApplicationName, sApplicationVersion As String
    Private sModelName, sModelVersion As String
    Private oParentProjectModel As ProjectModel
End Class
End Namespace
