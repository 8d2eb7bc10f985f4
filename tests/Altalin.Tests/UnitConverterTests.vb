Imports Altalin.Enumerations
Imports Altalin.Utilities

Public Class UnitConverterTests

    <Fact>
    Public Sub ConvertsPoundsToKilogramsAndKilogramsToUSTons()
        ' One pound is 0.45359237 kg, so 10 lb give 4.5359237; the last argument compares to 9
        ' decimal places.
        Assert.Equal(4.5359237, UnitConverter.Convert(MeasureUnitType.WeightMeasure, MeasureUnitName.USPound, 10, MeasureUnitType.WeightMeasure, MeasureUnitName.Kilogram), 9)
        ' A US ton is 2000 lb, which is 907.18474 kg, so 1814.36948 kg make 2.
        Assert.Equal(2.0, UnitConverter.Convert(MeasureUnitType.WeightMeasure, MeasureUnitName.Kilogram, 1814.36948, MeasureUnitType.WeightMeasure, MeasureUnitName.USTon), 9)
    End Sub

    <Fact>
    Public Sub ConvertsAcresMilesAndQuartsByTheirFactors()
        ' Under AreaMeasure the Metre unit means square metres: one acre is 4046.8564224 of them.
        Assert.Equal(4046.8564224, UnitConverter.Convert(MeasureUnitType.AreaMeasure, MeasureUnitName.Acre, 1, MeasureUnitType.AreaMeasure, MeasureUnitName.Metre), 9)
        Assert.Equal(1609.344, UnitConverter.Convert(MeasureUnitType.LengthMeasure, MeasureUnitName.Mile, 1, MeasureUnitType.LengthMeasure, MeasureUnitName.Metre), 9)
        ' 4 US fluid quarts make one US fluid gallon.
        Assert.Equal(1.0, UnitConverter.Convert(MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidQuart, 4, MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidGallon), 9)
    End Sub

End Class
