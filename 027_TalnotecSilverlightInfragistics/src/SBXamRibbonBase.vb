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
        ' The handler is attached by the property changed callback, so a collection assigned
        ' later through the setter or a binding is watched as well.
        SBContextualTabs = New ObservableCollection(Of XamRibbonContextualTab)()
    End Sub

    Public Shared ReadOnly SBContextualTabsProperty As DependencyProperty = DependencyProperty.Register("SBContextualTabs", GetType(ObservableCollection(Of XamRibbonContextualTab)), GetType(SBXamRibbonBase), New PropertyMetadata(Nothing, AddressOf OnSBContextualTabsChanged))

    Private Shared Sub OnSBContextualTabsChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim ribbon As SBXamRibbonBase = CType(d, SBXamRibbonBase)
        Dim oldTabs As ObservableCollection(Of XamRibbonContextualTab) = TryCast(e.OldValue, ObservableCollection(Of XamRibbonContextualTab))
        Dim newTabs As ObservableCollection(Of XamRibbonContextualTab) = TryCast(e.NewValue, ObservableCollection(Of XamRibbonContextualTab))
        If oldTabs IsNot Nothing Then
            RemoveHandler oldTabs.CollectionChanged, AddressOf ribbon.SBContextualTabs_Changed
            For Each tab As XamRibbonContextualTab In oldTabs
                ribbon.ContextualTabs.Remove(tab)
            Next
        End If
        If newTabs IsNot Nothing Then
            For Each tab As XamRibbonContextualTab In newTabs
                ribbon.ContextualTabs.Add(tab)
            Next
            AddHandler newTabs.CollectionChanged, AddressOf ribbon.SBContextualTabs_Changed
        End If
    End Sub

    Public Property SBContextualTabs() As ObservableCollection(Of XamRibbonContextualTab)
        Get
            Return CType(GetValue(SBContextualTabsProperty), ObservableCollection(Of XamRibbonContextualTab))
        End Get
        Set(value As ObservableCollection(Of XamRibbonContextualTab))
            SetValue(SBContextualTabsProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Adding, removing, replacing and clearing items are forwarded to the base ContextualTabs.
    ''' </summary>
    Private Sub SBContextualTabs_Changed(sender As Object, args As NotifyCollectionChangedEventArgs)
        If args.Action = NotifyCollectionChangedAction.Reset Then
            MyBase.ContextualTabs.Clear()
            For Each item As Object In CType(sender, ObservableCollection(Of XamRibbonContextualTab))
                MyBase.ContextualTabs.Add(CType(item, XamRibbonContextualTab))
            Next
            Return
        End If
        If args.OldItems IsNot Nothing Then
            For Each item As Object In args.OldItems
                MyBase.ContextualTabs.Remove(CType(item, XamRibbonContextualTab))
            Next
        End If
        If args.NewItems IsNot Nothing Then
            For Each item As Object In args.NewItems
                MyBase.ContextualTabs.Add(CType(item, XamRibbonContextualTab))
            Next
        End If
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If SBContextualTabs IsNot Nothing Then
            RemoveHandler SBContextualTabs.CollectionChanged, AddressOf SBContextualTabs_Changed
            ' The handler is already detached, so this Clear does not reach the base ribbon
            ' and its tabs stay.
            SBContextualTabs.Clear()
            SBContextualTabs = Nothing
        End If

        MyBase.Dispose(disposing)
    End Sub

End Class
