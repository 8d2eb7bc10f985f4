Imports System
Imports System.Collections.Generic
Imports System.Linq.Expressions
Imports System.Windows
Imports System.Windows.Markup
Imports System.Xml.Linq

''' <summary>
''' This operand builds a Linq ready version of the Less Than or Equals filtering expression
''' for numeric values.</summary>
Public Class SBNumericEditorLesserOrEquals(Of T)
    Inherits SBNumericEditorFilterOperand(Of T)

#Region "Constructors"

#Region "Ctor(1)"

    ''' <summary>
    ''' Creates a new instance of SBNumericEditorLesserOrEquals
    ''' </summary>
    ''' <param name="vKey">Specifies a key that can be used to store the unique key in a dictionary or the like.</param>
    Public Sub New(ByVal vKey As String)
        MyBase.New(vKey)
    End Sub

#End Region 'Ctor(1)

#Region "Ctor(2)"

    ''' <summary>
    ''' Creates a new instance of SBNumericEditorLesserOrEquals
    ''' </summary>
    ''' <param name="vKey">Specifies a key that can be used to store the unique key in a dictionary or the like.</param>
    ''' <param name="vRoundingDecimals">Number of decimals to round the value of input and field</param>
    Public Sub New(ByVal vKey As String, ByVal vRoundingDecimals As Integer)
        MyBase.New(vKey, vRoundingDecimals)
    End Sub

#End Region 'Ctor(2)

#End Region 'Constructors

#Region "Properties"

#Region "DefaultDisplayName"

    ''' <summary>
    ''' Returns the string displayed by the FilterOperatorDropdown for this filter operand when it doesn't specify a display name.
    ''' </summary>
    Protected Overrides ReadOnly Property DefaultDisplayName() As String
        Get
            Return "Less Than or Equals"
        End Get
    End Property

#End Region 'DefaultDisplayName

#Region "RequiresFilteringInput"

    ''' <summary>
    ''' Gets whether the operator requires the user to enter filtering input. The default implementation of this property returns true.
    ''' </summary>
    Public Overrides ReadOnly Property RequiresFilteringInput() As Boolean
        Get
            ' The predicate always converts the user's value with CDec, so the operand cannot
            ' work without input.
            Return True
        End Get
    End Property

#End Region 'RequiresFilteringInput

#End Region 'Properties

#Region "Methods"

#Region "SBFilteringExpression(Protected)"

    ''' <summary>
    ''' Creates and returns a <see href="http://msdn.microsoft.com/en-us/library/bb397951.aspx">LambdaExpression</see> that you can use as a predicate for a
    '''  <see href="http://msdn.microsoft.com/en-us/library/bb340482.aspx">Where</see> filter.
    ''' </summary>
    ''' <param name="value">The value entered by the user to compare against</param>
    ''' <returns>Returns a <see href="http://msdn.microsoft.com/en-us/library/bb397951.aspx">LambdaExpression</see></returns>
    Protected Overrides Function SBFilteringExpression(ByVal value As Object) As Expression(Of Func(Of T, Boolean))
        ' The lambda becomes an expression tree, not a delegate, so the grid can translate or
        ' compile it. Both sides go through CDec so the comparison is done in Decimal. A value
        ' CDec cannot convert only throws when rows are evaluated, not when the expression is
        ' built. The test is inclusive: a cell of 2.5 passes an input of 2.5.
        Return Function(row) CDec(GetRoundedValueIF(row)) <= CDec(value)
    End Function

#End Region 'SBFilteringExpression(Protected)

#End Region 'Methods

#Region "SBICON"
    Protected Overrides Function GetIcon() As DataTemplate
        ' The two stops at offset 0.37 sit at the same point, which gives a hard colour edge
        ' instead of a blend. The brush is declared in the panel's own resources, so the
        ' StaticResource lookups resolve inside the template and need no outside resource.
        Dim xaml As XElement =
<DataTemplate xmlns="http://schemas.microsoft.com/client/2007" xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml">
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
        <Rectangle Width="8" Height="1" Margin="0,1,0,0" Fill="{StaticResource FilterOperatorGlyphBrush}"/>
    </StackPanel>
