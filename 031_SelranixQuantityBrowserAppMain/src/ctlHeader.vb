Imports System.Windows.Data
Imports System.Windows.Media.Imaging

''' <summary>
''' The page header: the page title over its background image.
''' </summary>
Public Class ctlHeader
    Inherits UserControl

    ''' <summary>
    ''' The default is "", so the bound title text is empty rather than null until a page sets it.
    ''' </summary>
    Public Shared ReadOnly TitleProperty As DependencyProperty = DependencyProperty.Register("Title", GetType(String), GetType(ctlHeader), New PropertyMetadata(""))
    ''' <summary>
    ''' The default is Nothing, so the image shows nothing and the title stands alone until a page
    ''' sets an image.
    ''' </summary>
    Public Shared ReadOnly BackgroundImageProperty As DependencyProperty = DependencyProperty.Register("BackgroundImage", GetType(ImageSource), GetType(ctlHeader), New PropertyMetadata(Nothing))

    Public Sub New()
        Dim loImage As New Image With {.Stretch = Stretch.UniformToFill}
        ' Source = Me binds to this control's own properties, not to the DataContext, so the
        ' header shows only what is set on the control itself.
        loImage.SetBinding(Image.SourceProperty, New Binding("BackgroundImage") With {.Source = Me})
        Dim loTitle As New TextBlock With {.FontSize = 20, .Margin = New Thickness(20, 10, 20, 10), .VerticalAlignment = VerticalAlignment.Center}
        loTitle.SetBinding(TextBlock.TextProperty, New Binding("Title") With {.Source = Me})
        Dim loGrid As New Grid
        ' The image is added before the title so that, sharing the grid's one cell, the title is
        ' drawn on top of it.
        loGrid.Children.Add(loImage)
        loGrid.Children.Add(loTitle)
        Me.Content = loGrid
    End Sub

    Public Property Title As String
        Get
            Return CStr(GetValue(TitleProperty))
        End Get
        Set(value As String)
            SetValue(TitleProperty, value)
        End Set
    End Property

    Public Property BackgroundImage As ImageSource
        Get
            Return CType(GetValue(BackgroundImageProperty), ImageSource)
        End Get
        Set(value As ImageSource)
            SetValue(BackgroundImageProperty, value)
        End Set
    End Property
End Class
