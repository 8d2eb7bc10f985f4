Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A warning for an attribute ID that is not recognised on an entity type. Reports with the
    ''' same entity type and attribute merge, and Count tallies them.
    ''' </summary>
    Public Class UnknownDesignModelAttribute
        Inherits BaseItem

        Protected sEntityTypeID As String
        Protected sAttributeID As String
        ''' <summary>
        ''' The occurrence count starts at 1 and grows only through Merge.
        ''' </summary>
        Protected iCount As Int32

        Public Sub New(ByVal EntityTypeID As String, _
                       ByVal AttributeID As String, _
                       ByVal Text As String, _
                       ByVal Sender As String)
            MyBase.New(Text, _
                       Sender, _
                       EventLogItemType.WarningItem)
            sEntityTypeID = EntityTypeID
            sAttributeID = AttributeID
            iCount = 1
        End Sub
        Public Sub New(ByVal EntityTypeID As String, _
                       ByVal AttributeID As String, _
                       ByVal Sender As String)
            ' Builds the default text, so entity type "T" with attribute "A" gives "Unknown
            ' attribute 'A' of object 'T'".
            Me.New(EntityTypeID, AttributeID, "Unknown attribute '" & AttributeID & "'" & _
                                              " of object '" & EntityTypeID & "'", Sender)
        End Sub

        Friend ReadOnly Property EntityTypeID() As String
            Get
                Return sEntityTypeID
            End Get
        End Property
        Friend ReadOnly Property AttributeID() As String
            Get
                Return sAttributeID
            End Get
        End Property
        Public ReadOnly Property Count() As Int32
            Get
                Return iCount
            End Get
        End Property

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            If Item Is Nothing Then Return False
            If Not (TypeOf Item Is UnknownDesignModelAttribute) Then Return False

            ' Both the entity type ID and the attribute ID must match. The other instance's
            ' protected field is readable here because it is the same class. The stored text is
            ' not compared.
            If Me.sEntityTypeID = DirectCast(Item, UnknownDesignModelAttribute).EntityTypeID And _
                Me.sAttributeID = DirectCast(Item, UnknownDesignModelAttribute).sAttributeID Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            If Not Me.CanBeMerged(Item) Then Return False

            ' Adds the other item's Count, so 2 merged with 1 gives 3.
            Me.iCount += DirectCast(Item, UnknownDesignModelAttribute).Count
            Return True
        End Function

    End Class

End Namespace
