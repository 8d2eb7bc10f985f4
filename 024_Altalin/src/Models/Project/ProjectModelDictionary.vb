' Stores project models under keys it generates itself and links them to an optional model
' manager. Adding sets the key and the back-link and, when a manager is attached, passes it to the
' model and announces the addition; removing announces the removal. Cloning produces a stand-alone
' copy of every model.
Namespace Models.Project
    Public Class ProjectModelDictionary
        Inherits Altalin.Models.ModelDictionaryBase

        Public Sub New()
        End Sub

        ''' <summary>
        ''' A non-Nothing parent puts the dictionary in managed context; with Nothing no context is
        ''' set here.
        ''' </summary>
        Friend Sub New(ByRef Parent As ModelManager)
            oParentModelManager = Parent
            If Not Parent Is Nothing Then
                Me.SetContext(Enumerations.ModelContext.Managed)
            End If

        End Sub

        Private iNextID As Integer = 0
        Private oParentModelManager As ModelManager

        Friend Property ModelManager() As ModelManager
            Get
                Return oParentModelManager
            End Get
            Set(value As ModelManager)
                ' Changes are skipped entirely while the dictionary is read-only, so the manager
                ' and item links stay as they were.
                If Not IsReadOnly Then
                    oParentModelManager = value
                    If Not value Is Nothing Then
                        Me.SetContext(Enumerations.ModelContext.Managed)
                    Else
                        Me.SetContext(Enumerations.ModelContext.StandAlone)
                    End If
                    'propagate to all items as well:
                    For Each de As DictionaryEntry In Dictionary
                        CType(de.Value, ProjectModel).ParentDictionary = Me
                    Next
                End If
            End Set
        End Property


        Default Public ReadOnly Property Item(ByVal Key As String) As ProjectModel
            Get
                Dim oResult As ProjectModel
                ' Nothing is checked first because the inner table rejects a null key; empty and
                ' unknown keys also yield Nothing instead of an error.
                If Key Is Nothing Then
                    oResult = Nothing
                ElseIf Key = "" Then
                    oResult = Nothing
                ElseIf Dictionary.Contains(Key) Then
                    oResult = CType(Dictionary(Key), ProjectModel)
                Else
                    oResult = Nothing
                End If

                Return oResult
            End Get
        End Property
        Public Function Add(ByRef Model As ProjectModel) As String
            ' The counter only grows, so keys run 1, 2, 3 in add order and a removed key is never
            ' reissued by this instance; any key the model already had is replaced.
            Me.iNextID += 1
            Model.SetKey(Me.iNextID.ToString)

            Me.Dictionary.Add(Model.Key, Model)
            Model.ParentDictionary = Me
            If Not oParentModelManager Is Nothing Then
                Model.SetModelManager(oParentModelManager)
                oParentModelManager.RaiseProjectAdded(Model.Key)
            End If
            Return Model.Key
        End Function

        Public Function Remove(ByVal Key As String) As Boolean
            If Key = "" Then
                Return False
            ElseIf Not Me.Dictionary.Contains(Key) Then
                Return False
            Else
                Dictionary.Remove(Key)
                If Not oParentModelManager Is Nothing Then
                    oParentModelManager.RaiseProjectRemoved(Key)
                End If
                Return True
            End If
        End Function

        Public ReadOnly Property Values() As ProjectModelCollection
            Get
                ' A new collection is built on every read, so later adds or removes here do not
                ' change one already returned.
                Dim oReturn As New ProjectModelCollection
                For Each de As DictionaryEntry In Dictionary
                    oReturn.Add(CType(de.Value, ProjectModel))
                Next
                Return oReturn
            End Get
        End Property

        Protected Overrides Function GetClone() As Object
            ' The clone has no manager, and each copied model gets a fresh key from the clone's
            ' own counter, which need not match its original key.
            Dim oClone As New ProjectModelDictionary

            For Each de As DictionaryEntry In Dictionary
                oClone.Add(CType(CType(de.Value, ProjectModel).Clone, ProjectModel))
            Next
            Return oClone
        End Function


    End Class
End Namespace
