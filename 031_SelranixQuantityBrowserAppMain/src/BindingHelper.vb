' Dependency object that holds one untyped Target value in a registered dependency property, so
' any object can serve as a bindable property value.
Imports System.Windows

Public Class BindingHelper
    Inherits DependencyObject
    Public Shared ReadOnly TargetProperty As DependencyProperty = DependencyProperty.Register("Target", GetType(Object), GetType(BindingHelper), Nothing)


    Public Property Target() As Object
        Get
            Return Me.GetValue(TargetProperty)
        End Get
        Set(ByVal value As Object)
            Me.SetValue(TargetProperty, value)
        End Set
    End Property
End Class
