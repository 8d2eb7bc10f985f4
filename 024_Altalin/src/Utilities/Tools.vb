' Comparison helpers that ignore case and surrounding spaces, and a private constructor stops
' instances of the class.
Namespace Utilities
Public Class Tools

    Private Sub New()

    End Sub

    '--

    Public Shared Function GetNormalizedKey(ByVal Key As String) As String

        Return Key.Trim.ToUpper

    End Function

    '--

    Public Shared Function StringsAreIdentical(ByVal Compare As String, ByVal CompareWith As String) As Boolean

        ' Nothing counts as empty, so Nothing, "" and "  " all compare as identical.
        If Compare Is Nothing Then
            Compare = ""
        End If
        If CompareWith Is Nothing Then
            CompareWith = ""
        End If

        Return (Compare.ToUpper.Trim = CompareWith.ToUpper.Trim)

    End Function

    '--

    Public Shared Function NumbersAreIdentical(ByVal Compare As Double, ByVal CompareWith As Double, ByVal Rounding As Integer) As Boolean

        ' Both values are rounded first: with Rounding 2, 1.234 and 1.2349 both give 1.23 and
        ' match.
        Return (Math.Round(Compare, Rounding) = Math.Round(CompareWith, Rounding))

    End Function

End Class
End Namespace
