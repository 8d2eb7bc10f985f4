Imports System.Runtime.CompilerServices
Imports System.Windows

Namespace Global.Talnotec.Silverlight.ui.Extensions
    Public Module DependencyObjectExtensions

        ''' <summary>
        ''' Sets a dependency property's value without replacing a binding on it: a bound property
        ''' takes the value through its binding (which stays in place), an unbound one is set locally.
        ''' </summary>
        <Extension()>
        Public Sub SetPropertyValuePersistingBindings(ByVal voObject As DependencyObject, ByVal voProperty As DependencyProperty, ByVal voValue As Object)
            voObject.SetCurrentValue(voProperty, voValue)
        End Sub

    End Module
End Namespace

Namespace Global.Talnotec.Silverlight.ui.Extensions
    Public Module FrameworkElementExtensions

        ''' <summary>
        ''' A name for the element made of its own name and the names of its named parents, outermost
        ''' first, joined by vSeparator; longer than vMaxLength it keeps the last vMaxLength characters.
        ''' </summary>
        <Extension()>
        Public Function GetFileNameWithParentsNames(ByVal voElement As FrameworkElement, ByVal vSeparator As String, ByVal vMaxLength As Integer) As String
            Dim loNames As New List(Of String)
            Dim loCurrent As DependencyObject = voElement
            While loCurrent IsNot Nothing
                Dim loElement = TryCast(loCurrent, FrameworkElement)
                If loElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(loElement.Name) Then loNames.Insert(0, loElement.Name)
                Dim loParent As DependencyObject = If(loElement IsNot Nothing, loElement.Parent, Nothing)
                If loParent Is Nothing Then loParent = System.Windows.Media.VisualTreeHelper.GetParent(loCurrent)
                loCurrent = loParent
            End While
            Dim vResult As String = String.Join(vSeparator, loNames)
            If vResult.Length > vMaxLength Then vResult = vResult.Substring(vResult.Length - vMaxLength)
            Return vResult
        End Function

    End Module
End Namespace
