' WPF value converters that turn bound model values into display strings, Visibility values and
' Booleans for XAML bindings, plus a ContentControl that picks a DataTemplate whenever its content
' changes. Apart from the settable Reverse and VisibilityLimit properties, the converters hold no
' state, so one instance can serve many bindings. For templates, control runs from
' OnContentChanged into the overridable SelectTemplate. The letter-library subclass takes a type
' from the content, or else from its own dependency property, and maps it to one of three template
' properties. Only ShortToCheckBoxBoolConverter and DetailLevelToShortConverter hand a usable
' value back through ConvertBack.
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Controls
Imports Selranix.QuantityBrowser.Server

''' <summary>
''' Formats a numeric value as a whole number with its digits grouped in threes by spaces; null
''' becomes an empty string.
''' </summary>
Public Class DoubleToSpacedIntStringConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If value IsNot Nothing Then
            ' Each # is an optional digit and the fraction is rounded away, so 1234567.8 gives the
            ' digits 1234568 grouped as "1 234 568". Literal spaces that fall before the first
            ' digit are still emitted, which is why the result is trimmed.
            Return String.Format("{0:### ### ### ### ###}", CDbl(value)).Trim()
        Else
            Return ""
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

''' <summary>
''' Collapses the target when the value is null or exactly zero; any other number, negative ones
''' included, makes it visible.
''' </summary>
Public Class DoubleToVisibilityConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If value IsNot Nothing AndAlso CType(value, Double) <> 0 Then
            Return Visibility.Visible
        Else
            Return Visibility.Collapsed
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

''' <summary>
''' Visible for any non-null value and Collapsed for null, regardless of the value's type or
''' content.
''' </summary>
Public Class NullToIsVisibleConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim lvVisibility As Visibility = Visibility.Collapsed

        If value Is Nothing Then
            lvVisibility = Visibility.Collapsed
        Else
            lvVisibility = Visibility.Visible
        End If
        Return lvVisibility
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
''' <summary>
''' Shows the target only for a saved letter, that is, one of the three letter model types whose
''' LetterID is positive.
''' </summary>
Public Class LetterNullOrEmptyToVisibilityConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim lvVisibility As Visibility = Visibility.Collapsed

        If value IsNot Nothing Then
            ' Any other non-null object keeps ID 0 and therefore stays collapsed, the same as
            ' null.
            Dim lvLetterID As Int32 = 0
            If TypeOf value Is Server.Model.ScheduleLetter Then
                lvLetterID = DirectCast(value, Server.Model.ScheduleLetter).LetterID
            ElseIf TypeOf value Is Server.Model.ProcurementLetter Then
                lvLetterID = DirectCast(value, Server.Model.ProcurementLetter).LetterID
            ElseIf TypeOf value Is Server.Model.BudgetLetter Then
                lvLetterID = DirectCast(value, Server.Model.BudgetLetter).LetterID
            End If
            ' An ID of 0 or below collapses, so a letter that has not been given an ID yet is
            ' hidden.
            lvVisibility = IIf(lvLetterID > 0, Visibility.Visible, Visibility.Collapsed)
        End If
        Return lvVisibility
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class

''' <summary>
''' Checks whether the bound value's text is among the names in the converter parameter, optionally
''' inverted, for use with radio buttons or check boxes.
''' </summary>
Public Class EnumToBooleanConverter
    Implements IValueConverter
    ''' <summary>
    ''' When True, the match result is inverted, so the control is checked for every value not
    ''' listed in the parameter.
    ''' </summary>
    Public Property Reverse As Boolean = False

    Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert

        Dim lvIsValueInParameter As Boolean = False

        ' The parameter may list several accepted values separated by '|'. Matching uses ToString,
        ' so an enum binding must list member names, compared exactly and case-sensitively.
        If parameter.ToString().Contains("|") Then
            Dim lvParams() As String = parameter.ToString().Split("|")

            ' Every piece is compared without stopping early; one match is enough to set the flag.
            For Each lvParam As String In lvParams
                If value.ToString() = lvParam Then
                    lvIsValueInParameter = True
                End If

            Next

        Else
            lvIsValueInParameter = (value.ToString() = parameter.ToString())
        End If

        ' Acts as an exclusive-or. With Reverse False, value Budget and parameter
        ' "Budget|Procurement" gives True; with Reverse True the same input gives False and value
        ' Scheduling gives True.
        If lvIsValueInParameter <> Reverse Then
            Return True 'Checked
        Else
            Return False
        End If

    End Function

    Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

