' Converts measurement values between length, area, volume, weight and angle units, rounds them
' per unit, and maps between unit symbols and the MeasureUnitType and MeasureUnitName
' enumerations. A single shared instance built by Create holds four things: the unit system, the
' registered unit definitions, the rounding setting for each type and name, and the default unit
' for each size. Create first loads built-in definitions and rounding for the configured system,
' then lets the INI settings add to or override them. Each family's converter turns the input into
' a base unit (millimetres, square or cubic millimetres, kilograms) and then divides by the output
' unit's factor. Most shared members reach the instance through GetInstance, so Create must run
' before they are used.
#Region " Imports "

Imports Altalin.Models.Library
Imports Altalin.Enumerations
Imports Altalin.Configuration

#End Region

Namespace Utilities

#Region " Unit Converter "
    ''' <summary>
    ''' Singleton: the constructor is private, and the only instance lives in the shared field
    ''' oUnitConverter, which Create assigns and fills.
    ''' </summary>
    Public Class UnitConverter

#Region " Class Members "

        ''' <summary>
        ''' The single instance. It stays Nothing until Create runs, and GetInstance returns it as
        ''' it is, without creating anything.
        ''' </summary>
        Private Shared oUnitConverter As UnitConverter
        ''' <summary>
        ''' Holds the definitions registered by AddUnitDefinition: the built-in ones from Create and
        ''' the custom ones from the INI file. GetUnitDefinition and GetConversionFactor look them
        ''' up by symbol or code.
        ''' </summary>
        Private oUnitDefinitions As New UnitDefinitionDictionary
        ''' <summary>
        ''' A two-level table. A MeasureUnitType key leads to an inner Hashtable, keyed by
        ''' MeasureUnitName, whose values are UnitSetting objects. AddUnitSetting keeps one setting
        ''' per type and name, and the latest one wins.
        ''' </summary>
        Private oUnitSettings As New System.Collections.Hashtable
        ''' <summary>
        ''' Starts as Unknown and is set once in Create, either from the INI UnitSystem item or to
        ''' Metric when that item is absent.
        ''' </summary>
        Private eUnitSystem As UnitSystem = UnitSystem.Unknown
        ''' <summary>
        ''' A two-level table filled only from the INI DefaultUnits groups. A MeasureUnitType key
        ''' leads to an inner Hashtable that maps MeasureUnitSize to MeasureUnitName. Create adds no
        ''' built-in entries here.
        ''' </summary>
        Private oDefaultUnits As New System.Collections.Hashtable

#Region " Measurement Units Constants "

        'Length Units
        Private Const UnitSymbol_Metre_Linerar As String = "m"
        ''' <summary>
        ''' Area and volume symbols share their MeasureUnitName with the linear symbol (Metre for m,
        ''' m2 and m3). Only the MeasureUnitType tells them apart, as GetUnitSymbol and
        ''' GetUnitDefinition show.
        ''' </summary>
        Private Const UnitSymbol_Metre_Area As String = "m2"
        Private Const UnitSymbol_Metre_Volume As String = "m3"
        Private Const UnitSymbol_Centimetre_Linerar As String = "cm"
        Private Const UnitSymbol_Centimetre_Area As String = "cm2"
        Private Const UnitSymbol_Centimetre_Volume As String = "cm3"
        Private Const UnitSymbol_Millimetre_Linerar As String = "mm"
        Private Const UnitSymbol_Millimetre_Area As String = "mm2"
        Private Const UnitSymbol_Millimetre_Volume As String = "mm3"
        Private Const UnitSymbol_Mil_Linerar As String = "mil"
        Private Const UnitSymbol_Inch_Linerar As String = "in"
        Private Const UnitSymbol_Inch_Area As String = "sq in"
        Private Const UnitSymbol_Inch_Volume As String = "cu in"
        Private Const UnitSymbol_Foot_Linerar As String = "ft"
        Private Const UnitSymbol_Foot_Area As String = "sq ft"
        Private Const UnitSymbol_Foot_Volume As String = "cu ft"
        Private Const UnitSymbol_Yard_Linerar As String = "yd"
        Private Const UnitSymbol_Yard_Area As String = "sq yd"
        Private Const UnitSymbol_Yard_Volume As String = "cu yd"
        Private Const UnitSymbol_Mile_Linear As String = "mi"
        Private Const UnitSymbol_Mile_Area As String = "sq mi"

        'US Customary Volume Units
        Private Const UnitSymbol_Ounce_Fluid As String = "fl oz"
        ''' <summary>
        ''' The dry ounce is a weight unit even though it is declared among the volume symbols;
        ''' GetUnitTypeFromUnitSymbol reports it as WeightMeasure.
        ''' </summary>
        Private Const UnitSymbol_Ounce_Dry As String = "oz"
        ''' <summary>
        ''' Acre is an area unit with no linear or volume form, so it has a single symbol.
        ''' </summary>
        Private Const UnitSymbol_Acre As String = "acre"
        Private Const UnitSymbol_USPint As String = "pt"
        Private Const UnitSymbol_USQuart As String = "qt"
        Private Const UnitSymbol_USGallon As String = "gal"

        'Metric Weigh Units
        Private Const UnitSymbol_MetricTon As String = "ton"
        Private Const UnitSymbol_Kilogram As String = "kg"

        'US Customary Weigh Units
        Private Const UnitSymbol_USTon As String = "ton"
        ''' <summary>
        ''' The US ton symbol has the same text as the metric ton symbol. Symbol lookups such as
        ''' GetUnitNameFromUnitSymbol therefore resolve "ton" to MetricTon, the case they test.
        ''' </summary>
        Private Const UnitSymbol_USPound As String = "lb"

        'Angle Units
        Private Const UnitSymbol_Degree As String = "deg"
        Private Const UnitSymbol_Radian As String = "rad"

        'Time Units
        Private Const UnitSymbol_Hour As String = "h"

#End Region

#Region " Conversion Coeficient Constants "

        'conversion factors for length units
        Private Const CENTIMETER_IN_MILLIMETERS As Double = 10.0
        ''' <summary>
        ''' Each length factor is the size of one unit in millimetres. The normalizers multiply by
        ''' it and the converters divide by it, and area and volume reuse it squared or cubed.
        ''' </summary>
        Private Const METER_IN_MILLIMETERS As Double = 1000.0
        Private Const MIL_IN_MILLIMETERS As Double = 0.0254
        Private Const INCH_IN_MILLIMETERS As Double = 25.4
        Private Const FOOT_IN_MILLIMETERS As Double = 304.8
        Private Const YARD_IN_MILLIMETERS As Double = 914.4
        Private Const MILE_IN_MILLIMETERS As Double = 1609344.0
        ''' <summary>
        ''' Acre and the US fluid units have no linear base, so their factors are given directly in
        ''' square or cubic millimetres. For example, 3785411.8 / 29573.5296875 = 128 fluid ounces
        ''' per gallon.
        ''' </summary>
        Private Const ACRE_IN_SQUAREMILLIMETERS As Double = 4046856422.4
        Private Const USFLUIDOUNCE_IN_CUBICMILLIMETRE As Double = 29573.5296875
        Private Const USFLUIDPINT_IN_CUBICMILLIMETRE As Double = 473176.475
        Private Const USFLUIDQUART_IN_CUBICMILLIMETRE As Double = 946352.95
        Private Const USFLUIDGALLON_IN_CUBICMILLIMETRE As Double = 3785411.8

        'conversion factors for angle units
        Private Const RADIAN_IN_DEGRESS As Double = 57.29577951

        'conversion factors for weight units
        Private Const METRICTON_IN_KILOGRAM As Double = 1000.0
        ''' <summary>
        ''' Weight factors give one unit in kilograms, the base used by NormalizeWeight. For
        ''' example, 907.18474 / 0.45359237 = 2000 pounds per US ton.
        ''' </summary>
        Private Const USTON_IN_KILOGRAM As Double = 907.18474
        Private Const USPOUND_IN_KILOGRAM As Double = 0.45359237
        Private Const USDRYOUNCE_IN_KILOGRAM As Double = 0.028349523

#End Region

