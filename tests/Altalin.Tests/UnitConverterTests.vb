Imports Altalin.Enumerations
Imports Altalin.Utilities

Public Class UnitConverterTests

    <Fact>
    Public Sub ConvertsPoundsToKilogramsAndKilogramsToUSTons()
        Assert.Equal(4.5359237, UnitConverter.Convert(MeasureUnitType.WeightMeasure, MeasureUnitName.USPound, 10, MeasureUnitType.WeightMeasure, MeasureUnitName.Kilogram), 9)
        Assert.Equal(2.0, UnitConverter.Convert(MeasureUnitType.WeightMeasure, MeasureUnitName.Kilogram, 1814.36948, MeasureUnitType.WeightMeasure, MeasureUnitName.USTon), 9)
    End Sub

End Class
