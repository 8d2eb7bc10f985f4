Imports talnotec.Common.Bus

Namespace QuariRex
''' <summary>
''' A quantity formula with named variables (the building element's measures and X, its quantity).
''' Evaluate reads numbers (decimal point or comma), variables, + - * / ^, unary minus and
''' parentheses; variable names are matched without regard to letter case.
''' </summary>
Public Class SBExpression

    ''' <summary>
    ''' Keys compare with OrdinalIgnoreCase, so "X" and "x" are the same variable. Variable adds
    ''' entries, and ParseAtom only looks them up.
    ''' </summary>
    Private ReadOnly pcVariables As New Dictionary(Of String, SBExpressionVariable)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Parser state: Evaluate resets pcText and pnPos for each formula, and every Parse method
    ''' reads the text and advances the shared position.
    ''' </summary>
    Private pcText As String
    Private pnPos As Integer

    ''' <summary>The variable of that name, made (with no value) on first use.</summary>
    Public Function Variable(ByVal vName As String) As SBExpressionVariable
        Dim loVariable As SBExpressionVariable = Nothing
        ' The first call creates the variable and later calls return the same object. A Value set
        ' on it therefore stays for every later Evaluate.
        If Not pcVariables.TryGetValue(vName, loVariable) Then
            loVariable = New SBExpressionVariable(vName)
            pcVariables.Add(vName, loVariable)
        End If
        Return loVariable
    End Function

    Public Function Evaluate(ByVal vFormula As String) As Double
        ' A Nothing formula is treated as empty text, and ParseAtom then throws "Unexpected end of
        ' formula".
        pcText = If(vFormula, "")
        pnPos = 0
        Dim ldValue As Double = ParseSum()
        SkipSpaces()
        ' Text left over after a complete sum is rejected; for example, "2 3" parses 2 and then
        ' stops at '3'.
        If pnPos < pcText.Length Then Throw New FormatException("Unexpected '" & pcText(pnPos) & "' in formula " & pcText)
        Return ldValue
    End Function

    Private Sub SkipSpaces()
        Do While pnPos < pcText.Length AndAlso Char.IsWhiteSpace(pcText(pnPos))
            pnPos += 1
        Loop
    End Sub

    ''' <summary>
    ''' ChrW(0) marks the end of the text; it matches no operator case, so each parse loop returns.
    ''' </summary>
    Private Function Peek() As Char
        SkipSpaces()
        If pnPos < pcText.Length Then Return pcText(pnPos)
        Return ChrW(0)
    End Function

    ''' <summary>
    ''' Precedence goes sum, product, power, unary, atom. The loop makes + and - left-associative:
    ''' "8-3-2" gives (8-3)-2 = 3.
    ''' </summary>
    Private Function ParseSum() As Double
        Dim ldValue As Double = ParseProduct()
        Do
            Select Case Peek()
                Case "+"c : pnPos += 1 : ldValue += ParseProduct()
                Case "-"c : pnPos += 1 : ldValue -= ParseProduct()
                Case Else : Return ldValue
            End Select
        Loop
    End Function

    Private Function ParseProduct() As Double
        Dim ldValue As Double = ParsePower()
        Do
            Select Case Peek()
                Case "*"c : pnPos += 1 : ldValue *= ParsePower()
                Case "/"c : pnPos += 1 : ldValue /= ParsePower()
                Case Else : Return ldValue
            End Select
        Loop
    End Function

    ''' <summary>
    ''' The exponent recurses into ParsePower, so ^ is right-associative: 2^3^2 = 2^9 = 512. The
    ''' base comes from ParseUnary, so "-2^2" gives (-2)^2 = 4, and 2^-1 gives 0.5.
    ''' </summary>
    Private Function ParsePower() As Double
        Dim ldValue As Double = ParseUnary()
        If Peek() = "^"c Then
            pnPos += 1
            ldValue = Math.Pow(ldValue, ParsePower())
        End If
        Return ldValue
    End Function

    Private Function ParseUnary() As Double
        Select Case Peek()
            Case "-"c : pnPos += 1 : Return -ParseUnary()
            Case "+"c : pnPos += 1 : Return ParseUnary()
        End Select
        Return ParseAtom()
    End Function

    Private Function ParseAtom() As Double
        Dim lcChar As Char = Peek()
        If lcChar = "("c Then
            pnPos += 1
            Dim ldValue As Double = ParseSum()
            If Peek() <> ")"c Then Throw New FormatException("Missing ')' in formula " & pcText)
            pnPos += 1
            Return ldValue
        End If
        Dim lnStart As Integer = pnPos
        ' Points and commas are both read as part of a number, and commas become points before an
        ' invariant parse: "1,5" gives 1.5. A number with two separators, such as "1.2.3", makes
        ' Double.Parse throw.
        If Char.IsDigit(lcChar) OrElse lcChar = "."c OrElse lcChar = ","c Then
            Do While pnPos < pcText.Length AndAlso (Char.IsDigit(pcText(pnPos)) OrElse pcText(pnPos) = "."c OrElse pcText(pnPos) = ","c)
                pnPos += 1
            Loop
            Return Double.Parse(pcText.Substring(lnStart, pnPos - lnStart).Replace(","c, "."c), Globalization.CultureInfo.InvariantCulture)
        End If
        ' A name starts with a letter or underscore and then takes letters, digits and
        ' underscores; "X2_a" is a single name.
        If Char.IsLetter(lcChar) OrElse lcChar = "_"c Then
            Do While pnPos < pcText.Length AndAlso (Char.IsLetterOrDigit(pcText(pnPos)) OrElse pcText(pnPos) = "_"c)
                pnPos += 1
            Loop
            Dim lcName As String = pcText.Substring(lnStart, pnPos - lnStart)
            Dim loVariable As SBExpressionVariable = Nothing
            ' Only names registered through Variable are known, and any other name throws.
            If Not pcVariables.TryGetValue(lcName, loVariable) Then Throw New FormatException("Unknown variable " & lcName & " in formula " & pcText)
            ' A variable with no value, or a DBNull value, counts as 0.
            If IsNothing(loVariable.Value) OrElse IsDBNull(loVariable.Value) Then Return 0
            Return CDbl(loVariable.Value)
        End If
        ' Reached when the current character starts no atom, including the end of the text, as in
        ' "2*".
        Throw New FormatException("Unexpected end of formula " & pcText)
    End Function

End Class
End Namespace
