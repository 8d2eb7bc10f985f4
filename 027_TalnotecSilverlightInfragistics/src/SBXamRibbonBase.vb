Imports Infragistics.Controls.Menus
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Collections.Specialized

''' <summary>
''' An adapted version of Infragistics XamRibbon
''' which offers binding to ObservableCollection for ContextualTabs being used inside a DependencyProperty
''' </summary>
''' <remarks>
''' This class fixes a bug in the XamRibbon: ContextualTabs cannot be bound if that is meant to be done by binding
''' ObservaleCollection to a dependency property
''' </remarks>
Public Class SBXamRibbonBase
    Inherits XamRibbon

    Public Sub New()
        MyBase.New()
        ' The handler is attached only to this instance; a collection assigned later through
        ' the setter or a binding is not watched.
        SBContextualTabs = New ObservableCollection(Of XamRibbonContextualTab)()
        AddHandler SBContextualTabs.CollectionChanged, AddressOf SBContextualTabs_Changed
    End Sub

    Public Shared ReadOnly SBContextualTabsProperty As DependencyProperty = DependencyProperty.Register("SBContextualTabs", GetType(ObservableCollection(Of XamRibbonContextualTab)), GetType(SBXamRibbonBase), New PropertyMetadata(Nothing))

    Public Property SBContextualTabs() As ObservableCollection(Of XamRibbonContextualTab)
        Get
            Return CType(GetValue(SBContextualTabsProperty), ObservableCollection(Of XamRibbonContextualTab))
        End Get
        Set(value As ObservableCollection(Of XamRibbonContextualTab))
            SetValue(SBContextualTabsProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Only Add is forwarded to the base ContextualTabs; removing, replacing or clearing items
    ''' here leaves the ribbon's tabs unchanged.
    ''' </summary>
    Private Sub SBContextualTabs_Changed(sender As Object, args As NotifyCollectionChangedEventArgs)
        If args.Action = NotifyCollectionChangedAction.Add Then
            For Each item As Object In args.NewItems
                MyBase.ContextualTabs.Add(CType(item, XamRibbonContextualTab))
            Next
        End If
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler SBContextualTabs.CollectionChanged, AddressOf SBContextualTabs_Changed
        If SBContextualTabs IsNot Nothing Then
            ' The handler is already detached, so this Clear does not reach the base ribbon
            ' and its tabs stay.
            SBContextualTabs.Clear()
            SBContextualTabs = Nothing
        End If

        MyBase.Dispose(disposing)
    End Sub

End Class
