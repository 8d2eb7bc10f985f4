' Converts each of the program's enumerations to display text and back, with one pair of shared
' functions per enumeration. Each AsString function is a plain Select Case that maps an enum
' member to a fixed label, and most have a fallback label for values they do not list. Each
' FromString function first lowercases its input, trims it and removes every space, then matches
' the result against lowercase keys. A label produced by the matching AsString function therefore
' parses back to the same member. Text that matches no key yields the enumeration's Unknown or
' Invalid member instead of an error, while a Nothing argument fails on the first ToLower call;
' the functions keep no state and can be called in any order.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices


Namespace Enumerations
    ''' <summary>
    ''' Holds only Shared functions and no fields, so it is used without creating an instance. Keep
    ''' each AsString label in step with its FromString key, because each key is its label
    ''' lowercased with the spaces removed.
    ''' </summary>
    Public Class Helper

        ''' <summary>
        ''' Maps an event log item type to its label. Two-word members get a space, so
        ''' BlockStartItem gives "Block start", and any value not listed, Unknown included, gives
        ''' "&lt;Unknown&gt;".
        ''' </summary>
        Public Shared Function GetEventLogItemTypeAsString(ItemType As EventLogItemType) As String
            Select Case ItemType
                Case EventLogItemType.ErrorItem
                    Return "Error"
                Case EventLogItemType.WarningItem
                    Return "Warning"
                Case EventLogItemType.MessageItem
                    Return "Message"
                Case EventLogItemType.BlockStartItem
                    Return "Block start"
                Case EventLogItemType.BlockEndItem
                    Return "Block end"
                Case EventLogItemType.CodeItem
                    Return "Code"
                Case Else
                    Return "<Unknown>"
            End Select
        End Function

        ''' <summary>
        ''' Parses an event log item type label, ignoring case, surrounding whitespace and any inner
        ''' spaces.
        ''' </summary>
        Public Shared Function GetEventLogItemTypeFromString(ItemType As String) As EventLogItemType
            ' Normalizes before matching: " Block Start " becomes "blockstart", so both the label
            ' from GetEventLogItemTypeAsString and a spaceless form such as "BlockStart" match.
            ' Only the space character is removed from inside the text, so a tab between words
            ' stays and misses every key. Passing Nothing throws a NullReferenceException here.
            Dim S As String = ItemType.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "error"
                    Return EventLogItemType.ErrorItem
                Case "warning"
                    Return EventLogItemType.WarningItem
                Case "message"
                    Return EventLogItemType.MessageItem
                Case "blockstart"
                    Return EventLogItemType.BlockStartItem
                Case "blockend"
                    Return EventLogItemType.BlockEndItem
                Case "code"
                    Return EventLogItemType.CodeItem
                ' Any other text falls back to Unknown rather than raising an error. This includes
                ' the "<Unknown>" label, which normalizes to "<unknown>".
                Case Else
                    Return EventLogItemType.Unknown
            End Select
        End Function

        ''' <summary>
        ''' The labels equal the keys in GetSettingsBlockTypeFromString apart from case, so "Common"
        ''' round-trips to CommonBlock. Invalid and any value not listed give "&lt;Unknown&gt;".
        ''' </summary>
        Public Shared Function GetSettingsBlockTypeAsString(SettingsBlockType As SettingsBlockType) As String
            Select Case SettingsBlockType
                Case Enumerations.SettingsBlockType.AnyBlock
                    Return "Any"
                Case Enumerations.SettingsBlockType.UserBlock
                    Return "User"
                Case Enumerations.SettingsBlockType.CommonBlock
                    Return "Common"
                Case Enumerations.SettingsBlockType.SharedBlock
                    Return "Shared"
                Case Enumerations.SettingsBlockType.GlobalBlock
                    Return "Global"
                Case Enumerations.SettingsBlockType.LicenseBlock
                    Return "License"
                Case Enumerations.SettingsBlockType.SystemBlock
                    Return "System"
                Case Else
                    Return "<Unknown>"
            End Select
        End Function

        ''' <summary>
        ''' Inside this method the String parameter named SettingsBlockType hides the enum type,
        ''' which is why every returned member is qualified with the Enumerations namespace.
        ''' </summary>
        Public Shared Function GetSettingsBlockTypeFromString(SettingsBlockType As String) As SettingsBlockType
            ' For example, " Global " normalizes to "global" and returns GlobalBlock; an empty or
            ' all-space string normalizes to "" and falls through to Invalid.
            Dim S As String = SettingsBlockType.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "any"
                    Return Enumerations.SettingsBlockType.AnyBlock
                Case "user"
                    Return Enumerations.SettingsBlockType.UserBlock
                Case "common"
                    Return Enumerations.SettingsBlockType.CommonBlock
                Case "shared"
                    Return Enumerations.SettingsBlockType.SharedBlock
                Case "global"
                    Return Enumerations.SettingsBlockType.GlobalBlock
                Case "license"
                    Return Enumerations.SettingsBlockType.LicenseBlock
                Case "system"
                    Return Enumerations.SettingsBlockType.SystemBlock
                ' Unmatched input maps to Invalid, because this enumeration is given no Unknown
                ' member here, so the "<Unknown>" label from the AsString function parses back to
                ' Invalid.
                Case Else
                    Return Enumerations.SettingsBlockType.Invalid
            End Select
        End Function

        ''' <summary>
        ''' The US member is shown as "US Imperial", the one label in this pair that differs from
        ''' its member name.
        ''' </summary>
        Public Shared Function GetUnitSystemAsString(UnitSystem As UnitSystem) As String
            Select Case UnitSystem
                Case Enumerations.UnitSystem.All
                    Return "All"
                Case Enumerations.UnitSystem.Metric
                    Return "Metric"
                Case Enumerations.UnitSystem.US
                    Return "US Imperial"
                Case Else
                    Return "<Unknown>"
            End Select
        End Function

        Public Shared Function GetUnitSystemFromString(UnitSystem As String) As UnitSystem
            ' "US Imperial" normalizes to "usimperial", which is one of the two keys that reach US
            ' below.
            Dim S As String = UnitSystem.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "all"
                    Return Enumerations.UnitSystem.All
                Case "metric"
                    Return Enumerations.UnitSystem.Metric
                ' Two keys reach US: the bare "us" and "usimperial", which is "US Imperial" after
                ' its space is removed, so the AsString label round-trips.
                Case "us", "usimperial"
                    Return Enumerations.UnitSystem.US
                Case Else
                    Return Enumerations.UnitSystem.Unknown
            End Select
        End Function

        ''' <summary>
        ''' The labels put spaces between the words of compound member names, so USFluidGallon gives
        ''' "US Fluid Gallon". The FromString keys are these labels with the spaces stripped.
        ''' </summary>
        Public Shared Function GetMeasureUnitNameAsString(UnitName As MeasureUnitName) As String
            Select Case UnitName
                Case MeasureUnitName.Acre
                    Return "Acre"
                Case MeasureUnitName.Centimetre
                    Return "Centimetre"
                Case MeasureUnitName.Day
                    Return "Day"
                Case MeasureUnitName.Degree
                    Return "Degree"
                Case MeasureUnitName.Foot
                    Return "Foot"
                Case MeasureUnitName.Hour
                    Return "Hour"
                Case MeasureUnitName.Inch
                    Return "Inch"
                Case MeasureUnitName.Kilogram
                    Return "Kilogram"
                Case MeasureUnitName.Metre
                    Return "Metre"
                Case MeasureUnitName.MetricTon
                    Return "Metric Ton"
                Case MeasureUnitName.Mil
                    Return "Mil"
                Case MeasureUnitName.Mile
                    Return "Mile"
                Case MeasureUnitName.Millimetre
                    Return "Millimetre"
                Case MeasureUnitName.Month
                    Return "Month"
                Case MeasureUnitName.Radian
                    Return "Radian"
                Case MeasureUnitName.USDryOunce
                    Return "US Dry Ounce"
                Case MeasureUnitName.USFluidGallon
                    Return "US Fluid Gallon"
                Case MeasureUnitName.USFluidOunce
                    Return "US Fluid Ounce"
                Case MeasureUnitName.USFluidPint
                    Return "US Fluid Pint"
                Case MeasureUnitName.USFluidQuart
                    Return "US Fluid Quart"
                Case MeasureUnitName.USPound
                    Return "US Pound"
                Case MeasureUnitName.USTon
                    Return "US Ton"
                Case MeasureUnitName.Week
                    Return "Week"
                Case MeasureUnitName.Yard
                    Return "Yard"
                Case Else
                    Return "<Unknown>"
            End Select
        End Function

        Public Shared Function GetMeasureUnitNameFromString(UnitNameString As String) As MeasureUnitName
            ' Once spaces are removed, "US Ton" becomes "uston" and "Metric Ton" becomes
            ' "metricton", so the two tons stay distinct keys.
            Dim S As String = UnitNameString.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "acre"
                    Return MeasureUnitName.Acre
                Case "centimetre"
                    Return MeasureUnitName.Centimetre
                Case "day"
                    Return MeasureUnitName.Day
                Case "degree"
                    Return MeasureUnitName.Degree
                Case "foot"
                    Return MeasureUnitName.Foot
                Case "hour"
                    Return MeasureUnitName.Hour
                Case "inch"
                    Return MeasureUnitName.Inch
                Case "kilogram"
                    Return MeasureUnitName.Kilogram
                Case "metre"
                    Return MeasureUnitName.Metre
                ' A bare "ton" is read as MetricTon, not USTon; changing this alias changes what
                ' plain "ton" input yields.
                Case "ton", "metricton"
                    Return MeasureUnitName.MetricTon
                Case "mil"
                    Return MeasureUnitName.Mil
                Case "mile"
                    Return MeasureUnitName.Mile
                Case "millimetre"
                    Return MeasureUnitName.Millimetre
                Case "month"
                    Return MeasureUnitName.Month
                Case "radian"
                    Return MeasureUnitName.Radian
                Case "usdryounce"
                    Return MeasureUnitName.USDryOunce
                Case "usfluidgallon"
                    Return MeasureUnitName.USFluidGallon
                Case "usfluidounce"
                    Return MeasureUnitName.USFluidOunce
                Case "usfluidpint"
                    Return MeasureUnitName.USFluidPint
                Case "usfluidquart"
                    Return MeasureUnitName.USFluidQuart
                Case "uspound"
                    Return MeasureUnitName.USPound
                Case "uston"
                    Return MeasureUnitName.USTon
                Case "week"
                    Return MeasureUnitName.Week
                Case "yard"
                    Return MeasureUnitName.Yard
                Case Else
                    Return MeasureUnitName.Unknown
            End Select
        End Function

        ''' <summary>
        ''' Only Userdefined gets a space in its label, "User Defined", which normalizes back to the
        ''' "userdefined" key.
        ''' </summary>
        Public Shared Function GetAttributeCategoryAsString(Category As AttributeCategory) As String
            Select Case Category
                Case AttributeCategory.Identification
                    Return "Identification"
                Case AttributeCategory.Quantity
                    Return "Quantity"
                Case AttributeCategory.Location
                    Return "Location"
                Case AttributeCategory.Userdefined
                    Return "User Defined"
                Case AttributeCategory.Other
                    Return "Other"
                Case AttributeCategory.System
                    Return "System"
                Case Else
                    Return "<Unknown>"
            End Select
        End Function

        ''' <summary>
        ''' The parameter AttributeCategory hides the enum type of the same name, so the returned
        ''' members are qualified with Enumerations.
        ''' </summary>
        Public Shared Function GetAttributeCategoryFromString(AttributeCategory As String) As AttributeCategory
            ' For example, "User Defined" becomes "userdefined" and returns Userdefined, and "
            ' LOCATION " becomes "location".
            Dim S As String = AttributeCategory.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "identification"
                    Return Enumerations.AttributeCategory.Identification
                Case "quantity"
                    Return Enumerations.AttributeCategory.Quantity
                Case "location"
                    Return Enumerations.AttributeCategory.Location
                Case "userdefined"
                    Return Enumerations.AttributeCategory.Userdefined
                Case "other"
                    Return Enumerations.AttributeCategory.Other
                Case "system"
                    Return Enumerations.AttributeCategory.System
                Case Else
                    Return Enumerations.AttributeCategory.Unknown
            End Select
        End Function

        ''' <summary>
        ''' MeasureValue is labelled "Measure value"; every other label here equals its member name.
        ''' </summary>
        Public Shared Function GetAttributeTypeAsString(AttributeType As AttributeType) As String
            Select Case AttributeType
                Case Enumerations.AttributeType.Boolean
                    Return "Boolean"
                Case Enumerations.AttributeType.Count
                    Return "Count"
                Case Enumerations.AttributeType.MeasureValue
                    Return "Measure value"
                Case Enumerations.AttributeType.Number
                    Return "Number"
                Case Enumerations.AttributeType.String
                    Return "String"
                Case Enumerations.AttributeType.Date
                    Return "Date"
                Case Enumerations.AttributeType.Week
                    Return "Week"
                Case Else
                    Return "<Unknown>"
            End Select
        End Function

        ''' <summary>
        ''' The parameter shadows the AttributeType enum, hence the Enumerations prefix on each
        ''' result. For example, " Measure Value " normalizes to "measurevalue" and returns
        ''' MeasureValue.
        ''' </summary>
        Public Shared Function GetAttributeTypeFromString(AttributeType As String) As AttributeType
            Dim S As String = AttributeType.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "boolean"
                    Return Enumerations.AttributeType.Boolean
                Case "count"
                    Return Enumerations.AttributeType.Count
                Case "measurevalue"
                    Return Enumerations.AttributeType.MeasureValue
                Case "number"
                    Return Enumerations.AttributeType.Number
                Case "string"
                    Return Enumerations.AttributeType.String
                Case "date"
                    Return Enumerations.AttributeType.Date
                Case "week"
                    Return Enumerations.AttributeType.Week
                Case Else
                    Return Enumerations.AttributeType.Unknown
            End Select
        End Function

        ''' <summary>
        ''' The labels drop the Measure suffix of the member names, so AreaMeasure gives "Area" and
        ''' TimeDurationMeasure gives "Time duration".
        ''' </summary>
        Public Shared Function GetMeasureUnitTypeAsString(MeasureUnitType As MeasureUnitType) As String
            Select Case MeasureUnitType
                Case Enumerations.MeasureUnitType.AreaMeasure
                    Return "Area"
                Case Enumerations.MeasureUnitType.LengthMeasure
                    Return "Length"
                Case Enumerations.MeasureUnitType.VolumeMeasure
                    Return "Volume"
                Case Enumerations.MeasureUnitType.CountMeasure
                    Return "Count"
                Case Enumerations.MeasureUnitType.WeightMeasure
                    Return "Weight"
                Case Enumerations.MeasureUnitType.AngleMeasure
                    Return "Angle"
                Case Enumerations.MeasureUnitType.TimeDurationMeasure
                    Return "Time duration"
                Case Else
                    Return "<Unknown>"
            End Select
        End Function

        Public Shared Function GetMeasureUnitTypeFromString(MeasureUnitType As String) As MeasureUnitType
            ' A Nothing argument throws here on ToLower before any matching takes place.
            Dim S As String = MeasureUnitType.ToLower.Trim.Replace(" ", "")
            Select Case S
                ' Each member accepts both the short label and the full member name. "Area" and
                ' "AreaMeasure" both reach AreaMeasure, and "Time Duration Measure" becomes
                ' "timedurationmeasure".
                Case "area", "areameasure"
                    Return Enumerations.MeasureUnitType.AreaMeasure
                Case "length", "lengthmeasure"
                    Return Enumerations.MeasureUnitType.LengthMeasure
                Case "volume", "volumemeasure"
                    Return Enumerations.MeasureUnitType.VolumeMeasure
                Case "count", "countmeasure"
                    Return Enumerations.MeasureUnitType.CountMeasure
                Case "weight", "weightmeasure"
                    Return Enumerations.MeasureUnitType.WeightMeasure
                Case "angle", "anglemeasure"
                    Return Enumerations.MeasureUnitType.AngleMeasure
                Case "timeduration", "timedurationmeasure"
                    Return Enumerations.MeasureUnitType.TimeDurationMeasure
                Case Else
                    Return Enumerations.MeasureUnitType.Unknown
            End Select
        End Function

        ''' <summary>
        ''' Unlike most functions here, the fallback is "Unknown" without angle brackets. That text
        ''' normalizes to "unknown", which matches no key, so it still parses back to Unknown.
        ''' </summary>
        Public Shared Function GetRoundingTypeAsString(RoundingType As RoundingType) As String
            Select Case RoundingType
                Case Enumerations.RoundingType.Decimals
                    Return "Decimals"
                Case Enumerations.RoundingType.Fraction
                    Return "Fraction"
                Case Else
                    Return "Unknown"
            End Select
        End Function

        Public Shared Function GetRoundingTypeFromString(RoundingType As String) As RoundingType
            ' For example, "Fraction " becomes "fraction" and returns Fraction, and "Decimal"
            ' (singular) matches no key and gives Unknown.
            Dim S As String = RoundingType.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "decimals"
                    Return Enumerations.RoundingType.Decimals
                Case "fraction"
                    Return Enumerations.RoundingType.Fraction
                Case Else
                    Return Enumerations.RoundingType.Unknown
            End Select
        End Function

        ''' <summary>
        ''' This function also falls back to "Unknown" without brackets, which
        ''' GetMeasureUnitSizeFromString maps back to Unknown through its Case Else.
        ''' </summary>
        Public Shared Function GetMeasureUnitSizeAsString(UnitSize As MeasureUnitSize) As String
            Select Case UnitSize
                Case MeasureUnitSize.Normal
                    Return "Normal"
                Case MeasureUnitSize.Small
                    Return "Small"
                Case MeasureUnitSize.Large
                    Return "Large"
                Case Else
                    Return "Unknown"
            End Select
        End Function

        Public Shared Function GetMeasureUnitSizeFromString(UnitSize As String) As MeasureUnitSize
            ' For example, " LARGE" becomes "large" and returns Large, and text that is empty
            ' after trimming returns Unknown.
            Dim S As String = UnitSize.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "normal"
                    Return MeasureUnitSize.Normal
                Case "small"
                    Return MeasureUnitSize.Small
                Case "large"
                    Return MeasureUnitSize.Large
                Case Else
                    Return MeasureUnitSize.Unknown
            End Select
        End Function

        ''' <summary>
        ''' The labels are the member names verbatim, with no spaces, so the FromString keys are
        ''' simply those names lowercased. Unknown has its own case and there is no Case Else. A
        ''' value outside the listed members reaches End Function without a Return, so the function
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function GetComparisonOperatorAsString(ComparisonOperator As ComparisonOperator) As String
            Select Case ComparisonOperator
                Case Enumerations.ComparisonOperator.Contains
                    Return "Contains"
                Case Enumerations.ComparisonOperator.EndsWith
                    Return "EndsWith"
                Case Enumerations.ComparisonOperator.Equal
                    Return "Equal"
                Case Enumerations.ComparisonOperator.GreaterOrEqualThan
                    Return "GreaterOrEqualThan"
                Case Enumerations.ComparisonOperator.GreaterThan
                    Return "GreaterThan"
                Case Enumerations.ComparisonOperator.LessOrEqualThan
                    Return "LessOrEqualThan"
                Case Enumerations.ComparisonOperator.LessThan
                    Return "LessThan"
                Case Enumerations.ComparisonOperator.NotContains
                    Return "NotContains"
                Case Enumerations.ComparisonOperator.NotEndsWith
                    Return "NotEndsWith"
                Case Enumerations.ComparisonOperator.NotEqual
                    Return "NotEqual"
                Case Enumerations.ComparisonOperator.NotStartsWith
                    Return "NotStartsWith"
                Case Enumerations.ComparisonOperator.RegularExpression
                    Return "RegularExpression"
                Case Enumerations.ComparisonOperator.StartsWith
                    Return "StartsWith"
                Case Enumerations.ComparisonOperator.Unknown
                    Return "Unknown"
            End Select
        End Function

        ''' <summary>
        ''' The argument is named ComparisonOperaror, and since that name does not hide the enum
        ''' type, the members are referenced without the namespace prefix.
        ''' </summary>
        Public Shared Function GetComparisonOperatorFromString(ComparisonOperaror As String) As ComparisonOperator
            ' For example, "Greater Or Equal Than" normalizes to "greaterorequalthan" and returns
            ' GreaterOrEqualThan, and "NotEquals" matches no key and returns Unknown.
            Dim S As String = ComparisonOperaror.ToLower.Trim.Replace(" ", "")
            Select Case S
                Case "contains"
                    Return ComparisonOperator.Contains
                Case "endswith"
                    Return ComparisonOperator.EndsWith
                Case "equal"
                    Return ComparisonOperator.Equal
                Case "greaterorequalthan"
                    Return ComparisonOperator.GreaterOrEqualThan
                Case "greaterthan"
                    Return ComparisonOperator.GreaterThan
                Case "lessorequalthan"
                    Return ComparisonOperator.LessOrEqualThan
                Case "lessthan"
                    Return ComparisonOperator.LessThan
                Case "notcontains"
                    Return ComparisonOperator.NotContains
                Case "notendswith"
                    Return ComparisonOperator.NotEndsWith
                Case "notequal"
                    Return ComparisonOperator.NotEqual
                Case "notstartswith"
                    Return ComparisonOperator.NotStartsWith
                Case "regularexpression"
                    Return ComparisonOperator.RegularExpression
                Case "startswith"
                    Return ComparisonOperator.StartsWith
                Case Else 'not correct or unknown
                    Return ComparisonOperator.Unknown
            End Select
        End Function

    End Class


End Namespace
