Imports System.Globalization

Namespace Utilities
    ''' <summary>
    ''' Represents a week in a year.
    ''' </summary>
    Public Structure Week

#Region " Fields "

        ''' <summary>
        ''' The week number.
        ''' </summary>
        Private iWeek As Integer

        ''' <summary>
        ''' The year number.
        ''' </summary>
        Private iYear As Integer

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Creates a new instance.
        ''' </summary>
        Public Sub New(ByVal Week As Integer, ByVal Year As Integer)
            ' This constructor bypasses the clamping in the Week and Year setters, so out-of-range
            ' values such as week 60 are kept.
            Me.iWeek = Week
            Me.iYear = Year
        End Sub

        ''' <summary>
        ''' Creates a new instance from a date.
        ''' </summary>
        Public Sub New(ByVal [Date] As Date)
            Dim oCI As CultureInfo
            oCI = Constants.CultureInfo
            ' The week number depends on the week rule and first day taken from Constants. Under
            ' some rules a date early in January gets week 52 or 53.
            iWeek = oCI.Calendar.GetWeekOfYear([Date], Constants.CalendarWeekRule, CType(Constants.FirstDayOfWeek, System.DayOfWeek))
            ' The year is the year the week belongs to, so an early-January date in week 52 or 53
            ' is paired with the previous year.
            iYear = [Date].Year
            If [Date].Month = 1 AndAlso iWeek >= 52 Then iYear -= 1
        End Sub

        ''' <summary>
        ''' Creates a new instance from a string.
        ''' </summary>
        Public Sub New(ByVal Week As String)
            ' Parses the "ww/yyyy" form produced by ToString. Parts after the second slash are
            ' ignored, and parsing uses the current culture.
            Try
                ' Missing input, a missing slash or a non-numeric part throws and lands in the
                ' catch below. The parsed values are not clamped.
                Dim asParts() As String = Week.Split("/"c)
                Me.iWeek = Int32.Parse(asParts(0))
                Me.iYear = Int32.Parse(asParts(1))
            Catch oEx As Exception
                ' Every parse failure falls back to week 1 of year 0. A caller cannot tell this
                ' from a real "01/0000".
                Me.iWeek = 1
                Me.iYear = 0
            End Try
        End Sub

#End Region

#Region " Properties "

        ''' <summary>Gets or sets the week number. If the value is out of range, it is fixed.</summary>
        Public Property Week() As Integer
            Get
                Return Me.iWeek
            End Get
            Set(ByVal Value As Integer)
                ' Clamps to 1..53, so 0 becomes 1 and 60 becomes 53.
                If Value < 1 Then Value = 1
                If Value > 53 Then Value = 53
                Me.iWeek = Value
            End Set
        End Property

        ''' <summary>Gets or sets the year number. If the value is out of range, it is fixed.</summary>
        Public Property Year() As Integer
            Get
                Return Me.iYear
            End Get
            Set(ByVal Value As Integer)
                ' Only a lower bound applies; any non-negative year is kept.
                If Value < 0 Then Value = 0
                Me.iYear = Value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Returns a string representing the instance.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Pads to "ww/yyyy", e.g. week 5 of 2020 gives "05/2020" and year 0 gives "0000".
            ' Years above 9999 print with more digits.
            Return Me.Week.ToString("00") & "/" & Me.Year.ToString("0000")
        End Function

        ''' <summary>
        ''' Checks if this instance is equal to the other.
        ''' </summary>
        Public Function IsEqual(ByRef OtherWeek As Week) As Boolean
            Return Me.Week = OtherWeek.Week And Me.Year = OtherWeek.Year
        End Function

        ''' <summary>
        ''' Checks if this instance is greater than the other.
        ''' </summary>
        Public Function IsGreaterThan(ByRef OtherWeek As Week) As Boolean

            ' Year decides first and week only breaks ties, so 01/2021 is greater than 52/2020.
            If Me.Year > OtherWeek.Year Then
                Return True
            ElseIf Me.Year < OtherWeek.Year Then
                Return False
            End If

            If Me.Week > OtherWeek.Week Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Checks if this instance is less than the other.
        ''' </summary>
        Public Function IsLessThan(ByRef OtherWeek As Week) As Boolean

            ' Same ordering as IsGreaterThan: year first, then week.
            If Me.Year < OtherWeek.Year Then
                Return True
            ElseIf Me.Year > OtherWeek.Year Then
                Return False
            End If

            If Me.Week < OtherWeek.Week Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Checks if this instance is greater or equal than the other.
        ''' </summary>
        Public Function IsGreaterOrEqualThan(ByRef OtherWeek As Week) As Boolean

            ' Equal weeks in the same year return True here.
            If Me.Year > OtherWeek.Year Then
                Return True
            ElseIf Me.Year < OtherWeek.Year Then
                Return False
            End If

            If Me.Week >= OtherWeek.Week Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Checks if this instance is less or equal than the other.
        ''' </summary>
        Public Function IsLessOrEqualThan(ByRef OtherWeek As Week) As Boolean
            ' Equal weeks in the same year return True here.
            If Me.Year < OtherWeek.Year Then
                Return True
            ElseIf Me.Year > OtherWeek.Year Then
                Return False
            End If

            If Me.Week <= OtherWeek.Week Then
                Return True
            End If

            Return False
        End Function

#End Region

    End Structure
End Namespace
