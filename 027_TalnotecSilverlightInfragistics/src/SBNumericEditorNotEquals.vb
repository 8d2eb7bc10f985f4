''' <summary>
''' Defines a generic numeric filter operand that keeps items whose value differs from the value the
''' user enters. Unlike its greater-than and less-than siblings, the key-only constructor chains to
''' the two-argument one with a rounding value of -1, so every instance reaches the base constructor
''' through the same path. SBFilteringExpression captures the entered value and returns an
''' expression tree over T comparing it as Decimal. GetIcon parses inline XAML into a DataTemplate
''' on each call.
''' </summary>
Public Class SBNumericEditorNotEquals(Of T)
    Inherits SBNumericEditorFilterOperand(Of T)

    Public Sub New(ByVal vKey As String)
        ' This constructor passes -1 as the rounding argument explicitly, where the sibling
        ' operands call the base's single-argument constructor instead.
        Me.New(vKey, -1)
    End Sub

    Public Sub New(ByVal vKey As String, ByVal vRoundingDecimals As Integer)
        MyBase.New(vKey, vRoundingDecimals)
    End Sub

    Protected Overrides ReadOnly Property DefaultDisplayName As String
        Get
            Return "Not Equals"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiresFilteringInput As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function SBFilteringExpression(ByVal value As Object) As System.Linq.Expressions.Expression(Of System.Func(Of T, Boolean))
        Dim fieldValue = value
        ' The comparison uses Decimal inequality, which compares numeric values and ignores scale.
        ' So a value of 3.00 against an input of "3" is equal and yields False, while 3.01 yields
        ' True. An input CDec cannot convert throws when the predicate is evaluated.
        Return Function(item As T) CDec(GetRoundedValueIF(item)) <> CDec(fieldValue)
    End Function

    Protected Overrides Function GetIcon() As System.Windows.DataTemplate
        ' The path is taller than the siblings' glyphs, 8 by 11, and has no HorizontalAlignment
        ' set. It draws two horizontal bars crossed by a slash that reaches from the top right to
        ' the bottom left, filled with the same locally declared gradient brush.
        Return System.Windows.Markup.XamlReader.Parse(<DataTemplate xmlns="http://schemas.microsoft.com/client/2007" 
                                                        xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml">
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
                                                               <Path Width="8" Height="11" Data="M 0,3 C0,3 0,5 0,5 0,5 3,5 3,5 3,5 2,6 2,6 2,6 0,6 0,6 0,6 0,8 0,8 0,8 1.7,8 1.7,8 1.7,8 0,11 0,11 0,11 2,11 2,11 2,11 3.7,8 3.7,8 3.7,8 8,8 8,8 8,8 8,6 8,6 8,6 4,6 4,6 4,6 5.275,5 5.275,5 5.275,5 8,5 8,5 8,5 8,3 8,3 8,3 6.365,3 6.365,3 6.365,3 8,0 8,0 8,0 6,0 6,0 6,0 4.365,3 4.365,3 4.365,3 0,3 0,3 z" Fill="{StaticResource FilterOperatorGlyphBrush}"/>
                                                           </StackPanel>
                                                       </DataTemplate>.ToString())
    End Function
End Class
