Imports System.Globalization
Imports System.Threading
Imports talnotec.Common.Bus
Imports Xunit

''' <summary>
''' UI text follows the current culture, SQL text always uses '.'.
''' </summary>
Public Class SBFormatTests

    ''' <summary>
    ''' The previous culture is restored in Finally, so a failing job cannot leave the test thread
    ''' in another culture.
    ''' </summary>
    Private Shared Function InCulture(Of T)(ByVal vName As String, ByVal vJob As Func(Of T)) As T
        Dim aOld As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo(vName)
        Try
            Return vJob()
        Finally
            Thread.CurrentThread.CurrentCulture = aOld
        End Try
    End Function

    <Fact>
    Public Sub UiToBus_Dbl_ReadsCommaOrDotAsDecimalSeparator()
        ' In fi-FI the comma is the decimal separator and the space groups thousands, giving
        ' 1234.5.
        Assert.Equal(1234.5, InCulture("fi-FI", Function() SBFormat.UiToBus_Dbl("1 234,5")))
        ' The dot is read as a decimal point even in fi-FI, and the trailing unit is ignored.
        Assert.Equal(12.25, InCulture("fi-FI", Function() SBFormat.UiToBus_Dbl("12.25 EUR")))
    End Sub

    <Fact>
    Public Sub UiToBus_KeepsTheMinusSignOfAnAmountWithAUnit()
        ' The unit is stripped, but the leading minus must survive for both the Double and the
        ' Integer reader.
        Assert.Equal(-12.5, InCulture("en-US", Function() SBFormat.UiToBus_Dbl("-12.5 EUR")))
        Assert.Equal(-12, InCulture("en-US", Function() SBFormat.UiToBus_Int("-12 kg")))
    End Sub

    <Fact>
    Public Sub RecoToBus_Date_KeepsTheMilliseconds()
        ' The 250 ms part is the detail under test, because equality fails if milliseconds are
        ' cut.
        Dim aDate As New Date(2024, 3, 7, 9, 5, 3, 250)

        Assert.Equal(aDate, SBFormat.RecoToBus_Date(aDate))
    End Sub

    <Fact>
    Public Sub BusToSQL_Dbl_WritesDotInACommaCulture()
        ' SQL text ignores the culture: 1234.5 is written with '.', even where ',' is the decimal
        ' separator.
        Assert.Equal("1234.5", InCulture("fi-FI", Function() SBFormat.BusToSQL_Dbl(1234.5)))
    End Sub

    <Fact>
    Public Sub BusToUi_Dbl_WritesTheCultureSeparator()
        ' The second argument fixes two decimals, so 1234.5 is padded to ",50".
        Assert.Equal("1 234,50", InCulture("fi-FI", Function() SBFormat.BusToUi_Dbl(1234.5, 2)))
    End Sub

    <Fact>
    Public Sub BusToSQL_Date_SQLServerLiteral()
        Dim aDate As New Date(2024, 3, 7, 9, 5, 3, 45)

        ' Style 101 reads month/day/year; hours, minutes and seconds are not zero-padded (9:5:3),
        ' while milliseconds take three digits (045).
        Assert.Equal("CONVERT(DATETIME, '03/07/2024 9:5:3.045', 101)",
                     InCulture("fi-FI", Function() SBFormat.BusToSQL_Date(aDate, True, enuFormatDatabasetype.eniSQLServer)))
    End Sub

End Class
