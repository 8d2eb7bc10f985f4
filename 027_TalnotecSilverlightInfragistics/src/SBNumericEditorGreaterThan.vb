' Defines a generic numeric filter operand that keeps items whose value is strictly greater than
' the value the user enters. Both constructors pass the key, and optionally a rounding precision,
' to SBNumericEditorFilterOperand(Of T). SBFilteringExpression builds the predicate as a LINQ
' expression over T. GetIcon builds the operator glyph by parsing inline XAML each time it is
' called.
Imports System.Linq.Expressions
Imports System.Windows

Public Class SBNumericEditorGreaterThan(Of T)
    Inherits SBNumericEditorFilterOperand(Of T)

    Public Sub New(ByVal vKey As String)
        MyBase.New(vKey)
    End Sub

    Public Sub New(ByVal vKey As String, ByVal vRoundingDecimals As Integer)
        MyBase.New(vKey, vRoundingDecimals)
    End Sub

    Protected Overrides ReadOnly Property DefaultDisplayName As String
        Get
            Return "Greater Than"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiresFilteringInput As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function SBFilteringExpression(ByVal value As Object) As Expression(Of Func(Of T, Boolean))
        ' Copying the argument into a local makes the lambda capture fieldValue, so the expression
        ' tree reads the value through a closure field.
        Dim fieldValue = value
        ' Both sides go through CDec, so GetRoundedValueIF's result and the entered value are
        ' compared as Decimal. For example, 10.4 against an input of "10" gives 10.4 > 10, which
        ' is True, while 10 against "10" gives False. An input string that cannot convert to
        ' Decimal throws when the predicate is evaluated, not when it is built.
        Return Function(item As T) CDec(GetRoundedValueIF(item)) > CDec(fieldValue)
    End Function

    Protected Overrides Function GetIcon() As DataTemplate
        ' The brush is declared as a StackPanel resource so the Path's StaticResource lookup
        ' resolves inside the parsed template. The two stops at offset 0.37 create a hard colour
        ' break rather than a blend. The path data outlines a right-pointing chevron within an 8
        ' by 8 box.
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
                                                             <Path Width="8" Height="8" HorizontalAlignment="Center" Data="M 1,0 C1,0 0,1 0,1 0,1 5,4 5,4 5,4 0,7 0,7 0,7 1,8 1,8 1,8 8,4 8,4 8,4 1,0 1,0 z" Fill="{StaticResource FilterOperatorGlyphBrush}"/>
                                                         </StackPanel>
                                                     </DataTemplate>.ToString())
    End Function
End Class