#Region " Unit Definition INI Settings Constants "

        ''' <summary>
        ''' The INI section that holds every setting read by Create and LoadUnitDefinitions.
        ''' </summary>
        Private Const INI_SECTION_UNITDEFINITIONS As String = "UnitDefinitions"

        ''' <summary>
        ''' A string item naming the unit system. Helper.GetUnitSystemFromString parses it, and the
        ''' result decides which built-in blocks Create loads.
        ''' </summary>
        Private Const INI_KEY_UNITSYSTEM As String = "UnitSystem"

        ''' <summary>
        ''' The item paths under this key point to groups that each define one custom unit.
        ''' </summary>
        Private Const INI_KEY_CUSTOMUNITS As String = "CustomUnits"
        Private Const INI_KEY_UNITTYPE As String = "UnitType"
        Private Const INI_KEY_UNITNAME As String = "UnitName"
        ''' <summary>
        ''' Read only in DefaultUnits groups, where it gives the MeasureUnitSize the default unit
        ''' serves.
        ''' </summary>
        Private Const INI_KEY_UNITSIZE As String = "UnitSize"
        ''' <summary>
        ''' An optional double in a custom unit group; 1.0 is used when it is absent.
        ''' </summary>
        Private Const INI_KEY_CONVERSIONFACTOR As String = "ConversionFactor"

        Private Const INI_KEY_ROUNDINGTYPE As String = "RoundingType"
        ''' <summary>
        ''' Read as text and passed to the UnitSetting constructor, in the same way as the built-in
        ''' values such as "2".
        ''' </summary>
        Private Const INI_KEY_ROUNDING As String = "Rounding"

        ''' <summary>
        ''' The item paths under these keys point to rounding groups and to default-unit groups.
        ''' </summary>
        Private Const INI_KEY_UNITSETTINGS As String = "UnitSettings"
        Private Const INI_KEY_DEFAULTUNITS As String = "DefaultUnits"

        ''' <summary>
        ''' The item type name used in the Validate specifications to require string items.
        ''' </summary>
        Private Const INI_ITEM_STRING As String = "String"

#End Region

#End Region

#Region " Constructors and Descructors "

        ''' <summary>
        ''' Private so that instances come only from Create.
        ''' </summary>
        Private Sub New()
        End Sub

#End Region

#Region " Methods "

