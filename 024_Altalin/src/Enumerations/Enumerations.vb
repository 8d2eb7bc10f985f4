Option Strict On

Namespace Enumerations
	''' <summary>Represents an assembly type.</summary>
	Public Enum AssemblyType
        ''' <summary>
        ''' Unknown is 0, the value an unassigned field of this type holds, so an unset AssemblyType
        ''' reads as Unknown. The other members are numbered by position: BuildingElement 1,
        ''' Component 2, Task 3. Inserting a member shifts every value after it. Unlike most enums
        ''' in this file, AssemblyType has no Min and Max members. Where those members exist, they
        ''' share their numbers with real members: AttributeCategory Min is 0, the same as Unknown,
        ''' and Max is 6, the same as System. Converting such a number back to a name can therefore
        ''' return either name, and a Min/Max loop covers exactly the members between them.
        ''' </summary>
        Unknown
        ''' <summary>A building element.</summary>
        BuildingElement
        ''' <summary>A component.</summary>
        Component
        ''' <summary>A task.</summary>
        Task
    End Enum

	''' <summary>Represents an attribute category.</summary>
	Public Enum AttributeCategory

		''' <summary>Unknown type.</summary>
		Unknown

		''' <summary>Other attribute.</summary>
		Other

		''' <summary>Identification attribute.</summary>
		Identification

		''' <summary>Quantity attribute.</summary>
		Quantity

		''' <summary>Location attribute.</summary>
        Location

        ''' <summary>User-defined attribute.</summary>
        Userdefined

        ''' <summary>System attribute.</summary>
        System


        ''' <summary>Minimum value for comparison cases.</summary>
        Min = 0

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 6

	End Enum


	''' <summary>Represents an attribute type.</summary>
	Public Enum AttributeType

		''' <summary>Unknown attribute type.</summary>
		Unknown


		''' <summary>A boolean value.</summary>
		[Boolean]

		''' <summary>A count value.</summary>
		Count

		''' <summary>A numeric value.</summary>
		Number

		''' <summary>A string value.</summary>
		[String]

		''' <summary>A value with a measure.</summary>
		MeasureValue

		''' <summary>A date value.</summary>
		[Date]

		''' <summary>A week value.</summary>
		Week


		''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 7

	End Enum

	''' <summary>Represents a COM status.</summary>
	Public Enum COMStatus

		''' <summary>Unknown status.</summary>
		Unknown

		''' <summary>OK status.</summary>
		OK

		''' <summary>COM is not registered.</summary>
		NotRegistered = -1

		''' <summary>COM registry is corrupt.</summary>
		RegistryProblem = -2

		''' <summary>Cannot find the COM DLL.</summary>
		FileNotFound = -3

		''' <summary>Cannot find the expected version of the DLL.</summary>
		VersionNotFound = -4

		''' <summary>Finds the COM DLL but cannot be initialized due to unknown circumstances.</summary>
		UnknownError = -5

	End Enum

	''' <summary>Represents a calculation operator.</summary>
	Public Enum CalculationOperator

		''' <summary>Addition of two items.</summary>
		Addition = 1

		''' <summary>Subtraction of two items.</summary>
		Subtraction

		''' <summary>Multiplication of two items.</summary>
		Multiplication

		''' <summary>Division of two items.</summary>
		Division

	End Enum

	''' <summary>Represents a comparison operator.</summary>
	Public Enum ComparisonOperator

        'Allowed for string, date and integer filters
        'Allowed for boolean filters ONLY:
        '* ["",Any] and [Y/N,true/false,Yes/No,Include/Exclude...]

        ''' <summary>Unknown operator.</summary>
        Unknown
        ''' <summary>Values are equal.</summary>
        Equal
        ''' <summary>Values are not equal.</summary>
        NotEqual
        ''' <summary>First value is greater than the second.</summary>
        GreaterThan
        ''' <summary>First value is less than the second.</summary>
        LessThan
        ''' <summary>First value is greater or equal than the second.</summary>
		GreaterOrEqualThan

		''' <summary>First value is less or equal than the second.</summary>
		LessOrEqualThan

        ''' <summary>First string value contains second.</summary>
        Contains

        ''' <summary>First string value starts with the second.</summary>
        StartsWith

        ''' <summary>First string value ends with the second.</summary>
        EndsWith

        ''' <summary>First string value does not contain the second.</summary>
        NotContains

        ''' <summary>First string value does not start with the second.</summary>
        NotStartsWith

        ''' <summary>First string value does not end with the second.</summary>
        NotEndsWith

        ''' <summary>First string value matches the regular expression constructed by the second.</summary>
		RegularExpression

	End Enum

	''' <summary>Represents a connection type.</summary>
	Public Enum ConnectionType

		''' <summary>Unknown connection type.</summary>
		Unknown

		''' <summary>No connection type.</summary>
        None

        ''' <summary>Use no connection but store the data in memory.</summary>
        Memory

		''' <summary>Uses a file connection.</summary>
		File

		''' <summary>Uses a database connection.</summary>
		Database

		''' <summary>Uses a server connection.</summary>
		Server


		''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 5

	End Enum

    ''' <summary>Represents an event log item type.</summary>
    Public Enum EventLogItemType

        ''' <summary>The item is an unknown.</summary>
        Unknown

        ''' <summary>The item is an error.</summary>
        ErrorItem

        ''' <summary>The item is a warning.</summary>
        WarningItem

        ''' <summary>The item is a message.</summary>
        MessageItem

        ''' <summary>The item contains coding.</summary>
        CodeItem

        ''' <summary>The item is a block start marker.</summary>
        BlockStartItem

        ''' <summary>The item is a block end marker.</summary>
        BlockEndItem

        ''' <summary>Minimum allowed value for testing purposes.</summary>
        Min = 1

        ''' <summary>Maximum allowed value for testing purposes.</summary>
        Max = 6

    End Enum


	''' <summary>Describes if an entity belongs to a library or a calculation.</summary>
	Public Enum LibraryOrProject

		''' <summary>Belongs to a library. Projects are also included.</summary>
		Library = 1

		''' <summary>Belongs to a project.</summary>
		Project = 2

		''' <summary>Belongs to a library, but projects are excluded.</summary>
		LibraryExcludingProject = 3

	End Enum

    ''' <summary>Represents a license restriction type.</summary>
    Public Enum LicenseRestrictionType

        ''' <summary>Invalid type!</summary>
        Invalid

        ''' <summary>No restriction.</summary>
        None

        ''' <summary>Restricted until a date.</summary>
        UntilDate

        ''' <summary>Restricted for a number of days from the first installation.</summary>
        NumberOfDays

        ''' <summary>Restricted for a number of starts.</summary>
        NumberOfStarts

    End Enum

	''' <summary>Represents a license type.</summary>
	Public Enum LicenseType

		''' <summary>Invalid type!</summary>
		Invalid

		''' <summary>Valid, free use.</summary>
		Free

		''' <summary>Valid, commercial use.</summary>
		Commercial

		''' <summary>Valid, evaluation version.</summary>
		Evaluation

		''' <summary>Valid, developer version.</summary>
		Developer

		''' <summary>Valid, not for resale version.</summary>
		NFR

	End Enum

	''' <summary>Represents a measure unit name.</summary>
	Public Enum MeasureUnitName

		''' <summary>Unknown unit name.</summary>
		Unknown

		''' <summary>Meter - Normal size - Metric.</summary>
		Metre

		''' <summary>Centimeter - Small size - Metric.</summary>
		Centimetre

		''' <summary>Milimeter - Small size - Metric.</summary>
		Millimetre

		''' <summary>Inch - Small size - US.</summary>
		Inch

		''' <summary>Foot - Normal size - US.</summary>
		Foot

		''' <summary>Kilogram - Normal size - Metric.</summary>
		Kilogram

		''' <summary>Tonne - Large size - Metric.</summary>
		MetricTon

		''' <summary>Degree - Small size - All.</summary>
		Degree

		''' <summary>Radian - Small size - All.</summary>
        Radian

        ''' <summary>Yard - Normal size - US.</summary>
        Yard

        ''' <summary>Mil - Small size - US.</summary>
        Mil

        ''' <summary>Mile - Large size - US.</summary>
        Mile

        ''' <summary>Acre - Large size - US.</summary>
        Acre

        ''' <summary>US Fluid ounce (29.5735 milliliters) - Small size - US.</summary>
        USFluidOunce

        ''' <summary>US Fluid pint (0.473176473 liters) - Normal size - US.</summary>
        USFluidPint

        ''' <summary>US Fluid quart (0.946352946 liters) - Normal size - US.</summary>
        USFluidQuart

        ''' <summary>US Fluid gallon (3.785411784 liters) - Normal size - US.</summary>
        USFluidGallon

        ''' <summary>US Dry ounce (28.3495 grams) - Small size - US.</summary>
        USDryOunce

        ''' <summary>US Pound (US Lb = 0.45359237 kilograms) - Normal size - US.</summary>
        USPound

        ''' <summary>US Short ton (US ton = 2000 US Lb = 907.18474 kilograms) - Large size - US.</summary>
        USTon

        ''' <summary>Hour - Normal size - Metric.</summary>
        Hour

        ''' <summary>Day - Normal size - Metric.</summary>
        Day

        ''' <summary>Week - Normal size - Metric.</summary>
        Week

        ''' <summary>Month - Normal size - Metric.</summary>
        Month


		''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 24

	End Enum

	''' <summary>Represents a measure unit size.</summary>
	Public Enum MeasureUnitSize

		''' <summary>Unknown size.</summary>
		Unknown

		''' <summary>Normal size unit.</summary>
		Normal

		''' <summary>Small size unit.</summary>
		Small

		''' <summary>Large size unit.</summary>
		Large


		''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 3

	End Enum

	''' <summary>Represents a measure unit type.</summary>
	Public Enum MeasureUnitType

		''' <summary>Unknown type.</summary>
		Unknown

		''' <summary>A length measure.</summary>
		LengthMeasure

		''' <summary>A area measure.</summary>
		AreaMeasure

		''' <summary>A volume measure.</summary>
		VolumeMeasure

		''' <summary>A weight measure.</summary>
		WeightMeasure

		''' <summary>A count measure.</summary>
		CountMeasure

		''' <summary>A angle measure.</summary>
        AngleMeasure

        ''' <summary>A time duration measure.</summary>
        TimeDurationMeasure


		''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 7

	End Enum

    ''' <summary>Represents a modeling context.</summary>
    Public Enum ModelContext

		''' <summary>Unknown.</summary>
		Unknown

        ''' <summary>A stand-alone model.</summary>
        StandAlone

		''' <summary>A parent model.</summary>
        Parent

		''' <summary>A list model.</summary>
        List

		''' <summary>A sub-model.</summary>
		Model


		''' <summary>A managed model.</summary>
		Managed


		''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 5


    End Enum

    ''' <summary>Specifies the type of the quantity.</summary>
    Public Enum QuantityType

        ''' <summary>Unknown type.</summary>
        Unknown

        ''' <summary>Use the value specified as the quantity for each item.</summary>
        Fixed

        ''' <summary>Multiply the Value by a reference quantity.</summary>
        Factor
    End Enum

    ''' <summary>Represents a release type.</summary>
    Public Enum ReleaseType

        ''' <summary>Unknown release type.</summary>
        Unknown

        ''' <summary>An alpha release.</summary>
        Alpha

        ''' <summary>A beta release.</summary>
        Beta

        ''' <summary>A RC release.</summary>
        RC

        ''' <summary>A final release.</summary>
        Release

        ''' <summary>A RC release for a hotfix.</summary>
        RCForHotfix

        ''' <summary>A hot-fix.</summary>
        Hotfix


        ''' <summary>Minimum value for comparison cases.</summary>
        Min = 1

        ''' <summary>Maximum value for comparison cases.</summary>
        Max = 6

    End Enum

    ''' <summary>Specifies the type of the result.</summary>
	Public Enum ResultType

        ''' <summary>Unknown type.</summary>
		Unknown

		''' <summary>Success type.</summary>
		[OK]

		''' <summary>Empty type.</summary>
		[Empty]

        ''' <summary>
        ''' Failed is 3 by position (Unknown 0, OK 1, Empty 2, Warnings 4, Cancel 5). Adding or
        ''' reordering members here renumbers Failed and everything after it, which changes any
        ''' stored or compared numeric result. This enum has no Min or Max members.
        ''' </summary>
        [Failed]

		''' <summary>Completed with warnings type.</summary>
		Warnings

		''' <summary>The user has canceled the current process.</summary>
		Cancel

	End Enum

    ''' <summary>An enumeration on the rounding type.</summary>
    Public Enum RoundingType

        ''' <summary>Unknown type.</summary>
        Unknown

        ''' <summary>Rounds the value to the given decimals.</summary>
        Decimals

        ''' <summary>Rounds a number to the nearest fraction such as 1/2 which is 50% of a magnitude of 1.</summary>
        Fraction

    End Enum

    ''' <summary>Represents a server sync status.</summary>
    Public Enum ServerSyncStatus

        ''' <summary>The object is local only and not imported from the server.</summary>
        NotImported = 1

        ''' <summary>The object is imported from the server and has no local changes.</summary>
        AsImported = 2

        ''' <summary>The object is imported from the server and has been locally modified since the import.</summary>
        ModifiedAfterImport = 3
    End Enum

    ''' <summary>Represents a type of settings block.</summary>
    Public Enum SettingsBlockType

        ''' <summary>Invalid block.</summary>
        Invalid = -1

        ''' <summary>Any block.</summary>
        AnyBlock

        ''' <summary>The user block.</summary>
        UserBlock

        ''' <summary>The common block.</summary>
        CommonBlock

        ''' <summary>The shared block.</summary>
        SharedBlock

        ''' <summary>The global block.</summary>
		GlobalBlock

		''' <summary>The license block.</summary>
        LicenseBlock

        ''' <summary>The system block.</summary>
        SystemBlock

        ''' <summary>The local machine block.</summary>
        LocalMachineBlock

        ''' <summary>The user settings as the application's block.</summary>
        AppBlock = UserBlock

        ''' <summary>The common settings as the host's block.</summary>
        HostBlock = CommonBlock

        ''' <summary>First block a settings file provider reads.</summary>
        Developer = UserBlock

        ''' <summary>Last block a settings file provider reads.</summary>
        Services = LocalMachineBlock

        ''' <summary>Last block.</summary>
        MaxBlock = LocalMachineBlock

        ''' <summary>Minimum value for comparison cases.</summary>
        Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
        Max = 6

    End Enum

    ''' <summary>Represents comparison type for a template.</summary>
    Public Enum TemplateComparisonType

        ''' <summary>Compares for a specified code.</summary>
        Code = 1

        ''' <summary>Compares for a specified ID.</summary>
        ID

        ''' <summary>Compares for both a specified code and ID.</summary>
        CodeAndID

        ''' <summary>Minimum value for comparison cases.</summary>
        Min = 1

        ''' <summary>Maximum value for comparison cases.</summary>
        Max = 3

    End Enum

    ''' <summary>Represents a type of cost predefinition template.</summary>
	Public Enum TemplateType

		''' <summary>Unknown type.</summary>
		Unknown

		''' <summary>For assemblies, the unit is Pieces and the Quantity Type is Fixed.</summary>
		BuildingElement

		''' <summary>For sub-assemblies, the unit is Pieces and the Quantity Type is Factor.</summary>
		Component

		''' <summary>For sub-sub-assemblies, the unit is Pieces and the Quantity Type is Factor.</summary>
		ChildComponent

		''' <summary>For items that use UnitCost or SecondaryUnitCost, the unit is the first suitable measure unit and the Quantity Type is Fixed.</summary>
		Item

		''' <summary>For items that use PrimaryUnitQuantity or SecondaryUnitQuantity, the unit is the first suitable measure unit and the Quantity Type is Factor.</summary>
		ChildItem

		''' <summary>For tasks that use TaskMandays, the unit is MD and the Quantity Type is Fixed.</summary>
		BudgetTask

		''' <summary>For tasks that use TaskQuantity, the unit is Pieces and the Quantity Type is Factor.</summary>
        ProcurementTask

        ''' <summary>For generic task assignments.</summary>
        GenericTaskAssignment


        ''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

        ''' <summary>Maximum value for comparison cases.</summary>
        Max = 8

    End Enum

    ''' <summary>Represents a unit system.</summary>
    Public Enum UnitSystem

		''' <summary>Unknown system.</summary>
		Unknown

		''' <summary>All units supported.</summary>
		[All]

		''' <summary>Only metric units supported.</summary>
		Metric

		''' <summary>Only US units supported.</summary>
		US


		''' <summary>Minimum value for comparison cases.</summary>
		Min = 1

		''' <summary>Maximum value for comparison cases.</summary>
		Max = 3

	End Enum


End Namespace
