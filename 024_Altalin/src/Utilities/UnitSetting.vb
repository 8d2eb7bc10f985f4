Namespace Utilities
    ''' <summary>
    ''' Represents a unit setting.
    ''' </summary>
    Public Class UnitSetting

#Region " Fields "

        ''' <summary>
        ''' The type.
        ''' </summary>
        Private eUnitType As Altalin.Enumerations.MeasureUnitType

        ''' <summary>
        ''' The name.
        ''' </summary>
        Private eUnitName As Altalin.Enumerations.MeasureUnitName

        ''' <summary>
        ''' The rounding type.
        ''' </summary>
        Private eRoundingType As Altalin.Enumerations.RoundingType

        ''' <summary>
        ''' The rounding value as string.
        ''' </summary>
        Private sRoundingString As String

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Creates a new instance.
        ''' </summary>
        Public Sub New(ByVal UnitType As Altalin.Enumerations.MeasureUnitType _
                       , ByVal UnitName As Altalin.Enumerations.MeasureUnitName _
                       , ByVal RoundingType As Altalin.Enumerations.RoundingType _
                       , ByVal RoundingString As String)
            ' Values are stored as given; nothing here checks that the unit name fits the type or
            ' that the rounding string is numeric.
            eUnitType = UnitType
            eUnitName = UnitName
            eRoundingType = RoundingType
            sRoundingString = RoundingString
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Gets the validity flag.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                ' Validity comes only from a throwaway UnitDefinition built from type and name.
                ' The rounding type and string are not part of the check.
                Dim oUnit As New Models.Library.UnitDefinition("TEST", Me.UnitType, Me.UnitName)
                Return oUnit.IsValid
            End Get
        End Property

        ''' <summary>
        ''' Gets the unit type.
        ''' </summary>
        Public ReadOnly Property UnitType() As Altalin.Enumerations.MeasureUnitType
            Get
                Return Me.eUnitType
            End Get
        End Property

        ''' <summary>
        ''' Gets the unit name.
        ''' </summary>
        Public ReadOnly Property UnitName() As Altalin.Enumerations.MeasureUnitName
            Get
                Return Me.eUnitName
            End Get
        End Property

        ''' <summary>
        ''' Gets the rounding type.
        ''' </summary>
        Public ReadOnly Property RoundingType() As Altalin.Enumerations.RoundingType
            Get
                Return Me.eRoundingType
            End Get
        End Property

        ''' <summary>
        ''' Gets the number of rounding decimals or fractions.
        ''' </summary>
        Public ReadOnly Property RoundingDecimals() As Integer
            Get
                ' -1 is the "no decimals" sentinel. It is also returned for Fraction rounding,
                ' even though the summary mentions fractions.
                If Me.eRoundingType = Enumerations.RoundingType.Decimals Then
                    Try
                        ' CInt accepts a decimal string and rounds it, so "2.5" gives 2. A
                        ' negative number in the string is returned as is, not mapped to -1.
                        Return CInt(Me.sRoundingString)
                    Catch oEx As Exception
                        ' A non-numeric string ends up here, and the result is the same -1 as for
                        ' a non-decimal rounding type.
                        Return -1
                    End Try
                Else
                    Return -1
                End If
            End Get
        End Property

#End Region

    End Class
End Namespace
