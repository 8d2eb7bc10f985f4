' Provides a reusable WPF user control for editing a list, exposing the list, the selected item,
' an item template and three commands as dependency properties that a host can bind. Each add,
' edit or delete click follows the same path: the matching event is raised first, then the bound
' command, if any, runs with the current SelectedItem as its parameter. The control keeps no state
' of its own beyond those property values.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media.Animation

''' <summary>
''' All data reaches the control through the dependency properties below, and each of them defaults
''' to Nothing.
''' </summary>
Public Class ctlListEditor
    Inherits UserControl

#Region "    Constructors"

    ''' <summary>
    ''' InitializeComponent loads the control's markup and must run before any element named in it
    ''' is used.
    ''' </summary>
    Public Sub New()
       
        InitializeComponent()

    End Sub

#End Region

#Region "    Properties"

    ' Declare ItemsSource property.
    Public Shared ReadOnly ItemsSourceProperty As DependencyProperty = DependencyProperty.Register( _
        "ItemsSource", _
        GetType(IEnumerable), _
        GetType(ctlListEditor), _
        New PropertyMetadata(Nothing))

    ' Implement ItemsSource property.
    Public Property ItemsSource() As IEnumerable
        Get
            ' WPF bindings and styles read and write the registered property directly rather than
            ' through this wrapper, so logic added to a Get or Set here would be skipped, and the
            ' metadata has no change callback.
            Return DirectCast(GetValue(ItemsSourceProperty), IEnumerable)
        End Get
        Set(ByVal value As IEnumerable)
            SetValue(ItemsSourceProperty, value)
        End Set
    End Property

    ' Declare SelectedItem property.
    Public Shared ReadOnly SelectedItemProperty As DependencyProperty = DependencyProperty.Register( _
        "SelectedItem", _
        GetType(Object), _
        GetType(ctlListEditor), _
        New PropertyMetadata(Nothing))

    ' Implement SelectedItem property.
    Public Property SelectedItem() As Object
        Get
            ' This is Nothing when no item is selected, and the handlers below pass that value
            ' unchanged to CanExecute and Execute.
            Return GetValue(SelectedItemProperty)
        End Get
        Set(ByVal value As Object)
            SetValue(SelectedItemProperty, value)
        End Set
    End Property

    ' Declare ItemTemplate property.
    Public Shared ReadOnly ItemTemplateProperty As DependencyProperty = DependencyProperty.Register( _
        "ItemTemplate", _
        GetType(DataTemplate), _
        GetType(ctlListEditor), _
        New PropertyMetadata(Nothing))

    ' Implement ItemTemplate property.
    Public Property ItemTemplate() As DataTemplate
        Get
            Return DirectCast(GetValue(ItemTemplateProperty), DataTemplate)
        End Get
        Set(ByVal value As DataTemplate)
            SetValue(ItemTemplateProperty, value)
        End Set
    End Property

    ' Declare AddCommand property.
    Public Shared ReadOnly AddCommandProperty As DependencyProperty = DependencyProperty.Register( _
        "AddCommand", _
        GetType(ICommand), _
        GetType(ctlListEditor), _
        New PropertyMetadata(Nothing))

    ' Implement AddCommand property.
    Public Property AddCommand() As ICommand
        Get
            Return DirectCast(GetValue(AddCommandProperty), ICommand)
        End Get
        Set(ByVal value As ICommand)
            SetValue(AddCommandProperty, value)
        End Set
    End Property

    ' Declare EditCommand property.
    Public Shared ReadOnly EditCommandProperty As DependencyProperty = DependencyProperty.Register( _
        "EditCommand", _
        GetType(ICommand), _
        GetType(ctlListEditor), _
        New PropertyMetadata(Nothing))

    ' Implement EditCommand property.
    Public Property EditCommand() As ICommand
        Get
            Return DirectCast(GetValue(EditCommandProperty), ICommand)
        End Get
        Set(ByVal value As ICommand)
            SetValue(EditCommandProperty, value)
        End Set
    End Property

    ' Declare DeleteCommand property.
    Public Shared ReadOnly DeleteCommandProperty As DependencyProperty = DependencyProperty.Register( _
        "DeleteCommand", _
        GetType(ICommand), _
        GetType(ctlListEditor), _
        New PropertyMetadata(Nothing))

    ' Implement DeleteCommand property.
    Public Property DeleteCommand() As ICommand
        Get
            Return DirectCast(GetValue(DeleteCommandProperty), ICommand)
        End Get
        Set(ByVal value As ICommand)
            SetValue(DeleteCommandProperty, value)
        End Set
    End Property

#End Region

#Region "    Events"

    ''' <summary>
    ''' Each event passes on the sender and arguments its click handler received, so the sender is
    ''' not necessarily this control.
    ''' </summary>
    Public Event AddClicked As RoutedEventHandler
    Public Event EditClicked As RoutedEventHandler
    Public Event DeleteClicked As RoutedEventHandler

#End Region

#Region "    Event Handlers"

    ''' <summary>
    ''' AddClicked is raised before AddCommand runs, so subscribers see the click even when no
    ''' command is bound or CanExecute returns False, and the command receives SelectedItem even for
    ''' an add.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Raise event.
        RaiseEvent AddClicked(sender, e)

        ' Execute Add command.
        If (Not AddCommand Is Nothing) AndAlso AddCommand.CanExecute(SelectedItem) Then
            AddCommand.Execute(SelectedItem)
        End If

    End Sub

    ''' <summary>
    ''' A command that rejects Nothing in CanExecute stays idle when nothing is selected, while
    ''' EditClicked is still raised.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Raise event.
        RaiseEvent EditClicked(sender, e)

        ' Execute Edit command.
        If (Not EditCommand Is Nothing) AndAlso EditCommand.CanExecute(SelectedItem) Then
            EditCommand.Execute(SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' The control never removes anything from ItemsSource itself, so a bound DeleteCommand must
    ''' change the collection.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Raise event.
        RaiseEvent DeleteClicked(sender, e)

        ' Execute Delete command.
        If (Not DeleteCommand Is Nothing) AndAlso DeleteCommand.CanExecute(SelectedItem) Then
            DeleteCommand.Execute(SelectedItem)
        End If
    End Sub

#End Region

End Class
