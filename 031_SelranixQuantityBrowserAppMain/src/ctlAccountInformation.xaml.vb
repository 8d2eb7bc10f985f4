' A user control whose only added state is the Boolean dependency property CanChangeEmail, so
' markup can bind or style it like any built-in property.
Imports System.Windows
Imports Infragistics.Controls.Editors

Partial Public Class ctlAccountInformation
    Inherits System.Windows.Controls.UserControl

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' It is registered with no metadata, so its default is False and no change callback runs when
    ''' it is set.
    ''' </summary>
    Public Shared ReadOnly CanChangeEmailProperty As DependencyProperty = DependencyProperty.Register("CanChangeEmail", GetType(Boolean), GetType(ctlAccountInformation), Nothing)

    Public Property CanChangeEmail() As Boolean
        Get
            Return DirectCast(GetValue(CanChangeEmailProperty), Boolean)
        End Get
        Set(ByVal value As Boolean)
            SetValue(CanChangeEmailProperty, value)
        End Set
    End Property
End Class