''' <summary>
''' ContentControl that reassigns ContentTemplate from SelectTemplate on every content change;
''' subclasses override SelectTemplate to choose the template.
''' </summary>
Public Class DataTemplateSelector
    Inherits System.Windows.Controls.ContentControl

    Protected Overrides Sub OnContentChanged(ByVal oldContent As Object, ByVal newContent As Object)
        MyBase.OnContentChanged(oldContent, newContent)

        ' This runs for every change, including content being set to null, so an override must
        ' accept a null item.
        Me.ContentTemplate = SelectTemplate(newContent, Me)
    End Sub

    Public Overridable Function SelectTemplate(ByVal item As Object, ByVal container As System.Windows.DependencyObject) As System.Windows.DataTemplate
        ' Returning Nothing clears ContentTemplate, so the content is shown without a template.
        Return Nothing
    End Function
End Class

Public Class LetterLibraryTypeDataTemplateSelector
    Inherits DataTemplateSelector

    ''' <summary>
    ''' The three candidate templates, normally set in XAML; whichever one is chosen is applied as
    ''' is, even when it was never set.
    ''' </summary>
    Public Property BudgetTemplate As DataTemplate
    Public Property SchedulingTemplate As DataTemplate
    Public Property ProcurementTemplate As DataTemplate

    ''' <summary>
    ''' Registered without metadata, so it starts at the enum's default value and has no change
    ''' callback. Changing it does not pick a new template until the content changes again.
    ''' </summary>
    Public Shared ReadOnly LetterLibraryTypeProperty As DependencyProperty = DependencyProperty.Register("LetterLibraryType", GetType(RIA.LetterLibraryType), GetType(LetterLibraryTypeDataTemplateSelector), Nothing)

    Public Property LetterLibraryType As RIA.LetterLibraryType
        Get
            Return CType(Me.GetValue(LetterLibraryTypeProperty), RIA.LetterLibraryType)
        End Get
        Set(value As RIA.LetterLibraryType)
            Me.SetValue(LetterLibraryTypeProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Budget, Scheduling and Procurement map to their template properties; any other type falls
    ''' back to the base and clears the template.
    ''' </summary>
    Public Overrides Function SelectTemplate(ByVal item As Object, ByVal container As System.Windows.DependencyObject) As System.Windows.DataTemplate

        Dim loLetterLibraryType As RIA.LetterLibraryType = GetLetterLibraryType(item)
        Select Case loLetterLibraryType
            Case RIA.LetterLibraryType.Budget
                Return Me.BudgetTemplate
            Case RIA.LetterLibraryType.Scheduling
                Return Me.SchedulingTemplate
            Case RIA.LetterLibraryType.Procurement
                Return Me.ProcurementTemplate
            Case Else
                Return MyBase.SelectTemplate(item, container)
        End Select

    End Function

    ''' <summary>
    ''' Content that is itself a LetterLibraryType takes priority. Null content or any other object
    ''' falls back to the LetterLibraryType property, so a view model object as content is rendered
    ''' by the property's type.
    ''' </summary>
    Private Function GetLetterLibraryType(ByVal item As Object) As RIA.LetterLibraryType

        If item Is Nothing Then
            Return Me.LetterLibraryType
        ElseIf TypeOf (item) Is RIA.LetterLibraryType Then
            Return CType(item, RIA.LetterLibraryType)
        Else
            Return Me.LetterLibraryType
        End If

    End Function

End Class

''' <summary>
''' Returns True only when the bound sum level is Component; the companion converter below does the
''' same for Resource.
''' </summary>
Public Class IsLetterQuantitySumLevelComponentConverter
    Implements IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Return DirectCast(value, RIA.LetterQuantitySumLevel) = RIA.LetterQuantitySumLevel.Component
    End Function
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
Public Class IsLetterQuantitySumLevelResourceConverter
    Implements IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Return DirectCast(value, RIA.LetterQuantitySumLevel) = RIA.LetterQuantitySumLevel.Resource
    End Function
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
''' <summary>
''' Turns a procurement detail level into its localized display text.
''' </summary>
Public Class ProcurementLetterDetailLevelDisplayTextConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' Null passes through as null, while any string, including one holding a number, yields an
        ' empty string instead of being parsed.
        If value Is Nothing Then
            Return Nothing
        ElseIf TypeOf (value) Is String Then
            Return ""
        Else
            ' Other values are converted to Int16 and read as the detail-level enum. A number
            ' matching neither Component nor Resource leaves the empty string.
            Dim loDetailLevel As ProcurementLetterDetailLevelEnum = CType(value, Int16)
            Dim vlReturnValue As String = ""

            Select Case loDetailLevel
                Case ProcurementLetterDetailLevelEnum.Component
                    vlReturnValue = My.Resources.ProdStrings.String122
                Case ProcurementLetterDetailLevelEnum.Resource
                    vlReturnValue = My.Resources.ProdStrings.String123
            End Select

            Return vlReturnValue
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class
''' <summary>
''' Maps each of the four publish states to its localized text; any other value yields an empty
''' string.
''' </summary>
Public Class PublishToTCMCostControlStateToTextConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim vlReturnValue As String = ""
        Select Case CType(value, Global.Selranix.QuantityBrowser.Server.RIA.ProjectPublishToTCMCostControlState)
            Case Global.Selranix.QuantityBrowser.Server.RIA.ProjectPublishToTCMCostControlState.NotPublished
                vlReturnValue = My.Resources.ProdStrings.TCMCostControlStateNotPublished
            Case Global.Selranix.QuantityBrowser.Server.RIA.ProjectPublishToTCMCostControlState.PublishDisabled
                vlReturnValue = My.Resources.ProdStrings.TCMCostControlStatePublishDisabled
            Case Global.Selranix.QuantityBrowser.Server.RIA.ProjectPublishToTCMCostControlState.PublishedFromProduction
                vlReturnValue = My.Resources.ProdStrings.TCMCostControlStatePublishedFromProduction
            Case Global.Selranix.QuantityBrowser.Server.RIA.ProjectPublishToTCMCostControlState.UnpublishedFromProduction
                vlReturnValue = My.Resources.ProdStrings.TCMCostControlStateUnPublishedFromProduction
            Case Else
                'Do nothing
        End Select
        Return vlReturnValue
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class

''' <summary>
''' Gives the localized filter text for the InProgress and Completed procurement letter states.
''' </summary>
Public Class ProcurementLetterStateToFilterStringConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim vlReturnValue As String = ""

        Dim voValue As Int16 = 0

        ' The value is passed as text, so anything that does not parse as a 16-bit integer, or
        ' parses to another state, yields an empty string.
        If Int16.TryParse(value, voValue) Then
            Select Case voValue
                Case Server.RIA.ProcurementLetterStateEnum.InProgress
                    vlReturnValue = My.Resources.ProdStrings.String124
                Case Server.RIA.ProcurementLetterStateEnum.Completed
                    vlReturnValue = My.Resources.ProdStrings.String125
            End Select
        End If

        Return vlReturnValue

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class
''' <summary>
''' Shows the target only when the bound value equals the upkeep setting named by the parameter.
''' </summary>
Public Class ProcurementUpkeepSettingsToVisiblityConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' The parameter is converted to Int32 first, so a XAML string such as "2" works; bound
        ' value 2 is then Visible and any other value Collapsed.
        Dim lvUpkeepSettings As ProcurementUpkeepSettings = CType(CType(parameter, System.Int32), ProcurementUpkeepSettings)
        Return If(CType(value, System.Int32) = (lvUpkeepSettings), Visibility.Visible, Visibility.Collapsed)
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

''' <summary>
''' Visible when the bound collection holds more than VisibilityLimit items, otherwise Collapsed; a
''' null value collapses.
''' </summary>
Public Class CountToVisibilityConverter
    Implements System.Windows.Data.IValueConverter
    ''' <summary>
    ''' With the default of 0, any non-empty collection is visible; a limit of 2 needs at least
    ''' three items.
    ''' </summary>
    Public Property VisibilityLimit As Integer = 0

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If value IsNot Nothing Then
            Dim vlEnumerable As System.Collections.IEnumerable = TryCast(value, System.Collections.IEnumerable)
            Dim vlCount As Integer = 0
            For Each child In vlEnumerable
                vlCount += 1
                ' Returns as soon as the limit is passed, so a large or lazily produced sequence
                ' is not enumerated to the end.
                If vlCount > VisibilityLimit Then
                    Return System.Windows.Visibility.Visible
                End If
            Next
        End If
        Return System.Windows.Visibility.Collapsed
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

''' <summary>
''' Passes the value through unchanged in both directions.
''' </summary>
Public Class DetailLevelToShortConverter
    Implements System.Windows.Data.IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Return value
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return value
    End Function

End Class

''' <summary>
''' Maps a 16-bit flag to a checkbox state and back: only 1 means checked.
''' </summary>
Public Class ShortToCheckBoxBoolConverter
    Implements System.Windows.Data.IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim lvValue As Int16 = 0

        If value Is Nothing Then
            lvValue = 0
        ElseIf TypeOf value Is Int16 Then
            ' Values of other types go through their text form, so an Int32 1 or the string "1"
            ' also count as checked; text that does not parse counts as 0.
            lvValue = CShort(value)
        ElseIf Not Int16.TryParse(CStr(value), lvValue) Then
            lvValue = 0
        End If

        ' Any number other than 1, including 2 or -1, gives an unchecked box.
        Return lvValue = 1
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Dim lvChecked As Boolean = False

        ' Only a real Boolean True stores 1; False, null or any other type stores 0.
        If value IsNot Nothing AndAlso TypeOf value Is Boolean Then
            lvChecked = CBool(value)
        End If

        If lvChecked Then
            Return CShort(1)
        Else
            Return CShort(0)
        End If
    End Function

End Class
