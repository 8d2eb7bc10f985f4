Namespace Models.Library

    ''' <summary>
    ''' Holds at most one template. The non-null field decides TemplateType.
    ''' </summary>
    Public Class TemplateResult
        Inherits Result

        ''' <summary>
        ''' The five fields hold the payload. Each setter clears the rest before assigning, so at
        ''' most one is non-null at any time.
        ''' </summary>
        Private oBuildingElementTemplate As BuildingElementTemplate
        Private oComponentTemplate As ComponentTemplate
        Private oItemTemplate As ItemTemplate
        Private oChildComponentTemplate As ChildComponentTemplate
        Private oChildItemTemplate As ChildItemTemplate

        ''' <summary>
        ''' Unknown means no template has been set yet.
        ''' </summary>
        Public ReadOnly Property TemplateType() As Enumerations.TemplateType
            Get
                ' The checks run in a fixed order, BuildingElement first. Because setters clear
                ' the other fields, at most one branch can match. Example: after setting
                ' ComponentTemplate and then ItemTemplate, oComponentTemplate is Nothing again, so
                ' this returns Item.
                If Me.oBuildingElementTemplate Is Nothing = False Then
                    Return Enumerations.TemplateType.BuildingElement
                ElseIf Me.oComponentTemplate Is Nothing = False Then
                    Return Enumerations.TemplateType.Component
                ElseIf Me.oItemTemplate Is Nothing = False Then
                    Return Enumerations.TemplateType.Item
                ElseIf Me.oChildComponentTemplate Is Nothing = False Then
                    Return Enumerations.TemplateType.ChildComponent
                ElseIf Me.oChildItemTemplate Is Nothing = False Then
                    Return Enumerations.TemplateType.ChildItem
                Else
                    ' Once any setter has taken a non-null value, this branch is not reached
                    ' again. ClearPayload is private and only runs right before a new template is
                    ' stored, and setters ignore Nothing.
                    Return Enumerations.TemplateType.Unknown
                End If
            End Get
        End Property
        ''' <summary>
        ''' The getter returns Nothing whenever a template of another kind is held, so check
        ''' TemplateType before reading a specific property.
        ''' </summary>
        Public Property BuildingElementTemplate() As BuildingElementTemplate
            Get
                Return Me.oBuildingElementTemplate
            End Get
            Set(ByVal value As BuildingElementTemplate)
                ' Nothing is ignored, so a template cannot be cleared through a setter. Assigning
                ' another template replaces it.
                If value Is Nothing = True Then Exit Property
                ' Clearing first keeps only one template set, so TemplateType stays unambiguous.
                Me.ClearPayload()
                Me.oBuildingElementTemplate = value
            End Set
        End Property
        Public Property ComponentTemplate() As ComponentTemplate
            Get
                Return Me.oComponentTemplate
            End Get
            Set(ByVal value As ComponentTemplate)
                ' A null value leaves the current template in place, even one of a different kind.
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oComponentTemplate = value
            End Set
        End Property
        Public Property ItemTemplate() As ItemTemplate
            Get
                Return Me.oItemTemplate
            End Get
            Set(ByVal value As ItemTemplate)
                If value Is Nothing = True Then Exit Property
                ' Without this clear, an earlier BuildingElementTemplate would win in TemplateType
                ' over the Component value stored next.
                Me.ClearPayload()
                Me.oItemTemplate = value
            End Set
        End Property
        Public Property ChildComponentTemplate() As ChildComponentTemplate
            Get
                Return Me.oChildComponentTemplate
            End Get
            Set(ByVal value As ChildComponentTemplate)
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                Me.oChildComponentTemplate = value
            End Set
        End Property
        Public Property ChildItemTemplate() As ChildItemTemplate
            Get
                Return Me.oChildItemTemplate
            End Get
            Set(ByVal value As ChildItemTemplate)
                If value Is Nothing = True Then Exit Property
                Me.ClearPayload()
                ' ChildItem is checked last in TemplateType, but after the clear no other field is
                ' set, so TemplateType reports ChildItem.
                Me.oChildItemTemplate = value
            End Set
        End Property

        ''' <summary>
        ''' Resets all five fields. Its only callers are the setters, and each assigns one field
        ''' right after it, so the object is never left empty by it.
        ''' </summary>
        Private Sub ClearPayload()

            Me.oBuildingElementTemplate = Nothing
            Me.oComponentTemplate = Nothing
            Me.oItemTemplate = Nothing
            Me.oChildComponentTemplate = Nothing
            Me.oChildItemTemplate = Nothing

        End Sub

    End Class

End Namespace
