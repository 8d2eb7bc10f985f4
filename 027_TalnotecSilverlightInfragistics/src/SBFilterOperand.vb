' Defines grid filter operands that read a row property by name through reflection and, for
' numeric columns, can round that value before comparing it. SBFilterOperand holds the property
' key and builds the icon. SBNumericEditorFilterOperand adds the rounding settings and turns user
' input into a LINQ predicate. SBNumericEditorEquals supplies one comparison and its glyph. The
' predicate calls back into the operand for every row, so each row value passes through
' GetRoundedValueIF.
Imports System.Reflection
Imports Infragistics.Controls.Grids
Imports System.Linq.Expressions
Imports System.Windows
Imports System.Xml.Linq
Imports System.Windows.Markup
Imports Microsoft.VisualBasic.CompilerServices
Public MustInherit Class SBFilterOperand
    Inherits FilterOperand
    Private _Key As String
    Public Property Key() As String
        Get
            Return _Key
        End Get
        Protected Set(ByVal value As String)
            _Key = value
        End Set
    End Property
    ''' <summary>
    ''' This constructor is private, so it runs only through New(vKey). GetIcon is called here
    ''' before the derived constructors run and before Key is set, so overrides must not depend on
    ''' instance state.
    ''' </summary>
    Private Sub New()

        Icon = GetIcon()
    End Sub

    ' questo metodo e abstract, va implementato nelle classi derivate
    Protected MustOverride Function GetIcon() As DataTemplate

    Public Sub New(ByVal vKey As String)
        Me.New()
        Me.Key = vKey
    End Sub

    ''' <summary>
    ''' Key must name a public instance property of the row object's runtime type; otherwise prop is
    ''' Nothing and the call fails with an exception. The value is returned boxed and unrounded.
    ''' </summary>
    Protected Overridable Function GetValue(ByVal voObject As Object) As Object
        ' prendo il numero
        Dim rtn As Object = 0
        Dim prop As PropertyInfo
        prop = voObject.GetType().GetProperty(Me.Key)
        rtn = prop.GetValue(voObject, Nothing)
        Return rtn
    End Function

    ' questa funzione la creo dentro SBNumericEditorFilterOperand
    ' perché altrimenti dovrei ripeterla al'interno di SBNumericEditorBetween
    ' di fatto un SBNumericEditorBetween è formato dalla composizione di 
    ' 2 SBNumericEditorFilterOperand

End Class


''' <summary>
''' Round and Decimals are set only through SetRoundingDecimals, which keeps Round true exactly when
''' Decimals is zero or more.
''' </summary>
Public MustInherit Class SBNumericEditorFilterOperand(Of T)
    Inherits SBFilterOperand
    Private _Round As Boolean
    Private _Decimals As Integer
    Public Property Round() As Boolean
        Get
            Return _Round
        End Get
        Private Set(ByVal value As Boolean)
            _Round = value
        End Set
    End Property
    Public Property Decimals() As Integer
        Get
            Return _Decimals
        End Get
        Private Set(ByVal value As Integer)
            _Decimals = value
        End Set
    End Property

    Public Sub New(ByVal vKey As String)
        Me.New(vKey, -1)
    End Sub
    Public Sub New(ByVal vKey As String, ByVal vRoundingDecimals As Integer)
        MyBase.New(vKey)

        Me.SetRoundingDecimals(vRoundingDecimals)

    End Sub

    ''' <summary>
    ''' For example, -1 gives Round False with Decimals kept at -1, and 2 gives Round True with
    ''' Decimals 2. Because the method is overridable, the constructor's call goes to any override.
    ''' </summary>
    Public Overridable Sub SetRoundingDecimals(ByVal vDecimals As Integer)
        If vDecimals < 0 Then
            Me.Round = False
            Me.Decimals = vDecimals
        Else
            Me.Round = True
            Me.Decimals = vDecimals
        End If
    End Sub

    ' uso questa funzione per arrotondare sempre
    ' così il filtraggio e la ricerca informativa risultano coerenti!
    Protected Overridable Function GetRoundedValueIF(ByVal voObject As T) As Object
        ' prendo il numero
        Dim rtn As Object = 0

        ' The value is found by reflection on Key, so T only fixes the parameter type that the
        ' expression tree passes in.
        rtn = MyBase.GetValue(voObject)

        ' in case arrotondo... così filtraggio e ricerca informativa sono coerenti
        If Me.Round Then
            ' CDec turns a null value into 0. Math.Round on Decimal uses round-half-to-even, so
            ' with Decimals 2, 2.345 becomes 2.34 and 2.355 becomes 2.36. Decimals above 28 make
            ' Math.Round throw.
            rtn = Math.Round(CDec(rtn), Me.Decimals)
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' Derived operands build the actual comparison here; it is only reached for non-empty input.
    ''' </summary>
    Protected MustOverride Function SBFilteringExpression(ByVal value As Object) As System.Linq.Expressions.Expression(Of System.Func(Of T, Boolean))