#Region " Class Initialization "

        'The Create function will initialize and return the converter from the INI files
        Public Shared Function Create() As UnitConverter

            ' Later calls return the existing instance without rereading the INI file or reloading
            ' the defaults.
            If oUnitConverter IsNot Nothing Then Return oUnitConverter

            ' The instance is stored before anything is loaded because the shared UnitSystem
            ' property and AddUnitDefinition both reach it through GetInstance. Stored any later,
            ' the system checks below would read Unknown, and definitions would go into a
            ' throwaway empty dictionary.
            oUnitConverter = New UnitConverter

            'Get the default units system
            Dim oSysUnitsItem As Settings.StringItem = Settings.Root.Create().GetStringItem(INI_SECTION_UNITDEFINITIONS, INI_KEY_UNITSYSTEM)
            ' A missing UnitSystem item means Metric.
            If oSysUnitsItem Is Nothing Then
                oUnitConverter.eUnitSystem = UnitSystem.Metric
            Else
                ' The system checks below read this value back through the shared UnitSystem
                ' property, which works because the instance is already stored.
                oUnitConverter.eUnitSystem = Helper.GetUnitSystemFromString(oSysUnitsItem.value)
            End If

            'Load the default unit definitions and rounding associated with this unit system
            If UnitSystem = UnitSystem.All Or UnitSystem = UnitSystem.Metric Then

                'Load definitions
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Millimetre_Linerar, MeasureUnitType.LengthMeasure, MeasureUnitName.Millimetre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Centimetre_Linerar, MeasureUnitType.LengthMeasure, MeasureUnitName.Centimetre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Metre_Linerar, MeasureUnitType.LengthMeasure, MeasureUnitName.Metre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Millimetre_Area, MeasureUnitType.AreaMeasure, MeasureUnitName.Millimetre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Centimetre_Area, MeasureUnitType.AreaMeasure, MeasureUnitName.Centimetre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Metre_Area, MeasureUnitType.AreaMeasure, MeasureUnitName.Metre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Millimetre_Volume, MeasureUnitType.VolumeMeasure, MeasureUnitName.Millimetre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Centimetre_Volume, MeasureUnitType.VolumeMeasure, MeasureUnitName.Centimetre))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Metre_Volume, MeasureUnitType.VolumeMeasure, MeasureUnitName.Metre))
                ' The metric ton is registered under the same symbol as the US ton added in the US
                ' block, so with All both definitions are offered to the dictionary under "ton".
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_MetricTon, MeasureUnitType.WeightMeasure, MeasureUnitName.MetricTon))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Kilogram, MeasureUnitType.WeightMeasure, MeasureUnitName.Kilogram))

                'Load rounding
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.LengthMeasure, MeasureUnitName.Millimetre, Enumerations.RoundingType.Decimals, "0"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.LengthMeasure, MeasureUnitName.Centimetre, Enumerations.RoundingType.Decimals, "0"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.LengthMeasure, MeasureUnitName.Metre, Enumerations.RoundingType.Decimals, "2"))

                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AreaMeasure, MeasureUnitName.Millimetre, Enumerations.RoundingType.Decimals, "0"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AreaMeasure, MeasureUnitName.Centimetre, Enumerations.RoundingType.Decimals, "1"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AreaMeasure, MeasureUnitName.Metre, Enumerations.RoundingType.Decimals, "3"))

                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.Millimetre, Enumerations.RoundingType.Decimals, "0"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.Centimetre, Enumerations.RoundingType.Decimals, "1"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.Metre, Enumerations.RoundingType.Decimals, "3"))

                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.WeightMeasure, MeasureUnitName.MetricTon, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.WeightMeasure, MeasureUnitName.Kilogram, Enumerations.RoundingType.Decimals, "1"))

            End If

            ' All loads both the metric and the US blocks. Any other value, such as Unknown, loads
            ' neither, leaving only the angle and time units added below.
            If UnitSystem = UnitSystem.All Or UnitSystem = UnitSystem.US Then

                'Load definitions
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Mil_Linerar, MeasureUnitType.LengthMeasure, MeasureUnitName.Mil))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Inch_Linerar, MeasureUnitType.LengthMeasure, MeasureUnitName.Inch))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Foot_Linerar, MeasureUnitType.LengthMeasure, MeasureUnitName.Foot))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Yard_Linerar, MeasureUnitType.LengthMeasure, MeasureUnitName.Yard))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Inch_Area, MeasureUnitType.AreaMeasure, MeasureUnitName.Inch))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Foot_Area, MeasureUnitType.AreaMeasure, MeasureUnitName.Foot))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Yard_Area, MeasureUnitType.AreaMeasure, MeasureUnitName.Yard))
                ' Acre is the only area unit in this block without a linear counterpart.
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Acre, MeasureUnitType.AreaMeasure, MeasureUnitName.Acre))

                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Inch_Volume, MeasureUnitType.VolumeMeasure, MeasureUnitName.Inch))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Foot_Volume, MeasureUnitType.VolumeMeasure, MeasureUnitName.Foot))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Yard_Volume, MeasureUnitType.VolumeMeasure, MeasureUnitName.Yard))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Ounce_Fluid, MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidOunce))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_USPint, MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidPint))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_USQuart, MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidQuart))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_USGallon, MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidGallon))

                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_USTon, MeasureUnitType.WeightMeasure, MeasureUnitName.USTon))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_USPound, MeasureUnitType.WeightMeasure, MeasureUnitName.USPound))
                oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Ounce_Dry, MeasureUnitType.WeightMeasure, MeasureUnitName.USDryOunce))

                'Load rounding
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.LengthMeasure, MeasureUnitName.Mil, Enumerations.RoundingType.Decimals, "0"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.LengthMeasure, MeasureUnitName.Inch, Enumerations.RoundingType.Decimals, "1"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.LengthMeasure, MeasureUnitName.Foot, Enumerations.RoundingType.Decimals, "2"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.LengthMeasure, MeasureUnitName.Yard, Enumerations.RoundingType.Decimals, "2"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AreaMeasure, MeasureUnitName.Inch, Enumerations.RoundingType.Decimals, "2"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AreaMeasure, MeasureUnitName.Foot, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AreaMeasure, MeasureUnitName.Yard, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AreaMeasure, MeasureUnitName.Acre, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.Inch, Enumerations.RoundingType.Decimals, "2"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.Foot, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.Yard, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidOunce, Enumerations.RoundingType.Decimals, "1"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidPint, Enumerations.RoundingType.Decimals, "2"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidQuart, Enumerations.RoundingType.Decimals, "2"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.VolumeMeasure, MeasureUnitName.USFluidGallon, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.WeightMeasure, MeasureUnitName.USTon, Enumerations.RoundingType.Decimals, "3"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.WeightMeasure, MeasureUnitName.USPound, Enumerations.RoundingType.Decimals, "2"))
                oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.WeightMeasure, MeasureUnitName.USDryOunce, Enumerations.RoundingType.Decimals, "1"))

            End If

            'Load the default unit definitions, rounding used for Angle and COJ measurements
            oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Degree, MeasureUnitType.AngleMeasure, MeasureUnitName.Degree))
            ' Angle and time units are added whatever the unit system.
            oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Radian, MeasureUnitType.AngleMeasure, MeasureUnitName.Radian))

            oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AngleMeasure, MeasureUnitName.Degree, Enumerations.RoundingType.Decimals, "1"))
            oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.AngleMeasure, MeasureUnitName.Radian, Enumerations.RoundingType.Decimals, "2"))

            ' Hour gets a definition and rounding but no conversion case, so Convert returns hour
            ' values unchanged.
            oUnitConverter.AddUnitDefinition(New UnitDefinition(UnitSymbol_Hour, MeasureUnitType.TimeDurationMeasure, MeasureUnitName.Hour))
            oUnitConverter.AddUnitSetting(New UnitSetting(MeasureUnitType.TimeDurationMeasure, MeasureUnitName.Hour, Enumerations.RoundingType.Decimals, "2"))

            'Load custom unit definitions and rounding from the INI file
            oUnitConverter.LoadUnitDefinitions()

            ' The INI loading runs after all the built-in settings, so, because AddUnitSetting
            ' overwrites, any INI rounding for the same type and name has replaced the default by
            ' this point.
            Return oUnitConverter 'Success

        End Function

        ''' <summary>
        ''' Returns Nothing until Create has run; it neither creates the instance nor loads
        ''' anything.
        ''' </summary>
        Public Shared Function GetInstance() As UnitConverter
            Return oUnitConverter
        End Function

        ''' <summary>
        ''' Reads three kinds of INI groups in order: custom unit definitions, rounding settings,
        ''' and default units per size. A group that is missing or fails Validate is skipped without
        ''' error, so a bad entry drops only that one item.
        ''' </summary>
        Private Sub LoadUnitDefinitions()

            'Load custom unit definitions and rounding from the INI file
            Dim oUnitDefGroup As Settings.ItemGroup
            Dim oUnitPhotoGroup As Settings.ItemGroup

            Dim oSettings As Settings.Root = Settings.Root.Create()
            Dim strUnitDefPath As String
            Dim strUnitPhotoPath As String

            Dim eUnitType As MeasureUnitType
            Dim eUnitName As MeasureUnitName
            Dim eUnitSize As MeasureUnitSize
            Dim dblConversionFactor As Double
            Dim oUnitDefinition As UnitDefinition
            Dim oUnitSettings As UnitSetting
            Dim oUnitSizes As Hashtable

            'Custom Unit Definitions
            For Each strUnitDefPath In oSettings.ItemPaths(INI_SECTION_UNITDEFINITIONS, INI_KEY_CUSTOMUNITS)

                ' ItemPaths lists the group paths under the CustomUnits key, and each path is
                ' resolved to its group here.
                oUnitDefGroup = oSettings.GetItemGroup(strUnitDefPath)

                If oUnitDefGroup Is Nothing Then Continue For

                ' Validate is given entries of key and item type, each pair joined by "|" and the
                ' entries joined by "?". A custom unit needs UnitType and UnitName as strings.
                If oUnitDefGroup.Validate(INI_KEY_UNITTYPE & "|" & INI_ITEM_STRING & "?" &
                    INI_KEY_UNITNAME & "|" & INI_ITEM_STRING) Then

                    ' No check for Unknown is made here. Rejection is left to AddUnitDefinition,
                    ' which drops definitions whose IsValid is False.
                    eUnitType = GetUnitTypeFromString(DirectCast(oUnitDefGroup.GetItem(INI_KEY_UNITTYPE, False), Settings.StringItem).value)
                    eUnitName = GetUnitNameFromString(DirectCast(oUnitDefGroup.GetItem(INI_KEY_UNITNAME, False), Settings.StringItem).value)

                    ' A custom unit scales a known unit. A ConversionFactor of 2 means one custom
                    ' unit equals 2 of eUnitName, so the UnitDefinition overload of Convert turns
                    ' 3 custom units into 6 of eUnitName before converting.
                    If oUnitDefGroup.ContainsDoubleItem(INI_KEY_CONVERSIONFACTOR) Then
                        dblConversionFactor = oUnitDefGroup.GetDoubleItem(INI_KEY_CONVERSIONFACTOR).value
                    Else
                        dblConversionFactor = 1.0
                    End If

                    ' The group's Key becomes the unit's code, the text that GetUnitDefinition and
                    ' GetConversionFactor look up.
                    oUnitDefinition = New UnitDefinition(oUnitDefGroup.Key, eUnitType, eUnitName, dblConversionFactor)
                    AddUnitDefinition(oUnitDefinition)

                End If

            Next

            'Rounding

            For Each strUnitPhotoPath In oSettings.ItemPaths(INI_SECTION_UNITDEFINITIONS, INI_KEY_UNITSETTINGS)

                ' Rounding groups need all four items as strings. RoundingType is parsed into the
                ' enumeration, while Rounding is passed on as text.
                oUnitPhotoGroup = oSettings.GetItemGroup(strUnitPhotoPath)

                If oUnitPhotoGroup Is Nothing Then Continue For

                If oUnitPhotoGroup.Validate(INI_KEY_UNITTYPE & "|" & INI_ITEM_STRING & "?" &
                    INI_KEY_UNITNAME & "|" & INI_ITEM_STRING & "?" &
                    INI_KEY_ROUNDINGTYPE & "|" & INI_ITEM_STRING & "?" &
                    INI_KEY_ROUNDING & "|" & INI_ITEM_STRING) Then

                    oUnitSettings = New UnitSetting(
                        GetUnitTypeFromString(DirectCast(oUnitPhotoGroup.GetItem(INI_KEY_UNITTYPE, False), Settings.StringItem).value),
                        GetUnitNameFromString(DirectCast(oUnitPhotoGroup.GetItem(INI_KEY_UNITNAME, False), Settings.StringItem).value),
                        Helper.GetRoundingTypeFromString(DirectCast(oUnitPhotoGroup.GetItem(INI_KEY_ROUNDINGTYPE, False), Settings.StringItem).value),
                        DirectCast(oUnitPhotoGroup.GetItem(INI_KEY_ROUNDING, False), Settings.StringItem).value)
                    ' Added after the built-in settings, so a group for an existing type and name
                    ' replaces the default.
                    AddUnitSetting(oUnitSettings)

                End If

            Next

            'Default Units
            For Each strUnitDefPath In oSettings.ItemPaths(INI_SECTION_UNITDEFINITIONS, INI_KEY_DEFAULTUNITS)

                ' Same path-to-group resolution as for custom units, but under the DefaultUnits
                ' key.
                oUnitDefGroup = oSettings.GetItemGroup(strUnitDefPath)

                If oUnitDefGroup Is Nothing Then Continue For

                If oUnitDefGroup.Validate(INI_KEY_UNITTYPE & "|" & INI_ITEM_STRING & "?" &
                    INI_KEY_UNITNAME & "|" & INI_ITEM_STRING & "?" &
                    INI_KEY_UNITSIZE & "|" & INI_ITEM_STRING) Then

                    eUnitType = GetUnitTypeFromString(DirectCast(oUnitDefGroup.GetItem(INI_KEY_UNITTYPE, False), Settings.StringItem).value)
                    eUnitName = GetUnitNameFromString(DirectCast(oUnitDefGroup.GetItem(INI_KEY_UNITNAME, False), Settings.StringItem).value)
                    eUnitSize = Helper.GetMeasureUnitSizeFromString(DirectCast(oUnitDefGroup.GetItem(INI_KEY_UNITSIZE, False), Settings.StringItem).value)

                    ' An unparsable type, name or size skips the group, so no Unknown ever lands
                    ' in oDefaultUnits.
                    If eUnitType = MeasureUnitType.Unknown Or eUnitName = MeasureUnitName.Unknown Or eUnitSize = MeasureUnitSize.Unknown Then
                        Continue For
                    End If

                    ' The inner table for a unit type is created on first use and reused for later
                    ' sizes of that type.
                    If oDefaultUnits.ContainsKey(eUnitType) Then
                        oUnitSizes = DirectCast(oDefaultUnits(eUnitType), Hashtable)
                    Else
                        oUnitSizes = New Hashtable
                        oDefaultUnits.Add(eUnitType, oUnitSizes)
                    End If

                    ' Assigning through Item overwrites, so a later group for the same type and
                    ' size wins.
                    oUnitSizes.Item(eUnitSize) = eUnitName

                End If

            Next

        End Sub
#End Region

#Region " Unit Definitions "

        ''' <summary>
        ''' Rejects Nothing and any definition whose IsValid is False; otherwise it returns whatever
        ''' the dictionary's Add returns. It adds through the shared UnitDefinitionDictionary
        ''' property, so it targets the singleton's dictionary rather than this instance's field
        ''' directly.
        ''' </summary>
        Public Function AddUnitDefinition(ByVal NewUnitDefiniton As UnitDefinition) As Boolean

            If NewUnitDefiniton Is Nothing Then Return False
            If Not NewUnitDefiniton.IsValid Then Return False

            Return UnitDefinitionDictionary.Add(NewUnitDefiniton)

        End Function

        Public Function GetUnitDefinitionDictionary() As UnitDefinitionDictionary
            Return oUnitDefinitions
        End Function

        Public Function GetUnitSystem() As UnitSystem
            Return eUnitSystem
        End Function

        ''' <summary>
        ''' Reads the unit system from the singleton and returns Unknown before Create has run.
        ''' Create's own system checks rely on this after the instance has been stored.
        ''' </summary>
        Public Shared ReadOnly Property UnitSystem() As Enumerations.UnitSystem
            Get
                Dim oInstance As UnitConverter = GetInstance()
                If oInstance Is Nothing Then Return Enumerations.UnitSystem.Unknown Else Return oInstance.GetUnitSystem
            End Get
        End Property

        ''' <summary>
        ''' Before Create runs, this returns a fresh, empty dictionary on each call, so anything
        ''' added to it at that point is lost.
        ''' </summary>
        Public Shared ReadOnly Property UnitDefinitionDictionary() As UnitDefinitionDictionary
            Get
                Dim oInstance As UnitConverter = GetInstance()
                If oInstance Is Nothing Then Return New UnitDefinitionDictionary Else Return oInstance.GetUnitDefinitionDictionary
            End Get
        End Property

#End Region

#Region " Unit Settings "

        ''' <summary>
        ''' Stores or replaces the setting for its UnitType and UnitName, creating the inner table
        ''' the first time a type appears. It returns False only when IsValid is False.
        ''' NewUnitSetting is passed ByRef but never reassigned.
        ''' </summary>
        Public Function AddUnitSetting(ByRef NewUnitSetting As UnitSetting) As Boolean
            If Not NewUnitSetting.IsValid Then Return False

            Dim oUnitTypes As Hashtable

            If Not oUnitSettings.ContainsKey(NewUnitSetting.UnitType) Then
                oUnitTypes = New Hashtable
                oUnitSettings.Add(NewUnitSetting.UnitType, oUnitTypes)
            Else
                oUnitTypes = DirectCast(oUnitSettings(NewUnitSetting.UnitType), Hashtable)
            End If

            ' Replacing an existing entry keeps exactly one setting per type and name, which is
            ' how INI rounding overrides the built-in values.
            If Not oUnitTypes.ContainsKey(NewUnitSetting.UnitName) Then
                oUnitTypes.Add(NewUnitSetting.UnitName, NewUnitSetting)
            Else
                oUnitTypes(NewUnitSetting.UnitName) = NewUnitSetting
            End If

            Return True

        End Function

        ''' <summary>
        ''' Looks up the default name for a type and size as loaded from DefaultUnits, returning
        ''' Unknown when either level is missing. Because Create adds no built-in defaults, every
        ''' lookup gives Unknown when the INI file has no such groups.
        ''' </summary>
        Private Function GetDefaultUnitName(ByVal UnitType As Enumerations.MeasureUnitType, ByVal UnitSize As Enumerations.MeasureUnitSize) As Enumerations.MeasureUnitName

            If Not oDefaultUnits.ContainsKey(UnitType) Then Return MeasureUnitName.Unknown

            Dim oUnitSizes As Hashtable = DirectCast(oDefaultUnits(UnitType), Hashtable)

            If Not oUnitSizes.ContainsKey(UnitSize) Then Return MeasureUnitName.Unknown

            Return CType(oUnitSizes(UnitSize), Enumerations.MeasureUnitName)

        End Function

        Public Shared Function DefaultUnitName(ByVal UnitType As Enumerations.MeasureUnitType, ByVal UnitSize As Enumerations.MeasureUnitSize) _
        As Enumerations.MeasureUnitName
            ' Expects Create to have run, since the result of GetInstance is used without a
            ' Nothing check.
            Return GetInstance.GetDefaultUnitName(UnitType, UnitSize)
        End Function

        ''' <summary>
        ''' Returns -1 when no setting exists for the type and name. Round treats that as "leave the
        ''' value unchanged", and RoundToString uses no fixed format for it.
        ''' </summary>
        Private Function GetRoundingDecimals(ByVal UnitType As Enumerations.MeasureUnitType, ByVal UnitName As Enumerations.MeasureUnitName) As Integer

            ' The inner ContainsKey call is made on an Object taken from the Hashtable, so Visual
            ' Basic resolves it at run time.
            If Not oUnitSettings.ContainsKey(UnitType) OrElse Not oUnitSettings.Item(UnitType).ContainsKey(UnitName) Then Return -1

            Return CType(oUnitSettings.Item(UnitType)(UnitName), UnitSetting).RoundingDecimals

        End Function

        ''' <summary>
        ''' The same two-level lookup as GetRoundingDecimals, done on the shared side. It returns
        ''' RoundingType.Unknown when no setting exists and expects Create to have run.
        ''' </summary>
        Public Shared Function RoundingType(ByVal UnitType As Enumerations.MeasureUnitType, ByVal UnitName As Enumerations.MeasureUnitName) As Enumerations.RoundingType
            Dim oUnitConverter As UnitConverter = GetInstance()
            If Not oUnitConverter.oUnitSettings.ContainsKey(UnitType) OrElse Not oUnitConverter.oUnitSettings.Item(UnitType).ContainsKey(UnitName) Then Return Enumerations.RoundingType.Unknown
            Return CType(oUnitConverter.oUnitSettings.Item(UnitType)(UnitName), UnitSetting).RoundingType
        End Function

        Public Shared Function RoundingDecimals(ByVal UnitType As Enumerations.MeasureUnitType, ByVal UnitName As Enumerations.MeasureUnitName) As Integer
            Return GetInstance.GetRoundingDecimals(UnitType, UnitName)
        End Function

#End Region

#Region " UnitConverter Method - Conversion "

        ''' <summary>
        ''' Takes the output name from the configured default for the input's type and the requested
        ''' size. With no default the name is Unknown, which no family converter matches, so the
        ''' value comes back unchanged.
        ''' </summary>
        Public Shared Function Convert(ByVal InputUnitType As MeasureUnitType, ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitSize As Enumerations.MeasureUnitSize) As Double
            Dim eOutputUnitName As MeasureUnitName = DefaultUnitName(InputUnitType, OutputUnitSize)
            Return Convert(InputUnitType, InputUnitName, InputValue, InputUnitType, eOutputUnitName)
        End Function

        ''' <summary>
        ''' Applies custom conversion factors around the standard conversion: the input is scaled to
        ''' its base unit, converted, then divided by the output's factor. For example, with an
        ''' input of factor 2 on Foot, value 3 becomes 6 ft, which is 72 in, and an output of factor
        ''' 1 on Inch leaves 72.
        ''' </summary>
        Public Shared Function Convert(ByVal InputUnit As UnitDefinition, ByVal InputValue As Double, ByVal OutputUnit As UnitDefinition) As Double
            InputValue *= InputUnit.ConversionFactor
            Return Convert(InputUnit.UnitType, InputUnit.UnitName, InputValue, OutputUnit.UnitType, OutputUnit.UnitName) / OutputUnit.ConversionFactor
        End Function

        ''' <summary>
        ''' Dispatches on the input's unit type. When the types differ, the call is repeated with
        ''' the output type replaced by the input type, so only the output name is used. Square feet
        ''' asked for as a length-type Inch, for example, are converted to square inches.
        ''' </summary>
        Public Shared Function Convert(ByVal InputUnitType As MeasureUnitType, ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitType As MeasureUnitType, ByVal OutputUnitName As MeasureUnitName) As Double

            'The UnitTypes should be the same
            If Not (InputUnitType = OutputUnitType) Then
                Return Convert(InputUnitType, InputUnitName, InputValue, InputUnitType, OutputUnitName) 'Keep UnitType the same
            End If

            'The units types should be the same, and are OK, so we must be dealing with the UnitNames
            'If the names are the same, we do not need to do designate conversion
            If (InputUnitName = OutputUnitName) Then Return InputValue

            ' Time, count and any other type without a case fall through to the end and return the
            ' value unchanged.
            Select Case InputUnitType

                Case MeasureUnitType.LengthMeasure
                    Return GetConvertedLength(InputUnitName, InputValue, OutputUnitName)

                Case MeasureUnitType.AreaMeasure
                    Return GetConvertedArea(InputUnitName, InputValue, OutputUnitName)

                Case MeasureUnitType.VolumeMeasure
                    Return GetConvertedVolume(InputUnitName, InputValue, OutputUnitName)

                Case MeasureUnitType.WeightMeasure
                    Return GetConvertedWeight(InputUnitName, InputValue, OutputUnitName)

                Case MeasureUnitType.AngleMeasure
                    ' RADIAN_IN_DEGRESS is the number of degrees per radian, so 180 deg /
                    ' 57.29577951 gives about 3.14159 rad.
                    If InputUnitName = MeasureUnitName.Degree And OutputUnitName = MeasureUnitName.Radian Then
                        Return InputValue / RADIAN_IN_DEGRESS
                    ElseIf InputUnitName = MeasureUnitName.Radian And OutputUnitName = MeasureUnitName.Degree Then
                        Return InputValue * RADIAN_IN_DEGRESS
                    Else

                        ' Any other pair of angle names leaves the value as it is.
                        Return InputValue

                    End If

            End Select

            Return InputValue

        End Function

        ''' <summary>
        ''' Rounds with the setting for the chosen default name. When that name is Unknown, no
        ''' setting exists and the converted value is returned unrounded.
        ''' </summary>
        Public Shared Function ConvertAndRound(ByVal InputUnitType As MeasureUnitType, ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitSize As Enumerations.MeasureUnitSize) As Double
            Dim eOutputUnitName As MeasureUnitName = DefaultUnitName(InputUnitType, OutputUnitSize)
            Dim dblConvertedValue As Double = Convert(InputUnitType, InputUnitName, InputValue, InputUnitType, eOutputUnitName)
            Return Round(InputUnitType, eOutputUnitName, dblConvertedValue)
        End Function

        ''' <summary>
        ''' Rounding uses the output unit's type and name, not its code, so a custom unit rounds
        ''' like the unit it scales.
        ''' </summary>
        Public Shared Function ConvertAndRound(ByVal InputUnit As UnitDefinition, ByVal InputValue As Double, ByVal OutputUnit As UnitDefinition) As Double
            Dim dblConvertedValue As Double = Convert(InputUnit, InputValue, OutputUnit)
            Return Round(OutputUnit.UnitType, OutputUnit.UnitName, dblConvertedValue)
        End Function

        ''' <summary>
        ''' Rounding is looked up with OutputUnitType and OutputUnitName as passed, even when
        ''' Convert kept the input type for the conversion itself.
        ''' </summary>
        Public Shared Function ConvertAndRound(ByVal InputUnitType As MeasureUnitType, ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitType As MeasureUnitType, ByVal OutputUnitName As MeasureUnitName) As Double
            Dim dblConvertedValue As Double = Convert(InputUnitType, InputUnitName, InputValue, OutputUnitType, OutputUnitName)
            Return Round(OutputUnitType, OutputUnitName, dblConvertedValue)
        End Function

        ''' <summary>
        ''' Converts to square millimetres by squaring the linear factor: 1 sq ft = 304.8 * 304.8 =
        ''' 92903.04 mm². The acre uses its own factor, and names with no case here return the input
        ''' unchanged.
        ''' </summary>
        Private Shared Function NormalizeArea(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double) As Double

            Select Case InputUnitName
                Case MeasureUnitName.Millimetre
                    Return InputValue
                Case MeasureUnitName.Centimetre
                    Return CENTIMETER_IN_MILLIMETERS * CENTIMETER_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Metre
                    Return METER_IN_MILLIMETERS * METER_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Inch
                    Return INCH_IN_MILLIMETERS * INCH_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Foot
                    Return FOOT_IN_MILLIMETERS * FOOT_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Yard
                    Return YARD_IN_MILLIMETERS * YARD_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Acre
                    Return ACRE_IN_SQUAREMILLIMETERS * InputValue
                Case MeasureUnitName.Mile
                    ' The mile case squares 1609344, giving about 2.59 × 10^12 mm² per square
                    ' mile.
                    Return MILE_IN_MILLIMETERS * MILE_IN_MILLIMETERS * InputValue
                Case Else
                    Return InputValue
            End Select

        End Function

        ''' <summary>
        ''' Converts areas through square millimetres, so 1 acre to Foot gives 4046856422.4 /
        ''' 92903.04 = 43560 square feet. An output name without a case returns the original input,
        ''' not the normalized value.
        ''' </summary>
        Private Shared Function GetConvertedArea(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitName As MeasureUnitName) As Double

            'If the names are the same, we do not need to do designate conversion
            If (InputUnitName = OutputUnitName) Then Return InputValue

            Dim dblNormalizedValue As Double = NormalizeArea(InputUnitName, InputValue)

            Select Case OutputUnitName
                Case MeasureUnitName.Millimetre
                    Return dblNormalizedValue
                Case MeasureUnitName.Centimetre
                    Return dblNormalizedValue / (CENTIMETER_IN_MILLIMETERS * CENTIMETER_IN_MILLIMETERS)
                Case MeasureUnitName.Metre
                    Return dblNormalizedValue / (METER_IN_MILLIMETERS * METER_IN_MILLIMETERS)
                Case MeasureUnitName.Inch
                    Return dblNormalizedValue / (INCH_IN_MILLIMETERS * INCH_IN_MILLIMETERS)
                Case MeasureUnitName.Foot
                    Return dblNormalizedValue / (FOOT_IN_MILLIMETERS * FOOT_IN_MILLIMETERS)
                Case MeasureUnitName.Yard
                    Return dblNormalizedValue / (YARD_IN_MILLIMETERS * YARD_IN_MILLIMETERS)
                Case MeasureUnitName.Acre
                    Return dblNormalizedValue / ACRE_IN_SQUAREMILLIMETERS
                Case MeasureUnitName.Mile
                    Return dblNormalizedValue / (MILE_IN_MILLIMETERS * MILE_IN_MILLIMETERS)
                Case Else
                    Return InputValue
            End Select

        End Function

        ''' <summary>
        ''' Brings a length to millimetres. A name without a case comes back unchanged, so the
        ''' result is in millimetres only for the eight listed names.
        ''' </summary>
        Private Shared Function NormalizeLength(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double) As Double

            Select Case InputUnitName
                Case MeasureUnitName.Millimetre
                    Return InputValue
                Case MeasureUnitName.Centimetre
                    Return CENTIMETER_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Metre
                    Return METER_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Inch
                    Return INCH_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Foot
                    Return FOOT_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Yard
                    Return YARD_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Mil
                    Return MIL_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Mile
                    Return MILE_IN_MILLIMETERS * InputValue
                Case Else
                    Return InputValue
            End Select

        End Function

        ''' <summary>
        ''' Converts in two steps through millimetres: 2 ft becomes 2 × 304.8 = 609.6 mm, then 609.6
        ''' / 25.4 = 24 in. An output name without a case, Unknown included, returns the original
        ''' input.
        ''' </summary>
        Private Shared Function GetConvertedLength(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitName As MeasureUnitName) As Double

            'If the names are the same, we do not need to do designate conversion
            If (InputUnitName = OutputUnitName) Then Return InputValue

            Dim dblNormalizedValue As Double = NormalizeLength(InputUnitName, InputValue)

            Select Case OutputUnitName
                Case MeasureUnitName.Millimetre
                    Return dblNormalizedValue
                Case MeasureUnitName.Centimetre
                    Return dblNormalizedValue / CENTIMETER_IN_MILLIMETERS
                Case MeasureUnitName.Metre
                    Return dblNormalizedValue / METER_IN_MILLIMETERS
                Case MeasureUnitName.Inch
                    Return dblNormalizedValue / INCH_IN_MILLIMETERS
                Case MeasureUnitName.Foot
                    Return dblNormalizedValue / FOOT_IN_MILLIMETERS
                Case MeasureUnitName.Yard
                    Return dblNormalizedValue / YARD_IN_MILLIMETERS
                Case MeasureUnitName.Mil
                    ' One mil is 0.0254 mm, so 1 mm is about 39.37 mil.
                    Return dblNormalizedValue / MIL_IN_MILLIMETERS
                Case MeasureUnitName.Mile
                    Return dblNormalizedValue / MILE_IN_MILLIMETERS
                Case Else
                    Return InputValue
            End Select

        End Function

        ''' <summary>
        ''' Cubes the linear factor: 1 cu yd = 914.4³ = 764554857.984 mm³. The US fluid units use
        ''' their own factors, and names with no case return the input unchanged.
        ''' </summary>
        Private Shared Function NormalizeVolume(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double) As Double

            Select Case InputUnitName
                Case MeasureUnitName.Millimetre
                    Return InputValue
                Case MeasureUnitName.Centimetre
                    Return CENTIMETER_IN_MILLIMETERS * CENTIMETER_IN_MILLIMETERS * CENTIMETER_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Metre
                    Return METER_IN_MILLIMETERS * METER_IN_MILLIMETERS * METER_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Inch
                    Return INCH_IN_MILLIMETERS * INCH_IN_MILLIMETERS * INCH_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Foot
                    Return FOOT_IN_MILLIMETERS * FOOT_IN_MILLIMETERS * FOOT_IN_MILLIMETERS * InputValue
                Case MeasureUnitName.Yard
                    Return YARD_IN_MILLIMETERS * YARD_IN_MILLIMETERS * YARD_IN_MILLIMETERS * InputValue
                ' Fluid units skip the cube and use their own cubic-millimetre factors, so a pint
                ' becomes 473176.475 mm³ per unit.
                Case MeasureUnitName.USFluidOunce
                    Return USFLUIDOUNCE_IN_CUBICMILLIMETRE * InputValue
                Case MeasureUnitName.USFluidPint
                    Return USFLUIDPINT_IN_CUBICMILLIMETRE * InputValue
                Case MeasureUnitName.USFluidQuart
                    Return USFLUIDQUART_IN_CUBICMILLIMETRE * InputValue
                Case MeasureUnitName.USFluidGallon
                    Return USFLUIDGALLON_IN_CUBICMILLIMETRE * InputValue
                Case Else
                    Return InputValue
            End Select

        End Function

        ''' <summary>
        ''' Kilograms are the base weight unit; names other than Kilogram, MetricTon and the US ton,
        ''' pound and dry ounce pass through unchanged.
        ''' </summary>
        Private Shared Function NormalizeWeight(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double) As Double

            Select Case InputUnitName
                Case MeasureUnitName.Kilogram
                    Return InputValue
                Case MeasureUnitName.MetricTon
                    Return METRICTON_IN_KILOGRAM * InputValue
                Case MeasureUnitName.USTon
                    Return USTON_IN_KILOGRAM * InputValue
                Case MeasureUnitName.USPound
                    Return USPOUND_IN_KILOGRAM * InputValue
                Case MeasureUnitName.USDryOunce
                    Return USDRYOUNCE_IN_KILOGRAM * InputValue
                Case Else
                    Return InputValue
            End Select

        End Function

        ''' <summary>
        ''' Works like the length and area converters but through cubic millimetres. Linear names
        ''' stand for their cube here, so Metre means a cubic metre and 1 m³ is 10^9 mm³. An output
        ''' name without a case, Unknown included, returns the original input.
        ''' </summary>
        Private Shared Function GetConvertedVolume(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitName As MeasureUnitName) As Double

            'If the names are the same, we do not need to do designate conversion
            If (InputUnitName = OutputUnitName) Then Return InputValue

            Dim dblNormalizedValue As Double = NormalizeVolume(InputUnitName, InputValue)

            Select Case OutputUnitName
                Case MeasureUnitName.Millimetre
                    Return dblNormalizedValue
                Case MeasureUnitName.Centimetre
                    Return dblNormalizedValue / (CENTIMETER_IN_MILLIMETERS * CENTIMETER_IN_MILLIMETERS * CENTIMETER_IN_MILLIMETERS)
                Case MeasureUnitName.Metre
                    Return dblNormalizedValue / (METER_IN_MILLIMETERS * METER_IN_MILLIMETERS * METER_IN_MILLIMETERS)
                Case MeasureUnitName.Inch
                    Return dblNormalizedValue / (INCH_IN_MILLIMETERS * INCH_IN_MILLIMETERS * INCH_IN_MILLIMETERS)
                Case MeasureUnitName.Foot
                    Return dblNormalizedValue / (FOOT_IN_MILLIMETERS * FOOT_IN_MILLIMETERS * FOOT_IN_MILLIMETERS)
                Case MeasureUnitName.Yard
                    Return dblNormalizedValue / (YARD_IN_MILLIMETERS * YARD_IN_MILLIMETERS * YARD_IN_MILLIMETERS)
                Case MeasureUnitName.USFluidOunce
                    Return dblNormalizedValue / USFLUIDOUNCE_IN_CUBICMILLIMETRE
                Case MeasureUnitName.USFluidPint
                    Return dblNormalizedValue / USFLUIDPINT_IN_CUBICMILLIMETRE
                Case MeasureUnitName.USFluidQuart
                    Return dblNormalizedValue / USFLUIDQUART_IN_CUBICMILLIMETRE
                Case MeasureUnitName.USFluidGallon
                    Return dblNormalizedValue / USFLUIDGALLON_IN_CUBICMILLIMETRE
            End Select

            Return InputValue

        End Function

        ''' <summary>
        ''' Converts through kilograms: 1 USTon is 907.18474 kg, and 907.18474 / 0.45359237 = 2000
        ''' lb. An output name without a case returns the original input.
        ''' </summary>
        Private Shared Function GetConvertedWeight(ByVal InputUnitName As MeasureUnitName, ByVal InputValue As Double, ByVal OutputUnitName As MeasureUnitName) As Double

            'If the names are the same, we do not need to do designate conversion
            If (InputUnitName = OutputUnitName) Then Return InputValue

            Dim dblNormalizedValue As Double = NormalizeWeight(InputUnitName, InputValue)

            Select Case OutputUnitName
                Case MeasureUnitName.Kilogram
                    Return dblNormalizedValue
                Case MeasureUnitName.MetricTon
                    Return dblNormalizedValue / METER_IN_MILLIMETERS
                Case MeasureUnitName.USTon
                    Return dblNormalizedValue / USTON_IN_KILOGRAM
                Case MeasureUnitName.USPound
                    Return dblNormalizedValue / USPOUND_IN_KILOGRAM
                Case MeasureUnitName.USDryOunce
                    Return dblNormalizedValue / USDRYOUNCE_IN_KILOGRAM
            End Select

            Return InputValue

        End Function

#End Region

#Region " Unit Converter Static Methods "

        ''' <summary>
        ''' Rounds to the number of decimals stored for the unit, and returns Value unrounded when
        ''' that number is negative (no setting). Math.Round with a decimals argument rounds halves
        ''' to even by default, so 0.125 at 2 decimals gives 0.12, and it accepts only 0 to 15
        ''' decimals.
        ''' </summary>
        Public Shared Function Round(ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName, ByVal Value As Double) As Double
            Dim iDecimals As Integer = GetDecimals(UnitType, UnitName)
            If iDecimals < 0 Then Return Value
            Return System.Math.Round(Value, iDecimals)
        End Function

#Region " Unit Symbol Methods "

        ''' <summary>
        ''' Shared access to the stored rounding decimals. It returns -1 when the type and name have
        ''' no setting and expects Create to have run.
        ''' </summary>
        Public Shared Function GetDecimals(ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName) As Integer
            Return GetInstance.GetRoundingDecimals(UnitType, UnitName)
        End Function

        ''' <summary>
        ''' Maps a type and name to its built-in symbol, and the same name gives a different symbol
        ''' per type (Foot gives ft, sq ft or cu ft). Pairs without a case, including time and count
        ''' units, return an empty string.
        ''' </summary>
        Public Shared Function GetUnitSymbol(ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName) As String
            Select Case UnitType

                Case MeasureUnitType.AngleMeasure
                    Select Case UnitName
                        Case MeasureUnitName.Degree
                            Return UnitSymbol_Degree
                        Case MeasureUnitName.Radian
                            Return UnitSymbol_Radian
                    End Select

                Case MeasureUnitType.LengthMeasure
                    Select Case UnitName
                        Case MeasureUnitName.Millimetre
                            Return UnitSymbol_Millimetre_Linerar
                        Case MeasureUnitName.Centimetre
                            Return UnitSymbol_Centimetre_Linerar
                        Case MeasureUnitName.Metre
                            Return UnitSymbol_Metre_Linerar
                        Case MeasureUnitName.Inch
                            Return UnitSymbol_Inch_Linerar
                        Case MeasureUnitName.Foot
                            Return UnitSymbol_Foot_Linerar
                        Case MeasureUnitName.Yard
                            Return UnitSymbol_Yard_Linerar
                        Case MeasureUnitName.Mil
                            Return UnitSymbol_Mil_Linerar
                        Case MeasureUnitName.Mile
                            Return UnitSymbol_Mile_Linear
                    End Select

                Case MeasureUnitType.AreaMeasure
                    Select Case UnitName
                        Case MeasureUnitName.Millimetre
                            Return UnitSymbol_Millimetre_Area
                        Case MeasureUnitName.Centimetre
                            Return UnitSymbol_Centimetre_Area
                        Case MeasureUnitName.Metre
                            Return UnitSymbol_Metre_Area
                        Case MeasureUnitName.Inch
                            Return UnitSymbol_Inch_Area
                        Case MeasureUnitName.Foot
                            Return UnitSymbol_Foot_Area
                        Case MeasureUnitName.Yard
                            Return UnitSymbol_Yard_Area
                        Case MeasureUnitName.Acre
                            Return UnitSymbol_Acre
                        Case MeasureUnitName.Mile
                            Return UnitSymbol_Mile_Area
                    End Select

                Case MeasureUnitType.VolumeMeasure
                    Select Case UnitName
                        Case MeasureUnitName.Millimetre
                            Return UnitSymbol_Millimetre_Volume
                        Case MeasureUnitName.Centimetre
                            Return UnitSymbol_Centimetre_Volume
                        Case MeasureUnitName.Metre
                            Return UnitSymbol_Metre_Volume
                        Case MeasureUnitName.Inch
                            Return UnitSymbol_Inch_Volume
                        Case MeasureUnitName.Foot
                            Return UnitSymbol_Foot_Volume
                        Case MeasureUnitName.Yard
                            Return UnitSymbol_Yard_Volume
                        Case MeasureUnitName.USFluidOunce
                            Return UnitSymbol_Ounce_Fluid
                        Case MeasureUnitName.USFluidPint
                            Return UnitSymbol_USPint
                        Case MeasureUnitName.USFluidQuart
                            Return UnitSymbol_USQuart
                        Case MeasureUnitName.USFluidGallon
                            Return UnitSymbol_USGallon
                    End Select

                Case MeasureUnitType.WeightMeasure
                    Select Case UnitName
                        Case MeasureUnitName.MetricTon
                            Return UnitSymbol_MetricTon
                        Case MeasureUnitName.Kilogram
                            Return UnitSymbol_Kilogram
                        Case MeasureUnitName.USTon
                            Return UnitSymbol_USTon
                        Case MeasureUnitName.USDryOunce
                            Return UnitSymbol_Ounce_Dry
                        Case MeasureUnitName.USPound
                            Return UnitSymbol_USPound
                    End Select

            End Select

            Return ""

        End Function

        ''' <summary>
        ''' Concatenates GetUnitSymbolFamily for every MeasureUnitType value from Min to Max, so the
        ''' result follows the configured system. With All, "ton" appears twice, once from each ton
        ''' constant.
        ''' </summary>
        Public Shared Function GetUnitSymbols() As ArrayList

            Dim oUnitSymbolList As New ArrayList
            Dim oFamilySymbolList As ArrayList

            For intIndex As Integer = MeasureUnitType.Min To MeasureUnitType.Max

                oFamilySymbolList = GetUnitSymbolFamily(CType(intIndex, MeasureUnitType))

                For Each oSymbol As String In oFamilySymbolList
                    oUnitSymbolList.Add(oSymbol)
                Next

                oFamilySymbolList = Nothing

            Next

            Return oUnitSymbolList

        End Function

        ''' <summary>
        ''' Lists the symbols offered for one unit type: the angle symbols always, then the metric
        ''' and US symbols according to UnitSystem. Unknown adds neither, and types such as time and
        ''' count get an empty list.
        ''' </summary>
        Public Shared Function GetUnitSymbolFamily(ByVal UnitType As MeasureUnitType) As ArrayList

            Dim oUnitSymbolList As New ArrayList

            Select Case UnitType
                Case MeasureUnitType.AngleMeasure
                    oUnitSymbolList.Add(UnitSymbol_Degree)
                    oUnitSymbolList.Add(UnitSymbol_Radian)
            End Select

            If UnitSystem = UnitSystem.All Or UnitSystem = UnitSystem.Metric Then
                Select Case UnitType
                    Case MeasureUnitType.LengthMeasure
                        oUnitSymbolList.Add(UnitSymbol_Millimetre_Linerar)
                        oUnitSymbolList.Add(UnitSymbol_Centimetre_Linerar)
                        oUnitSymbolList.Add(UnitSymbol_Metre_Linerar)
                    Case MeasureUnitType.AreaMeasure
                        oUnitSymbolList.Add(UnitSymbol_Millimetre_Area)
                        oUnitSymbolList.Add(UnitSymbol_Centimetre_Area)
                        oUnitSymbolList.Add(UnitSymbol_Metre_Area)
                    Case MeasureUnitType.VolumeMeasure
                        oUnitSymbolList.Add(UnitSymbol_Millimetre_Volume)
                        oUnitSymbolList.Add(UnitSymbol_Centimetre_Volume)
                        oUnitSymbolList.Add(UnitSymbol_Metre_Volume)
                    Case MeasureUnitType.WeightMeasure
                        oUnitSymbolList.Add(UnitSymbol_Kilogram)
                        oUnitSymbolList.Add(UnitSymbol_MetricTon)
                End Select
            End If

            If UnitSystem = UnitSystem.All Or UnitSystem = UnitSystem.US Then
                Select Case UnitType
                    Case MeasureUnitType.LengthMeasure
                        oUnitSymbolList.Add(UnitSymbol_Mil_Linerar)
                        oUnitSymbolList.Add(UnitSymbol_Inch_Linerar)
                        oUnitSymbolList.Add(UnitSymbol_Foot_Linerar)
                        oUnitSymbolList.Add(UnitSymbol_Yard_Linerar)
                        oUnitSymbolList.Add(UnitSymbol_Mile_Linear)
                    Case MeasureUnitType.AreaMeasure
                        oUnitSymbolList.Add(UnitSymbol_Inch_Area)
                        oUnitSymbolList.Add(UnitSymbol_Foot_Area)
                        oUnitSymbolList.Add(UnitSymbol_Yard_Area)
                        oUnitSymbolList.Add(UnitSymbol_Acre)
                        oUnitSymbolList.Add(UnitSymbol_Mile_Area)
                    Case MeasureUnitType.VolumeMeasure
                        oUnitSymbolList.Add(UnitSymbol_Inch_Volume)
                        oUnitSymbolList.Add(UnitSymbol_Foot_Volume)
                        oUnitSymbolList.Add(UnitSymbol_Yard_Volume)
                        oUnitSymbolList.Add(UnitSymbol_Ounce_Fluid)
                        oUnitSymbolList.Add(UnitSymbol_USPint)
                        oUnitSymbolList.Add(UnitSymbol_USQuart)
                        oUnitSymbolList.Add(UnitSymbol_USGallon)
                    Case MeasureUnitType.WeightMeasure
                        oUnitSymbolList.Add(UnitSymbol_Ounce_Dry)
                        oUnitSymbolList.Add(UnitSymbol_USPound)
                        oUnitSymbolList.Add(UnitSymbol_USTon)
                End Select
            End If

            Return oUnitSymbolList

        End Function

