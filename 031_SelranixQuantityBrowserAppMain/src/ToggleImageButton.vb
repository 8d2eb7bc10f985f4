' A Button that carries four image sources, one each for the normal, hover, pressed and disabled
' look. Each image is a dependency property, so it can be set in XAML, styled or bound, and a
' control template can bind to whichever image fits the current state. The class itself contains
' no logic that switches between the images.
Imports System.Windows

Public Class ToggleImageButton : Inherits System.Windows.Controls.Button

    ''' <summary>
    ''' Registered with no metadata, so the default is Nothing and no callback runs when the value
    ''' changes. The registered name must stay "NormalImage" to match the wrapper property for XAML
    ''' use.
    ''' </summary>
    Public Shared ReadOnly NormalImageProperty As DependencyProperty = DependencyProperty.Register("NormalImage", _
                                                                                                    GetType(System.Windows.Media.ImageSource), _
                                                                                                    GetType(ToggleImageButton), _
                                                                                                    Nothing)

    ''' <summary>
    ''' The same pattern holds for the hover, pressed and disabled properties below: each has a null
    ''' default and a name that matches its wrapper property.
    ''' </summary>
    Public Shared ReadOnly HoverImageProperty As DependencyProperty = DependencyProperty.Register("HoverImage", _
                                                                                                  GetType(System.Windows.Media.ImageSource), _
                                                                                                  GetType(ToggleImageButton), _
                                                                                                  Nothing)

    Public Shared ReadOnly PressedImageProperty As DependencyProperty = DependencyProperty.Register("PressedImage", _
                                                                                                    GetType(System.Windows.Media.ImageSource), _
                                                                                                    GetType(ToggleImageButton), _
                                                                                                    Nothing)

    Public Shared ReadOnly DisabledImageProperty As DependencyProperty = DependencyProperty.Register("DisabledImage", _
                                                                                                  GetType(System.Windows.Media.ImageSource), _
                                                                                                  GetType(ToggleImageButton), _
                                                                                                  Nothing)

    ''' <summary>
    ''' Wrappers must only call GetValue and SetValue, because XAML and bindings set dependency
    ''' properties directly and would skip any extra logic placed here.
    ''' </summary>
    Public Property NormalImage() As System.Windows.Media.ImageSource
        Get
            Return Me.GetValue(NormalImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            Me.SetValue(NormalImageProperty, value)
        End Set
    End Property

    Public Property HoverImage() As System.Windows.Media.ImageSource
        Get
            Return Me.GetValue(HoverImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            Me.SetValue(HoverImageProperty, value)
        End Set
    End Property

    Public Property PressedImage() As System.Windows.Media.ImageSource
        Get
            Return Me.GetValue(PressedImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            Me.SetValue(PressedImageProperty, value)
        End Set
    End Property

    Public Property DisabledImage() As System.Windows.Media.ImageSource
        Get
            Return Me.GetValue(DisabledImageProperty)
        End Get
        Set(value As System.Windows.Media.ImageSource)
            Me.SetValue(DisabledImageProperty, value)
        End Set
    End Property

End Class
