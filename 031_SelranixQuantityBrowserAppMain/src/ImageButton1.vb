' A Button subclass that holds four image sources as bindable dependency properties, one each for
' the normal, hover, pressed and disabled looks. The class adds no logic of its own: nothing here
' reacts to mouse or enabled state or chooses among the images. Each property is only a stored
' value for whatever style or template reads it.
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media

Public Class ImageButton1
    Inherits Button

    ''' <summary>
    ''' Each registration passes Nothing as its metadata, so every image defaults to Nothing and a
    ''' change triggers no callback.
    ''' </summary>
    Public Shared ReadOnly NormalImageProperty As System.Windows.DependencyProperty = System.Windows.DependencyProperty.Register("NormalImage", GetType(System.Windows.Media.ImageSource), GetType(ImageButton1), Nothing)
    Public Shared ReadOnly HoverImageProperty As System.Windows.DependencyProperty = System.Windows.DependencyProperty.Register("HoverImage", GetType(System.Windows.Media.ImageSource), GetType(ImageButton1), Nothing)
    Public Shared ReadOnly PressedImageProperty As System.Windows.DependencyProperty = System.Windows.DependencyProperty.Register("PressedImage", GetType(System.Windows.Media.ImageSource), GetType(ImageButton1), Nothing)
    Public Shared ReadOnly DisabledImageProperty As System.Windows.DependencyProperty = System.Windows.DependencyProperty.Register("DisabledImage", GetType(System.Windows.Media.ImageSource), GetType(ImageButton1), Nothing)

    ''' <summary>
    ''' The wrapper properties only forward to GetValue and SetValue, so bindings and styles that
    ''' set the dependency property directly bypass them.
    ''' </summary>
    Public Property NormalImage() As System.Windows.Media.ImageSource
        Get
            Return GetValue(NormalImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            SetValue(NormalImageProperty, value)
        End Set
    End Property

    Public Property HoverImage() As System.Windows.Media.ImageSource
        Get
            Return GetValue(HoverImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            SetValue(HoverImageProperty, value)
        End Set
    End Property

    Public Property PressedImage() As System.Windows.Media.ImageSource
        Get
            Return GetValue(PressedImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            SetValue(PressedImageProperty, value)
        End Set
    End Property

    Public Property DisabledImage() As System.Windows.Media.ImageSource
        Get
            Return GetValue(DisabledImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            SetValue(DisabledImageProperty, value)
        End Set
    End Property

End Class