#End Region

#Region " Get Unit Methods "

        ''' <summary>
        ''' Finds a symbol's family by exact match. Unlike GetUnitNameFromUnitSymbol, it neither
        ''' trims nor lower-cases the input, so " mm" or "MM" gives Unknown. "ton" matches through
        ''' UnitSymbol_MetricTon, and custom codes from the INI file are not recognised here.
        ''' </summary>
        Public Shared Function GetUnitTypeFromUnitSymbol(ByVal UnitSymbol As String) As MeasureUnitType

            Select Case UnitSymbol
                Case UnitSymbol_Degree, UnitSymbol_Radian
                    Return MeasureUnitType.AngleMeasure

                Case UnitSymbol_Millimetre_Linerar, UnitSymbol_Centimetre_Linerar, UnitSymbol_Metre_Linerar, UnitSymbol_Inch_Linerar,
                    UnitSymbol_Foot_Linerar, UnitSymbol_Yard_Linerar, UnitSymbol_Mile_Linear, UnitSymbol_Mil_Linerar
                    Return MeasureUnitType.LengthMeasure

                Case UnitSymbol_Millimetre_Area, UnitSymbol_Centimetre_Area, UnitSymbol_Metre_Area, UnitSymbol_Inch_Area, UnitSymbol_Foot_Area, UnitSymbol_Yard_Area,
                    UnitSymbol_Acre, UnitSymbol_Mile_Area
                    Return MeasureUnitType.AreaMeasure

                Case UnitSymbol_Millimetre_Volume, UnitSymbol_Centimetre_Volume, UnitSymbol_Metre_Volume, UnitSymbol_Inch_Volume, UnitSymbol_Foot_Volume,
                    UnitSymbol_Yard_Volume, UnitSymbol_Ounce_Fluid, UnitSymbol_USPint, UnitSymbol_USQuart, UnitSymbol_USGallon
                    Return MeasureUnitType.VolumeMeasure

                Case UnitSymbol_MetricTon, UnitSymbol_Kilogram, UnitSymbol_USPound, UnitSymbol_Ounce_Dry
                    Return MeasureUnitType.WeightMeasure

                Case Else
                    Return MeasureUnitType.Unknown

            End Select

        End Function

        ''' <summary>
        ''' Trims and lower-cases the input before matching, so " KG " gives Kilogram. Symbols for
        ''' the linear, area and volume forms map to one shared name, and "ton" gives MetricTon
        ''' because only that constant has a case.
        ''' </summary>
        Public Shared Function GetUnitNameFromUnitSymbol(ByVal UnitSymbol As String) As MeasureUnitName

            Select Case UnitSymbol.ToLower.Trim
                Case UnitSymbol_Degree
                    Return MeasureUnitName.Degree

                Case UnitSymbol_Radian
                    Return MeasureUnitName.Radian

                Case UnitSymbol_Millimetre_Area, UnitSymbol_Millimetre_Linerar, UnitSymbol_Millimetre_Volume
                    Return MeasureUnitName.Millimetre

                Case UnitSymbol_Centimetre_Area, UnitSymbol_Centimetre_Linerar, UnitSymbol_Centimetre_Volume
                    Return MeasureUnitName.Centimetre

                Case UnitSymbol_Metre_Area, UnitSymbol_Metre_Linerar, UnitSymbol_Metre_Volume
                    Return MeasureUnitName.Metre

                Case UnitSymbol_Inch_Area, UnitSymbol_Inch_Linerar, UnitSymbol_Inch_Volume
                    Return MeasureUnitName.Inch

                Case UnitSymbol_Foot_Area, UnitSymbol_Foot_Linerar, UnitSymbol_Foot_Volume
                    Return MeasureUnitName.Foot

                Case UnitSymbol_Yard_Area, UnitSymbol_Yard_Linerar, UnitSymbol_Yard_Volume
                    Return MeasureUnitName.Yard

                Case UnitSymbol_Mil_Linerar
                    Return MeasureUnitName.Mil

                Case UnitSymbol_MetricTon
                    Return MeasureUnitName.MetricTon

                Case UnitSymbol_Kilogram
                    Return MeasureUnitName.Kilogram

                Case UnitSymbol_Ounce_Dry
                    Return MeasureUnitName.USDryOunce

                Case UnitSymbol_Mile_Linear, UnitSymbol_Mile_Area
                    Return MeasureUnitName.Mile

                Case UnitSymbol_Acre
                    Return MeasureUnitName.Acre

                Case UnitSymbol_USPound
                    Return MeasureUnitName.USPound

                Case UnitSymbol_Ounce_Fluid
                    Return MeasureUnitName.USFluidOunce

                Case UnitSymbol_USPint
                    Return MeasureUnitName.USFluidPint

                Case UnitSymbol_USQuart
                    Return MeasureUnitName.USFluidQuart

                Case UnitSymbol_USGallon
                    Return MeasureUnitName.USFluidGallon

                Case Else
                    Return MeasureUnitName.Unknown

            End Select

        End Function

