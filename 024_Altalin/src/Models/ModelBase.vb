' Base for whole models: adds name, description, source, a server connection, a key and an
' optional model manager to the lockable, cloneable item base. Attaching or detaching a manager
' switches the model between managed and stand-alone context and then calls PropagateModel, so
' each derived model can pass the new context down to its parts.
Imports Altalin.Utilities
Imports Altalin.Enumerations
Namespace Models

    Public MustInherit Class ModelBase
        Inherits ModelItemBase

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "Clone functions"
        ''' <summary>
        ''' Derived GetClone code calls this for the shared fields; the connection is deep-cloned,
        ''' while Key and ModelManager are not copied, so the clone starts with no key and no
        ''' manager.
        ''' </summary>
        Protected Sub CloneModelBase(ByRef TheClone As ModelBase)
            TheClone.Name = Me.Name
            TheClone.Description = Me.Description
            TheClone.Source = Me.Source
            TheClone.ServerConnection = CType(Me.ServerConnection.Clone, Connection.ServerConnection)
        End Sub
#End Region

#Region "Propagators"
        ''' <summary>
        ''' Each derived model pushes its context to its children here; SetModelManager calls it
        ''' after every context change.
        ''' </summary>
        Protected MustOverride Sub PropagateModel()
#End Region

#Region "Modelmanager"

        Private oModelManager As ModelManager
        Public ReadOnly Property ModelManager() As ModelManager
            Get
                Return Me.oModelManager
            End Get
        End Property
        ''' <summary>
        ''' Works on a locked model too, since there is no read-only check; Nothing means
        ''' stand-alone.
        ''' </summary>
        Friend Sub SetModelManager(ByRef TheModelManager As ModelManager)
            oModelManager = TheModelManager

            If oModelManager Is Nothing Then
                Me.SetContext(ModelContext.StandAlone)
            Else
                Me.SetContext(ModelContext.Managed)
            End If

            ' Runs after the context is set, so children resolve against the new value.
            Me.PropagateModel()
        End Sub

#End Region

#Region "Properties"
        Private sName As String
        Public Property Name() As String
            Get
                Return sName
            End Get
            Set(ByVal value As String)
                If IsReadOnly Then Return
                sName = value
            End Set
        End Property

        Private sDescription As String
        Public Property Description() As String
            Get
                Return sDescription
            End Get
            Set(ByVal value As String)
                If IsReadOnly Then Return
                sDescription = value
            End Set
        End Property

        Private sSource As String
        Public Property Source() As String
            Get
                Return sSource
            End Get
            Set(ByVal value As String)
                If IsReadOnly Then Return
                sSource = value
            End Set
        End Property

        ''' <summary>
        ''' Never Nothing: it starts as a new connection and the setter ignores Nothing, which
        ''' CloneModelBase relies on when it clones it.
        ''' </summary>
        Private oConnection As New Connection.ServerConnection
        Public Property ServerConnection() As Connection.ServerConnection
            Get
                Return oConnection
            End Get
            Set(ByVal value As Connection.ServerConnection)
                If Me.IsReadOnly OrElse value Is Nothing Then Return
                oConnection = value
            End Set
        End Property

        Private sKey As String
        Public ReadOnly Property Key() As String
            Get
                Return Me.sKey
            End Get
        End Property
        ''' <summary>
        ''' The key has no public setter and is set regardless of the lock.
        ''' </summary>
        Friend Sub SetKey(ByVal TheKey As String)
            sKey = TheKey
        End Sub

#End Region

    End Class

End Namespace