</DataTemplate>
        ' Silverlight's XamlReader needs the namespace declarations on the root element, which
        ' is why they are written into the literal. A new template is parsed on every call.
        Return CType(XamlReader.Parse(xaml.ToString()), DataTemplate)
    End Function
#End Region

End Class

''' <summary>
''' This operand builds a Linq ready version of the Greater Than or Equals filtering expression
''' for numeric values.</summary>
Public Class SBNumericEditorGreaterOrEquals(Of T)
    Inherits SBNumericEditorFilterOperand(Of T)

#Region "Constructors"

#Region "Ctor(1)"

    ''' <summary>
    ''' Creates a new instance of SBNumericEditorGreaterOrEquals
    ''' </summary>
    ''' <param name="vKey">Specifies a key that can be used to store the unique key in a dictionary or the like.</param>
    Public Sub New(ByVal vKey As String)
        MyBase.New(vKey)
    End Sub

#End Region 'Ctor(1)

#Region "Ctor(2)"

    ''' <summary>
    ''' Creates a new instance of SBNumericEditorGreaterOrEquals
    ''' </summary>
    ''' <param name="vKey">Specifies a key that can be used to store the unique key in a dictionary or the like.</param>
    ''' <param name="vRoundingDecimals">Number of decimals to round the value of input and field</param>
    Public Sub New(ByVal vKey As String, ByVal vRoundingDecimals As Integer)
        MyBase.New(vKey, vRoundingDecimals)
    End Sub

#End Region 'Ctor(2)

#End Region 'Constructors

#Region "Properties"

#Region "DefaultDisplayName"

    ''' <summary>
    ''' Returns the string displayed by the FilterOperatorDropdown for this filter operand when it doesn't specify a display name.
    ''' </summary>
    Protected Overrides ReadOnly Property DefaultDisplayName() As String
        Get
            Return "Greater Than or Equals"
        End Get
    End Property

#End Region 'DefaultDisplayName

#Region "RequiresFilteringInput"

    ''' <summary>
    ''' Gets whether the operator requires the user to enter filtering input. The default implementation of this property returns true.
    ''' </summary>
    Public Overrides ReadOnly Property RequiresFilteringInput() As Boolean
        Get
            ' This returns True for the same reason: the predicate always compares against the
            ' user's value.
            Return True
        End Get
    End Property

#End Region 'RequiresFilteringInput

#End Region 'Properties

#Region "Methods"

#Region "SBFilteringExpression(Protected)"

    ''' <summary>
    ''' Creates and returns a <see href="http://msdn.microsoft.com/en-us/library/bb397951.aspx">LambdaExpression</see> that you can use as a predicate for a
    '''  <see href="http://msdn.microsoft.com/en-us/library/bb340482.aspx">Where</see> filter.
    ''' </summary>
    ''' <param name="value">The value entered by the user to compare against</param>
    ''' <returns>Returns a <see href="http://msdn.microsoft.com/en-us/library/bb397951.aspx">LambdaExpression</see></returns>
    Protected Overrides Function SBFilteringExpression(ByVal value As Object) As Expression(Of Func(Of T, Boolean))
        ' This mirrors the Less Than or Equals operand, with the comparison reversed. It is
        ' also inclusive, so a cell equal to the input passes both operands. Any change to the
        ' conversion or the call to GetRoundedValueIF should be made in both classes.
        Return Function(row) CDec(GetRoundedValueIF(row)) >= CDec(value)
    End Function

#End Region 'SBFilteringExpression(Protected)

#End Region 'Methods

#Region "SBICON"

    Protected Overrides Function GetIcon() As DataTemplate
        ' This icon has the same layout as the Less Than or Equals one. Only the Path data
        ' differs: its tip sits at 8,4 and points right, where the other's tip sits at 0,4 and
        ' points left. The Rectangle under it is the "or equal" bar.
        Dim xaml As XElement =
<DataTemplate xmlns="http://schemas.microsoft.com/client/2007" xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml">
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
        <Rectangle Width="8" Height="1" Margin="0,1,0,0" Fill="{StaticResource FilterOperatorGlyphBrush}"/>
    </StackPanel>
</DataTemplate>
        Return CType(XamlReader.Parse(xaml.ToString()), DataTemplate)
    End Function
#End Region

End Class