#End Region

        ''' <summary>
        ''' Formats the rounded value with as many fixed decimals as the unit's setting, from 1 to
        ''' 5. For 0, -1 or larger counts the format string is empty and ToString uses its general
        ''' format. For example, metres at 2 decimals turn 3.14159 into "3.14 m" when WithUnitSymbol
        ''' is set. ToString uses the current culture, so the decimal separator can vary.
        ''' </summary>
        Public Shared Function RoundToString(ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName, ByVal Value As Double, ByVal WithUnitSymbol As Boolean) As String
            Dim dblRoundedValue As Double = Round(UnitType, UnitName, Value)
            Dim strFormatString As String = ""
            Select Case GetDecimals(UnitType, UnitName)
                Case 1 : strFormatString = "0.0"
                Case 2 : strFormatString = "0.00"
                Case 3 : strFormatString = "0.000"
                Case 4 : strFormatString = "0.0000"
                Case 5 : strFormatString = "0.00000"
            End Select
            If WithUnitSymbol Then
                Return dblRoundedValue.ToString(strFormatString) & " " & GetUnitSymbol(UnitType, UnitName)
            Else
                Return dblRoundedValue.ToString(strFormatString)
            End If
        End Function

        ''' <summary>
        ''' Parsing is delegated to Enumerations.Helper. LoadUnitDefinitions uses these parsers to
        ''' read the INI text.
        ''' </summary>
        Public Shared Function GetUnitTypeFromString(ByVal UnitType As String) As MeasureUnitType
            Return Enumerations.Helper.GetMeasureUnitTypeFromString(UnitType)
        End Function

        Public Shared Function GetUnitNameFromString(ByVal UnitName As String) As MeasureUnitName
            Return Enumerations.Helper.GetMeasureUnitNameFromString(UnitName)
        End Function

        Public Shared Function GetUnitNameAsString(ByVal UnitName As MeasureUnitName) As String
            Return Enumerations.Helper.GetMeasureUnitNameAsString(UnitName)
        End Function

        ''' <summary>
        ''' Finds a registered definition by its trimmed code. Nothing, a blank code or an
        ''' unregistered code returns a new definition typed Unknown instead of Nothing, so callers
        ''' always receive an object.
        ''' </summary>
        Public Shared Function GetUnitDefinition(ByVal UnitCode As String) As UnitDefinition

            If UnitCode Is Nothing Then Return New UnitDefinition("", MeasureUnitType.Unknown, MeasureUnitName.Unknown)
            UnitCode = UnitCode.Trim
            If UnitCode = "" Then Return New UnitDefinition(UnitCode, MeasureUnitType.Unknown, MeasureUnitName.Unknown)
            ' The dictionary is cast to Models.ModelDictionaryBase and indexed by the code, and
            ' that result is used as a presence test before Item is read.
            If Not DirectCast(UnitDefinitionDictionary, Models.ModelDictionaryBase)(UnitCode) Then Return New UnitDefinition(UnitCode, MeasureUnitType.Unknown, MeasureUnitName.Unknown)

            Return UnitDefinitionDictionary.Item(UnitCode)

        End Function

        ''' <summary>
        ''' Unlike the code overload, this returns Nothing for combinations UnitIsValid rejects.
        ''' Otherwise it looks up the built-in symbol, so Hour and count units, which have no symbol
        ''' here, end up as an Unknown definition for an empty symbol.
        ''' </summary>
        Public Shared Function GetUnitDefinition(ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName) As UnitDefinition
            If Not UnitIsValid(UnitType, UnitName) Then Return Nothing
            Return GetUnitDefinition(GetUnitSymbol(UnitType, UnitName))
        End Function

        ''' <summary>
        ''' Returns 1.0, the neutral factor, for Nothing, a blank code or an unregistered code. The
        ''' code is upper-cased and trimmed before the lookup.
        ''' </summary>
        Public Shared Function GetConversionFactor(ByVal UnitCode As String) As Double

            If UnitCode Is Nothing Then Return 1.0
            UnitCode = UnitCode.ToUpper.Trim
            If UnitCode = "" Then Return 1.0
            If Not DirectCast(UnitDefinitionDictionary, Models.ModelDictionaryBase)(UnitCode) Then Return 1.0

            Return UnitDefinitionDictionary.Item(UnitCode).ConversionFactor

        End Function

        ''' <summary>
        ''' Checks whether a name belongs with a type. The six metric and imperial linear names fit
        ''' length, area and volume; Mil fits only length; Mile fits length and area; Acre fits only
        ''' area; the remaining names fit only their own family.
        ''' </summary>
        Public Shared Function UnitIsValid(ByVal UnitType As MeasureUnitType, ByVal UnitName As MeasureUnitName) As Boolean
            Select Case UnitName

                Case MeasureUnitName.Millimetre, MeasureUnitName.Centimetre, MeasureUnitName.Metre, MeasureUnitName.Inch, MeasureUnitName.Foot, MeasureUnitName.Yard
                    Select Case UnitType
                        Case MeasureUnitType.LengthMeasure, MeasureUnitType.AreaMeasure, MeasureUnitType.VolumeMeasure
                            Return True
                        Case Else
                            Return False
                    End Select

                Case MeasureUnitName.Mil
                    Select Case UnitType
                        Case MeasureUnitType.LengthMeasure
                            Return True
                        Case Else
                            Return False
                    End Select

                Case MeasureUnitName.Mile
                    Select Case UnitType
                        Case MeasureUnitType.LengthMeasure, MeasureUnitType.AreaMeasure
                            Return True
                        Case Else
                            Return False
                    End Select

                Case MeasureUnitName.Acre
                    Select Case UnitType
                        Case MeasureUnitType.AreaMeasure
                            Return True
                        Case Else
                            Return False
                    End Select

                Case MeasureUnitName.Kilogram, MeasureUnitName.MetricTon, MeasureUnitName.USDryOunce, MeasureUnitName.USPound, MeasureUnitName.USTon
                    If UnitType = MeasureUnitType.WeightMeasure Then
                        Return True
                    Else
                        Return False
                    End If

                Case MeasureUnitName.Degree, MeasureUnitName.Radian
                    If UnitType = MeasureUnitType.AngleMeasure Then
                        Return True
                    Else
                        Return False
                    End If

                Case MeasureUnitName.USFluidOunce, MeasureUnitName.USFluidPint, MeasureUnitName.USFluidQuart, MeasureUnitName.USFluidGallon
                    If UnitType = MeasureUnitType.VolumeMeasure Then
                        Return True
                    Else
                        Return False
                    End If

                ' Time names are accepted, but only Hour has a built-in definition, and none of
                ' them has a conversion case.
                Case MeasureUnitName.Hour, MeasureUnitName.Day, MeasureUnitName.Week, MeasureUnitName.Month
                    Return UnitType = MeasureUnitType.TimeDurationMeasure

                Case Else
                    ' Any other name, Unknown included, is valid only with CountMeasure.
                    If UnitType = MeasureUnitType.CountMeasure Then
                        Return True
                    Else
                        Return False
                    End If

            End Select

        End Function

#End Region

#End Region

    End Class

#End Region

End Namespace
