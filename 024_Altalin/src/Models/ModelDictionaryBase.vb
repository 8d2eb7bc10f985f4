' Base for model dictionaries: a DictionaryBase that shares the item classes' context and key-lock
' scheme. Derived classes supply GetClone and call ResolveContext to take their context from the
' owning model. Lock and Unlock first set or clear this dictionary's own flag and key, then walk
' the stored values and forward the same key to each value that is lockable.
Imports Altalin.Enumerations

Namespace Models

    Public MustInherit Class ModelDictionaryBase
        Inherits System.Collections.DictionaryBase
        Implements Altalin.Interfaces.IWithModelContext,
        Altalin.Interfaces.IWithModelLock,
        System.ICloneable


#Region "Constructors"
        Protected Sub New()
        End Sub
#End Region

#Region "Clone function"
        ' must be implemented by each derived class
        Protected MustOverride Function GetClone() As Object
        ''' <summary>
        ''' Public entry point; the copy itself comes from the derived GetClone.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return Me.GetClone
        End Function
#End Region

#Region "Parent functions"
        ''' <summary>
        ''' Stand-alone until a derived class resolves the context.
        ''' </summary>
        Private eContext As ModelContext = ModelContext.StandAlone

        Public ReadOnly Property Context() As ModelContext Implements Interfaces.IWithModelContext.Context
            Get
                Return Me.eContext
            End Get
        End Property
        Friend Function SetContext(ByVal TheContext As ModelContext) As Boolean
            ' Values outside 1 to 5 are refused with False and the current context stays as it
            ' was.
            If TheContext < 1 Or TheContext > 5 Then Return False
            eContext = TheContext
            Return True
        End Function

        'called by the derived classes to automatically set the context of the item
        'based on the context of the parent model
        Protected Sub ResolveContext(ByRef TheModel As ModelBase)
            If TheModel Is Nothing Then
                'the model is nothing then the item is stand alone
                Me.SetContext(ModelContext.StandAlone)
                Return
            End If
            ' A managed model makes the dictionary Managed, a stand-alone or model-context model
            ' makes it Model, and any other model context gives Unknown; a Nothing model gives
            ' StandAlone.
            Select Case TheModel.Context
                Case ModelContext.Managed
                    Me.SetContext(ModelContext.Managed)
                Case ModelContext.StandAlone, ModelContext.Model
                    Me.SetContext(ModelContext.Model)
                Case Else
                    Me.SetContext(ModelContext.Unknown)
                    Return
            End Select
        End Sub
#End Region

#Region "Lock functions"
        Private bReadOnly As Boolean = False
        Protected sLockKey As String = ""
        Public ReadOnly Property IsReadOnly() As Boolean Implements Interfaces.IWithModelLock.IsReadOnly
            Get
                Return bReadOnly
            End Get
        End Property
        ''' <summary>
        ''' Fails on an already locked dictionary. The flag and key are set before any child is
        ''' asked, so the dictionary stays locked even when a child refuses; the walk stops at the
        ''' first refusal, so earlier children stay locked and later ones are not asked. Values that
        ''' are not IWithModelLock are skipped.
        ''' </summary>
        Public Function Lock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Lock
            If IsReadOnly Then Return False
            bReadOnly = True
            sLockKey = Key
            Dim oEntry As DictionaryEntry
            Dim Result As Boolean = True
            Dim oEnum As IDictionaryEnumerator = Me.InnerHashtable.GetEnumerator
            While oEnum.MoveNext
                oEntry = CType(oEnum.Current, DictionaryEntry)
                If TypeOf oEntry.Value Is Interfaces.IWithModelLock AndAlso
                    Not CType(oEntry.Value, Interfaces.IWithModelLock).Lock(Key) Then
                    Result = False
                    Exit While
                End If
            End While
            Return Result
        End Function
        Public Function Unlock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Unlock
            ' Only the key used to lock can unlock. As in Lock, the dictionary clears its own
            ' state first and the walk stops at the first child that refuses.
            If Key <> sLockKey Then Return False
            bReadOnly = False
            sLockKey = ""
            Dim oEntry As DictionaryEntry
            Dim Result As Boolean = True
            Dim oEnum As IDictionaryEnumerator = Me.InnerHashtable.GetEnumerator
            While oEnum.MoveNext
                oEntry = CType(oEnum.Current, DictionaryEntry)
                If TypeOf oEntry.Value Is Interfaces.IWithModelLock AndAlso
                    Not CType(oEntry.Value, Interfaces.IWithModelLock).Unlock(Key) Then
                    Result = False
                    Exit While
                End If
            End While
            Return Result
        End Function
#End Region

#Region "Dictinary utilities"

        ''' <summary>
        ''' The keys as stored in the hashtable, returned in a new collection on each call.
        ''' </summary>
        Public ReadOnly Property Keys() As System.Collections.Specialized.StringCollection
            Get
                Dim Result As New Collections.Specialized.StringCollection
                Dim oEnum As IDictionaryEnumerator = Dictionary.GetEnumerator
                Dim oEntry As DictionaryEntry
                While oEnum.MoveNext
                    oEntry = CType(oEnum.Current, DictionaryEntry)
                    Result.Add(CStr(oEntry.Key))
                End While
                Return Result
            End Get
        End Property
        ''' <summary>
        ''' Default property: the key is normalized before lookup, so it matches keys stored in
        ''' normalized form; an empty key gives False.
        ''' </summary>
        Default Public ReadOnly Property ContainsKey(ByVal Key As String) As Boolean
            Get
                If Key = "" Then Return False
                Return Me.Dictionary.Contains(Utilities.Tools.GetNormalizedKey(Key))
            End Get
        End Property


#End Region

    End Class

End Namespace
