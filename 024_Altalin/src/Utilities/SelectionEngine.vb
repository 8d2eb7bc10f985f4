' Matches text values against user-typed selection patterns by turning wildcard syntax into
' regular expressions. Match does the work: it normalizes both strings, escapes regex
' metacharacters, and then either reads a double-quoted pattern as an exact literal or maps
' wildcards to anchors. MatchIdentity and MatchDefinition only add default wildcards before
' calling Match, while MatchRegex passes a raw expression straight to Regex.
Imports System.Text.RegularExpressions

Namespace Utilities
Public Class SelectionEngine

    ''' <summary>
    ''' Normalize turns carriage return into a space and drops line feed, so multi-line input
    ''' becomes one line.
    ''' </summary>
    Private Const OR_CHARACTER As Char = Chr(13)
    Private Const AND_CHARACTER As Char = Chr(10)

    ''' <summary>
    ''' Traced examples: "abc" gives ^abc$ (whole value), "abc*" gives ^abc (starts with), "*abc"
    ''' gives abc$ (ends with), "%abc%" gives abc (contains), and "a_c" gives ^a.c$. A lone "*"
    ''' gives $, which matches every value.
    ''' </summary>
    Public Shared Function Match(ByVal Value As String, ByVal Pattern As String, ByVal CaseSensitive As Boolean) As Boolean

        Try
            Dim sValue As String = Normalize(Value)
            Dim sPattern As String = Normalize(Pattern)

            If Not IsValidPattern(sPattern) Then Return False

            'Jos sPattern alkaa *:lla, se poistetaan ja loppuun lisätään $
            'Jos se loppuu *:lla, se poistetaan ja alkuun lisätään ^

            '^ --> "Tällä alkaen."
            '$ --> "Tällä loppuen."

            '$ ja ^ ovat Regular Expression -kielen operaattorit
            EscapeRegularExpressionPattern(sPattern)
            ' Double quotes make the pattern a literal: they become the ^ and $ anchors and any *
            ' or ? inside is escaped, so "a*b" matches only the text a*b.
            If sPattern.StartsWith("""") And sPattern.EndsWith("""") Then
                ReplaceFirstCharacter(sPattern, "^")
                ReplaceLastCharacter(sPattern, "$")
                sPattern = sPattern.Replace("*", "\*")
                sPattern = sPattern.Replace("?", "\?")

                If CaseSensitive Then
                    Return Regex.Match(sValue, sPattern).Success
                Else
                    Return Regex.Match(sValue, sPattern, RegexOptions.IgnoreCase).Success
                End If
            End If

            ' Outside quotes, _ and ? each stand for exactly one character.
            sPattern = sPattern.Replace("_", ".")
            sPattern = sPattern.Replace("?", ".")

            ' The length check keeps a lone * or % from being stripped twice. Wildcards at both
            ' ends are removed and left unanchored, giving a contains search.
            If sPattern.Length > 1 AndAlso (sPattern.StartsWith("*") Or sPattern.StartsWith("%")) And (sPattern.EndsWith("*") Or sPattern.EndsWith("%")) Then
                sPattern = sPattern.Remove(0, 1)
                sPattern = sPattern.Remove(sPattern.Length - 1, 1)
            ElseIf sPattern.StartsWith("*") Or sPattern.StartsWith("%") Then
                sPattern = sPattern.Remove(0, 1) & "$"
            ElseIf sPattern.EndsWith("*") Or sPattern.EndsWith("%") Then
                sPattern = "^" & sPattern.Remove(sPattern.Length - 1, 1)
            Else
                sPattern = "^" & sPattern & "$"
            End If

            ' A * left inside the pattern is a literal asterisk.
            sPattern = sPattern.Replace("*", "\*")

            If CaseSensitive Then
                Return Regex.Match(sValue, sPattern).Success
            Else
                Return Regex.Match(sValue, sPattern, RegexOptions.IgnoreCase).Success
            End If
        Catch ex As Exception
            ' Errors such as a Nothing value failing in Normalize give no match instead of an
            ' exception.
            Return False
        End Try

    End Function

    '--

    Public Shared Function MatchRegex(ByVal Value As String, ByVal Pattern As String, ByVal CaseSensitive As Boolean) As Boolean

        ' Pattern is used unescaped, and any exception it causes is returned as False.
        Try
            If CaseSensitive Then
                Return Regex.Match(Value, Pattern).Success
            Else
                Return Regex.Match(Value, Pattern, RegexOptions.IgnoreCase).Success
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    '--

    Public Shared Function MatchIdentity(ByVal Value As String, ByVal Pattern As String, ByVal CaseSensitive As Boolean) As Boolean

        ' An unquoted pattern without a trailing wildcard gets * appended, so "abc" matches values
        ' that start with abc.
        Dim sPattern As String = Normalize(Pattern)

        If Not (sPattern.StartsWith("""") And sPattern.EndsWith("""")) Then
            If Not (Pattern.EndsWith("*") Or Pattern.EndsWith("%") Or Pattern.EndsWith("?") Or Pattern.EndsWith("&") Or Pattern.EndsWith("_")) Then
                sPattern &= "*"
            End If
        End If

        Return Match(Value, sPattern, CaseSensitive)

    End Function

    '--

    Public Shared Function MatchDefinition(ByVal Value As String, ByVal Pattern As String, ByVal CaseSensitive As Boolean) As Boolean

        ' An unquoted pattern with no wildcard at either end is wrapped in *, so "abc" matches any
        ' value that contains abc.
        Dim sPattern As String = Normalize(Pattern)

        If Not (sPattern.StartsWith("""") And sPattern.EndsWith("""")) Then
            If Not (Pattern.EndsWith("*") Or Pattern.EndsWith("%") Or Pattern.EndsWith("&") Or Pattern.StartsWith("*") Or Pattern.StartsWith("%") Or Pattern.StartsWith("&")) Then
                sPattern = "*" & sPattern & "*"
            End If
        End If

        Return Match(Value, sPattern, CaseSensitive)

    End Function

    '--

    Private Shared Sub EscapeRegularExpressionPattern(ByRef Pattern As String)

        ' Backslashes are escaped first so that the ones added later are not doubled, and the
        ' wildcard characters are left for Match.
        Pattern = Pattern.Replace("\", "\\")
        Pattern = Pattern.Replace("{", "\{")
        Pattern = Pattern.Replace("}", "\}")
        Pattern = Pattern.Replace("[", "\[")
        Pattern = Pattern.Replace("]", "\]")
        Pattern = Pattern.Replace("^", "\^")
        Pattern = Pattern.Replace("$", "\$")
        Pattern = Pattern.Replace(".", "\.")
        Pattern = Pattern.Replace("|", "\|")
        Pattern = Pattern.Replace("+", "\+")
        Pattern = Pattern.Replace("(", "\(")
        Pattern = Pattern.Replace(")", "\)")

    End Sub

    '--

    Public Shared Sub ReplaceFirstCharacter(ByRef Value As String, ByVal NewFirstCharacter As Char)

        ' Value must not be empty, because Remove throws on an empty string.
        Value = NewFirstCharacter & Value.Remove(0, 1)

    End Sub

    '--

    Public Shared Sub ReplaceLastCharacter(ByRef Value As String, ByVal NewLastCharacter As Char)

        Value = Value.Remove(Value.Length - 1, 1) & NewLastCharacter

    End Sub

    '--

    Public Shared Function Normalize(ByVal Value As String) As String

        ' Value must not be Nothing.
        Return Value.Trim.Replace(vbNewLine, " ").Replace(OR_CHARACTER, " ").Replace(AND_CHARACTER, "")

    End Function

    '--

    Public Shared Function IsValidPattern(ByVal Pattern As String) As Boolean

        If Pattern.Trim.StartsWith("""") And Pattern.Trim.EndsWith("""") Then

        End If

        Return True

    End Function

End Class
End Namespace