#Region "FilterOperand"
    Public Overrides Function FilteringExpression(ByVal value As Object) As System.Linq.Expressions.Expression
        ' nel filtraggio posso usare LINQ.
        ' per convertire i descrittori disponibili
        ' in espressioni filtranti

        ' Ma io lo voglio  sovrascrivere per potergli specificare di arrotondare
        ' così il filtraggio è coerente con la ricerca informativa

        Dim rtn As Expression(Of Func(Of T, Boolean))
        ' CStr turns Nothing into an empty string, so both null and empty input return Nothing and
        ' no predicate is built. A number such as 5 becomes "5" and goes on to
        ' SBFilteringExpression.
        If String.IsNullOrEmpty(CStr(value)) Then
            rtn = Nothing
        Else
            rtn = SBFilteringExpression(value)
        End If

        Return rtn

    End Function

#End Region

End Class

Public Class SBNumericEditorEquals(Of T)
    Inherits SBNumericEditorFilterOperand(Of T)

    Public Sub New(ByVal vKey As String)
        Me.New(vKey, -1)
    End Sub
    Public Sub New(ByVal vKey As String, ByVal vRoundingDecimals As Integer)
        MyBase.New(vKey, vRoundingDecimals)
    End Sub


#Region "FilterOperand"
    Protected Overrides ReadOnly Property DefaultDisplayName() As String
        Get
            Return "Equals"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiresFilteringInput() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function SBFilteringExpression(ByVal value As Object) As System.Linq.Expressions.Expression(Of System.Func(Of T, Boolean))

        ' The result is t => ToDecimal(Me.GetRoundedValueIF(t)) = ToDecimal(value), compared with
        ' Decimal equality. The operand is embedded as a constant, so Round and Decimals are read
        ' when the predicate runs, and only the row side is rounded: with Decimals 2, a row
        ' holding 3.456 becomes 3.46, which matches the input 3.46 but not 3.456.
        Dim parameter As ParameterExpression = Linq.Expressions.Expression.Parameter(GetType(T), "t")

        Return Linq.Expressions.Expression.Lambda(Of Func(Of T, Boolean))(
                                    Linq.Expressions.Expression.Equal(
                                        Linq.Expressions.Expression.Convert(
                                                            Linq.Expressions.Expression.Call(
                                                                            Linq.Expressions.Expression.Constant(Me),
                                                                            GetType(SBNumericEditorFilterOperand(Of T)).GetMethod("GetRoundedValueIF", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(T)}, Nothing),
                                                                            {parameter}
                                                                            ),
                                                                            GetType(Decimal),
                                                                            GetType(Conversions).GetMethod("ToDecimal", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(Object)}, Nothing)
                                                                            ),
                                                                            Linq.Expressions.Expression.Convert(Linq.Expressions.Expression.Constant(value), GetType(Decimal), GetType(Conversions).GetMethod("ToDecimal", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(Object)}, Nothing)),
                                                                            True,
                                                                            GetType(Decimal).GetMethod("op_Equality", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(Decimal), GetType(Decimal)}, Nothing)
                                                                        ),
                                                                        {parameter}
                                                                         )

    End Function

    ''' <summary>
    ''' Builds the glyph, two 8-wide bars forming an equals sign, from inline XAML. The base
    ''' constructor calls this for each new operand, so each instance parses its own template.
    ''' XamlReader.Parse needs the presentation namespace on the root element.
    ''' </summary>
    Protected Overrides Function GetIcon() As System.Windows.DataTemplate
        Dim xaml = <DataTemplate xmlns="http://schemas.microsoft.com/client/2007" xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml">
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
                           <Path Width="8" Height="5" Data="M 0,3 C0,3 0,5 0,5 0,5 8,5 8,5 8,5 8,3 8,3 8,3 0,3 0,3 zM 0,0 C0,0 0,2 0,2 0,2 8,2 8,2 8,2 8,0 8,0 8,0 0,0 0,0 z" Fill="{StaticResource FilterOperatorGlyphBrush}" VerticalAlignment="Center"/>
                       </StackPanel>
                   </DataTemplate>

        Return CType(System.Windows.Markup.XamlReader.Parse(xaml.ToString), DataTemplate)

    End Function
#End Region
End Class
