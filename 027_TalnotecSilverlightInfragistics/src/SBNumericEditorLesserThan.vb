''' <summary>
''' Defines a generic numeric filter operand that keeps items whose value is strictly less than the
''' value the user enters. It mirrors SBNumericEditorGreaterThan: the same constructors forward the
''' key and optional rounding precision to SBNumericEditorFilterOperand(Of T), and
''' RequiresFilteringInput is likewise True. Only the comparison operator, the display name and the
''' glyph differ. The predicate is returned as an expression tree over T, and the icon is parsed
''' from inline XAML on every call.
''' </summary>
Public Class SBNumericEditorLesserThan(Of T)
    Inherits SBNumericEditorFilterOperand(Of T)

    Public Sub New(ByVal vKey As String)
        MyBase.New(vKey)
    End Sub

    Public Sub New(ByVal vKey As String, ByVal vRoundingDecimals As Integer)
        MyBase.New(vKey, vRoundingDecimals)
    End Sub

    Protected Overrides ReadOnly Property DefaultDisplayName As String
        Get
            Return "Less Than"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiresFilteringInput As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function SBFilteringExpression(ByVal value As Object) As System.Linq.Expressions.Expression(Of System.Func(Of T, Boolean))
        Dim fieldValue = value
        ' Both sides are converted with CDec, so the comparison runs on Decimal. For example, 9.99
        ' against an input of "10" gives 9.99 < 10, which is True, while an equal value gives
        ' False. An input that CDec cannot convert throws when the predicate is evaluated.
        Return Function(item As T) CDec(GetRoundedValueIF(item)) < CDec(fieldValue)
    End Function

    Protected Overrides Function GetIcon() As System.Windows.DataTemplate
        ' The glyph reuses the same gradient brush, declared as a local resource so StaticResource
        ' resolves within the template. This path is the horizontal mirror of the greater-than
        ' chevron, pointing left in an 8 by 8 box.
        Return System.Windows.Markup.XamlReader.Parse(<DataTemplate xmlns="http://schemas.microsoft.com/client/2007" xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml">
                                                         <StackPanel>
                                                             <StackPanel.Resources>
                                                                 <LinearGradientBrush x:Key="FilterOperatorGlyphBrush" StartPoint="0,0" EndPoint="0,1">
                                                                     <LinearGradientBrush.GradientStops>
                                                                         <GradientStopCollection>
                                                                             <GradientStop Offset="0" Color="#FFa3aeb9"/>
                                                                             <GradientStop Offset="0.37" Color="#FF8399a9"/>
                                                                             <GradientStop Offset="0.370" Color="#FF718597"/>
                                                                             <GradientStop Offset="1" Color="#FF617583"/>
                                                                         </GradientStopCollection>
                                                                     </LinearGradientBrush.GradientStops>
                                                                 </LinearGradientBrush>
                                                             </StackPanel.Resources>
                                                             <Path Width="8" Height="8" HorizontalAlignment="Center" Data="M 7,0 C7,0 8,1 8,1 8,1 3,4 3,4 3,4 8,7 8,7 8,7 7,8 7,8 7,8 0,4 0,4 0,4 7,0 7,0 z" Fill="{StaticResource FilterOperatorGlyphBrush}"/>
                                                         </StackPanel>
                                                     </DataTemplate>.ToString())
    End Function
End Class
