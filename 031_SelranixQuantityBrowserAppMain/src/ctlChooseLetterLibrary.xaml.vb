' A user control that exposes six string dependency properties: label texts, an info text, a class
' value and the combo box display member path. Each has a built-in default that markup can
' override or bind. The CLR properties only read and write those dependency properties. Clicking
' btnShowLetters calls ShowLetters, which opens the xdlgLetters element.
Imports System.Windows
Imports Infragistics.Controls.Menus
Imports Talnotec.Silverlight.MVVM

Partial Public Class ctlChooseLetterLibrary
    Inherits System.Windows.Controls.UserControl

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Each PropertyMetadata holds the value returned until something sets the property. Passing
    ''' this control's type as the owner scopes the registered name to ctlChooseLetterLibrary.
    ''' </summary>
    Public Shared ReadOnly InfoTextProperty As DependencyProperty = DependencyProperty.Register("InfoText", GetType(String), GetType(ctlChooseLetterLibrary), New PropertyMetadata("Tekstiä..."))
    Public Shared ReadOnly ProjectLabelTextProperty As DependencyProperty = DependencyProperty.Register("ProjectLabelText", GetType(String), GetType(ctlChooseLetterLibrary), New PropertyMetadata("Hanke"))
    Public Shared ReadOnly ClassLabelTextProperty As DependencyProperty = DependencyProperty.Register("ClassLabelText", GetType(String), GetType(ctlChooseLetterLibrary), New PropertyMetadata("Puitelaskelmaluokka"))
    Public Shared ReadOnly LetterLibraryClassProperty As DependencyProperty = DependencyProperty.Register("LetterLibraryClass", GetType(String), GetType(ctlChooseLetterLibrary), New PropertyMetadata("Aikataulu"))
    Public Shared ReadOnly NameLabelTextProperty As DependencyProperty = DependencyProperty.Register("NameLabelText", GetType(String), GetType(ctlChooseLetterLibrary), New PropertyMetadata("Puitelaskelmanimikkeistö"))
    ''' <summary>
    ''' This defaults to "Name". Callers whose combo items expose their text under another member
    ''' must set it, or the items will not display that text.
    ''' </summary>
    Public Shared ReadOnly ComboDisplayMemberPathProperty As DependencyProperty = DependencyProperty.Register("ComboDisplayMemberPath", GetType(String), GetType(ctlChooseLetterLibrary), New PropertyMetadata("Name"))
    ''' <summary>
    ''' These wrappers go through GetValue and SetValue. Bindings and styles write the dependency
    ''' property directly and skip these setters, so any logic added here would not run for them.
    ''' </summary>
    Public Property InfoText() As String
        Get
            Return CType(GetValue(InfoTextProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(InfoTextProperty, value)
        End Set
    End Property
    Public Property ProjectLabelText() As String
        Get
            Return CType(GetValue(ProjectLabelTextProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(ProjectLabelTextProperty, value)
        End Set
    End Property
    Public Property ClassLabelText() As String
        Get
            Return CType(GetValue(ClassLabelTextProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(ClassLabelTextProperty, value)
        End Set
    End Property
    Public Property LetterLibraryClass() As String
        Get
            Return CType(GetValue(LetterLibraryClassProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(LetterLibraryClassProperty, value)
        End Set
    End Property
    Public Property NameLabelText() As String
        Get
            Return CType(GetValue(NameLabelTextProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(NameLabelTextProperty, value)
        End Set
    End Property
    Public Property ComboDisplayMemberPath() As String
        Get
            Return CType(GetValue(ComboDisplayMemberPathProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(ComboDisplayMemberPathProperty, value)
        End Set
    End Property
    
  
    ''' <summary>
    ''' Each call invokes Show on xdlgLetters. What a repeated call does while the dialog is already
    ''' open depends on that element.
    ''' </summary>
    Private Sub ShowLetters()
        xdlgLetters.Show()
    End Sub

    ''' <summary>
    ''' The Handles clause wires this handler to the Click event of btnShowLetters, so the markup
    ''' needs no event attribute.
    ''' </summary>
    Private Sub btnShowLetters_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnShowLetters.Click
        ShowLetters()
    End Sub
End Class
