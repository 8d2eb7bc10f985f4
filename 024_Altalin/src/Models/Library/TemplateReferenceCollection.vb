Namespace Models.Library

#Region "Template Reference Collection"

    ''' <summary>
    ''' Typed wrapper over CollectionBase's ArrayList of template references.
    ''' </summary>
    Public Class TemplateReferenceCollection
        Inherits CollectionBase

#Region "Constructors"

        Public Sub New()

        End Sub

#End Region

#Region "Methods: Add (Internal)"

        ''' <summary>
        ''' Any exception from the list is swallowed and reported as False. Nothing is accepted as
        ''' an entry.
        ''' </summary>
        Friend Overloads Function Add(ByRef TheTemplateReference As TemplateReference) As Boolean

            Try
                '- Add template reference to the ArrayList
                Me.InnerList.Add(TheTemplateReference)
                Return True
            Catch Ex As Exception
                Return False
            End Try

        End Function

#End Region

#Region "Methods: Get Item"

        ''' <summary>
        ''' An index outside 0 to Count - 1 throws from the underlying ArrayList.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As TemplateReference
            Get
                '- Return template reference that is stored at the given index
                Return DirectCast(Me.InnerList(Index), TemplateReference)
            End Get
        End Property

#End Region

#Region "Methods: IndexOf ..."

        ''' <summary>
        ''' Lookup uses Object.Equals, so it finds the same instance, not an equal code or ID.
        ''' </summary>
        Public Function IndexOf(ByVal Value As TemplateReference) As Integer

            '- Return index of the template reference stored in the arraylist
            Return Me.InnerList.IndexOf(Value)

        End Function

#End Region

#Region "Methods: Contains ..."

        Public Function Contains(ByVal Value As TemplateReference) As Boolean

            '- Return indicator wether arraylist contains specified template reference
            Return Me.InnerList.Contains(Value)

        End Function

#End Region

#Region "Methods: CopyTo ..."

        Public Sub CopyTo(ByRef array As TemplateReference(), ByVal index As Integer)

            '- Copy values to array
            Me.InnerList.CopyTo(array, index)

        End Sub

#End Region

    End Class

#End Region

End Namespace
