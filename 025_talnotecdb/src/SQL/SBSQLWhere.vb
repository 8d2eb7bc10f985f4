Option Strict On
Option Explicit On

Namespace SQL

    ''' <summary>
    ''' Builds a WHERE condition (without the WHERE keyword) from a search text that a user typed:
    ''' alternatives separated by commas or semicolons, * or % as wildcards. Dates may be given as a
    ''' range "from-to" (either end may be left out). An empty search text gives an empty string.
    ''' </summary>
    Public Class SBSQLWhere

        ''' <summary>
        ''' Only DateTextType chooses the date logic; AllTextTypes and enuVarchar both go through
        ''' TextCondition.
        ''' </summary>
        Public Enum pnuTextType
            AllTextTypes = 0
            enuVarchar = 1
            DateTextType = 2
        End Enum

        ''' <summary>
        ''' With DefaultSearchType a value without wildcards is matched with "="; enuAlkaa always
        ''' uses LIKE.
        ''' </summary>
        Public Enum pnuSeachType
            DefaultSearchType = 0
            ''' <summary>The value matches the beginning of the field.</summary>
            enuAlkaa = 1
        End Enum

        ''' <summary>
        ''' vField goes into the SQL as it is. Example: field Name, text "ab*, cd", case kept,
        ''' default search type gives "(Name LIKE 'ab%' OR Name = 'cd')".
        ''' </summary>
        Public Shared Function CreateSearchCondition(ByVal vField As String, ByVal vSearchText As String,
                                                     ByVal vTextType As pnuTextType, ByVal vIgnoreCase As Boolean,
                                                     ByVal vSearchType As pnuSeachType) As String
            Dim loParts As New List(Of String)
            ' Nothing counts as empty text; commas and semicolons both separate alternatives.
            For Each lsAlternative As String In If(vSearchText, "").Split(","c, ";"c)
                Dim lsValue As String = lsAlternative.Trim
                ' Empty alternatives, as in "a,,b" or a trailing comma, add nothing.
                If lsValue.Length = 0 Then Continue For
                If vTextType = pnuTextType.DateTextType Then
                    Dim lsDate As String = DateCondition(vField, lsValue)
                    ' A date alternative with no parsable end is dropped; when all are dropped,
                    ' the result is "".
                    If lsDate.Length > 0 Then loParts.Add(lsDate)
                Else
                    loParts.Add(TextCondition(vField, lsValue, vIgnoreCase, vSearchType))
                End If
            Next
            If loParts.Count = 0 Then Return ""
            ' The parentheses keep the OR group whole when the caller joins it with AND.
            Return "(" & String.Join(" OR ", loParts) & ")"
        End Function

        Private Shared Function TextCondition(ByVal vField As String, ByVal vValue As String, ByVal vIgnoreCase As Boolean, ByVal vSearchType As pnuSeachType) As String
            Dim lsValue As String = vValue.Replace("*", "%")
            ' The underscore is a LIKE wildcard in SQL Server, so a value containing "_" is
            ' matched with LIKE, where "_" matches any single character.
            Dim lbLike As Boolean = lsValue.Contains("%") OrElse lsValue.Contains("_")
            ' Example: "ab" becomes "ab%"; "ab%" stays as it is.
            If vSearchType = pnuSeachType.enuAlkaa AndAlso Not lsValue.EndsWith("%") Then
                lsValue &= "%"
                lbLike = True
            End If
            Dim lsField As String = vField
            ' Both sides are upper-cased, so the comparison ignores case whatever the column's
            ' collation.
            If vIgnoreCase Then
                lsField = "UPPER(" & vField & ")"
                lsValue = lsValue.ToUpperInvariant
            End If
            Return lsField & If(lbLike, " LIKE ", " = ") & Quote(lsValue)
        End Function

        Private Shared Function DateCondition(ByVal vField As String, ByVal vValue As String) As String
            Dim lsFrom As String = vValue
            Dim lsTo As String = vValue
            ' A range is "from-to"; a date written with dashes (2024-01-31) is taken whole when it parses.
            Dim ldWhole As Date
            ' A text that parses whole is not split. Only a text with exactly one dash splits, so
            ' "-5.2.2024" gives only an upper bound; a text with more dashes stays whole and,
            ' since it does not parse, gives "".
            If Not Date.TryParse(vValue, ldWhole) AndAlso vValue.Contains("-") Then
                Dim liDash As Integer = If(vValue.Split("-"c).Length = 2, vValue.IndexOf("-"c), -1)
                If liDash >= 0 Then
                    lsFrom = vValue.Substring(0, liDash).Trim
                    lsTo = vValue.Substring(liDash + 1).Trim
                End If
            End If
            Dim loParts As New List(Of String)
            Dim ldDate As Date
            If lsFrom.Length > 0 AndAlso Date.TryParse(lsFrom, ldDate) Then
                ' The lower bound is the start of the from-day, inclusive, written as a yyyyMMdd
                ' literal.
                loParts.Add(vField & " >= " & Quote(ldDate.Date.ToString("yyyyMMdd")))
            End If
            If lsTo.Length > 0 AndAlso Date.TryParse(lsTo, ldDate) Then
                ' The upper bound is exclusive at the next day, so every time on the to-day is
                ' included: a to-date of 5.2.2024 gives < '20240206' in a culture that reads day
                ' first.
                loParts.Add(vField & " < " & Quote(ldDate.Date.AddDays(1).ToString("yyyyMMdd")))
            End If
            If loParts.Count = 0 Then Return ""
            Return "(" & String.Join(" AND ", loParts) & ")"
        End Function

        Private Shared Function Quote(ByVal vValue As String) As String
            ' Doubling each single quote keeps the value inside the string literal, so "O'Neil"
            ' becomes 'O''Neil'.
            Return "'" & vValue.Replace("'", "''") & "'"
        End Function

    End Class

End Namespace
