Imports Altalin.Utilities

Namespace Models.Project
    Partial Public Class ProcurementTaskRowDictionary
        Inherits ModelDictionaryBase

        ''' <summary>
        ''' Set by the Friend constructor or the ProjectModel property, but only the property setter
        ''' also passes the model to ResolveContext.
        ''' </summary>
        Private oProjectModel As ProjectModel

        Public Sub New()
            MyBase.New()
        End Sub

        Friend Sub New(ByRef ProjectModel As ProjectModel)
            MyBase.New()
            ' The model is stored without calling ResolveContext, unlike the property setter
            ' below.
            oProjectModel = ProjectModel
        End Sub

        Friend Property ProjectModel() As ProjectModel
            Get
                Return oProjectModel
            End Get
            Set(ByVal Value As ProjectModel)
                oProjectModel = Value
                ' Runs on each assignment, so reassigning the same model calls ResolveContext
                ' again.
                Me.ResolveContext(oProjectModel)
                For Each v As ProcurementTaskRow In Values
                Next
            End Set
        End Property

        Protected Overrides Function GetClone() As Object
            Return Nothing
        End Function


        ''' <summary>
        ''' Rows whose IDs give the same normalized key replace each other. Only Nothing returns
        ''' False.
        ''' </summary>
        Public Function Add(ByRef Instance As ProcurementTaskRow) As Boolean

            If Instance Is Nothing Then Return False

            ' Keys come from the normalized ID rather than the raw ID, so lookups must normalize
            ' the same way.
            Dim key As String = Tools.GetNormalizedKey(Instance.ID)

            If Dictionary.Contains(key) Then
                ' Assigning through the indexer replaces the stored row, whereas IDictionary.Add
                ' would throw on a key that is already present.
                Dictionary(key) = Instance
            Else
                Dictionary.Add(key, Instance)
            End If

            Return True

        End Function

        ''' <summary>
        ''' Built anew on each read, as in GenericTaskAssignmentDictionary.Values, so later
        ''' additions don't show in an earlier result.
        ''' </summary>
        Public ReadOnly Property Values() As ProcurementTaskRowCollection
            Get
                Dim al As New ProcurementTaskRowCollection
                For Each kvp As DictionaryEntry In MyBase.Dictionary
                    ' The cast succeeds for entries stored through Add, which only stores
                    ' ProcurementTaskRow instances.
                    Dim v As ProcurementTaskRow = CType(kvp.Value, ProcurementTaskRow)
                    al.Add(v)
                Next
                Return al
            End Get
        End Property

    End Class

End Namespace
