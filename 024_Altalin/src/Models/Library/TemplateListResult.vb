' Result that carries exactly one kind of template dictionary as its payload, or none. Every list
' setter first clears all six slots through ClearPayload and then stores its own value, so at most
' one list is set at a time. TemplateType reads back which kind of payload is present by finding
' the first slot that is not Nothing. A caller should check TemplateType first and then read the
' matching list property. The other list properties return Nothing.
Namespace Models.Library

    Public Class TemplateListResult
        Inherits Result

        Private oBuildingElementTemplateList As BuildingElementTemplateDictionary
        Private oComponentTemplateList As ComponentTemplateDictionary
        Private oComponentTemplateNonUniqueList As ComponentTemplateNonUniqueDictionary
        Private oItemTemplateList As ItemTemplateDictionary
        Private oChildComponentTemplateList As ChildComponentTemplateDictionary
        Private oChildItemTemplateList As ChildItemTemplateDictionary

        ''' <summary>
        ''' Checks run in a fixed order, but since the setters leave at most one slot filled, only
        ''' one branch can match. Both the unique and the non-unique component dictionaries report
        ''' Component, so a caller that gets Component must test both properties to find which one
        ''' is set. An empty result reports Unknown.
        ''' </summary>
        Public ReadOnly Property TemplateType() As Enumerations.TemplateType
            Get
                If Me.oBuildingElementTemplateList Is Nothing = False Then
                    Return Enumerations.TemplateType.BuildingElement
                ElseIf Me.oComponentTemplateList Is Nothing = False Then
                    Return Enumerations.TemplateType.Component
                ElseIf Me.oComponentTemplateNonUniqueList Is Nothing = False Then
                    Return Enumerations.TemplateType.Component
                ElseIf Me.oItemTemplateList Is Nothing = False Then
                    Return Enumerations.TemplateType.Item
                ElseIf Me.oChildComponentTemplateList Is Nothing = False Then
                    Return Enumerations.TemplateType.ChildComponent
                ElseIf Me.oChildItemTemplateList Is Nothing = False Then
                    Return Enumerations.TemplateType.ChildItem
                Else
                    Return Enumerations.TemplateType.Unknown
                End If
            End Get
        End Property
        Public Property BuildingElementTemplateList() As BuildingElementTemplateDictionary
            Get
                Return Me.oBuildingElementTemplateList
            End Get
            Set(ByVal value As BuildingElementTemplateDictionary)
                ' Nothing is ignored rather than clearing, so assigning Nothing keeps whatever
                ' payload was already there. For example, a result holding an item list still
                ' reports Item afterwards.
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oBuildingElementTemplateList = value
            End Set
        End Property
        Public Property ComponentTemplateList() As ComponentTemplateDictionary
            Get
                Return Me.oComponentTemplateList
            End Get
            Set(ByVal value As ComponentTemplateDictionary)
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oComponentTemplateList = value
            End Set
        End Property
        Public Property ComponentTemplateNonUniqueList() As ComponentTemplateNonUniqueDictionary
            Get
                Return Me.oComponentTemplateNonUniqueList
            End Get
            Set(ByVal value As ComponentTemplateNonUniqueDictionary)
                ' Shares the Component type with ComponentTemplateList, yet setting either one
                ' drops the other through ClearPayload.
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oComponentTemplateNonUniqueList = value
            End Set
        End Property
        Public Property ItemTemplateList() As ItemTemplateDictionary
            Get
                Return Me.oItemTemplateList
            End Get
            Set(ByVal value As ItemTemplateDictionary)
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oItemTemplateList = value
            End Set
        End Property
        Public Property ChildComponentTemplateList() As ChildComponentTemplateDictionary
            Get
                Return Me.oChildComponentTemplateList
            End Get
            Set(ByVal value As ChildComponentTemplateDictionary)
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oChildComponentTemplateList = value
            End Set
        End Property
        Public Property ChildItemTemplateList() As ChildItemTemplateDictionary
            Get
                Return Me.oChildItemTemplateList
            End Get
            Set(ByVal value As ChildItemTemplateDictionary)
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oChildItemTemplateList = value
            End Set
        End Property

        ''' <summary>
        ''' Resets all six payload slots so the setter that runs next leaves exactly one filled; any
        ''' new dictionary type must be added here and to TemplateType, or two payloads could
        ''' coexist.
        ''' </summary>
        Private Sub ClearPayload()

            Me.oBuildingElementTemplateList = Nothing
            Me.oComponentTemplateList = Nothing
            Me.oComponentTemplateNonUniqueList = Nothing
            Me.oItemTemplateList = Nothing
            Me.oChildComponentTemplateList = Nothing
            Me.oChildItemTemplateList = Nothing

        End Sub

    End Class

End Namespace
