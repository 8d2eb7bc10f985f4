' Plain data classes that XmlSerializer maps to and from XML for cost, item, assembly, task and
' project lock data. Fields marked XmlAttribute become attributes of their parent element, fields
' marked XmlElement become child elements, and unmarked public fields and arrays are serialized as
' child elements by default. Task data nests deepest: a TaskCompositeList holds TaskComposites,
' each pairing a TaskTemplate with a TaskInstance, whose TaskLocations in turn hold
' TaskAssemblyComposites that pair a TaskAssemblyTemplate with a TaskAssemblyInstance. Several
' other classes follow the same template-plus-instance pairing, and many reuse the shared
' QuantityTemplate, SimpleCostTemplate and identification classes.
Namespace TCMXMLResponse

''' <summary>
''' Combines a cost group, a simple cost template and a list of groups; each of the two element
''' fields is left out of the XML when it is Nothing.
''' </summary>
Public Class ComplexCostItemTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public CostGroup As CostGroup
    <Xml.Serialization.XmlElementAttribute()>
    Public SimpleCostTemplate As SimpleCostTemplate
    ''' <summary>
    ''' With no serialization attribute, the array is written as a Groups wrapper element with one
    ''' child element per entry.
    ''' </summary>
    Public Groups() As Group
End Class

Public Class CostGroup
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Code As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Name As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Time As Boolean
    <Xml.Serialization.XmlAttributeAttribute()>
    Public EmployerExpensePercent As Double
End Class

Public Class SimpleCost
    <Xml.Serialization.XmlAttributeAttribute()>
    Public CostCurrency As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Value As Double
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ValueType As String
End Class

Public Class SimpleCostTemplate
    ''' <summary>
    ''' DataType "double" is the same XML type the serializer already uses for a Double; here it is
    ''' stated explicitly.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public CostPerUnit As Double
    <Xml.Serialization.XmlAttributeAttribute()>
    Public CostCurrency As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitCode As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitType As String
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public BasedOnQuantity As Double
End Class


Public Class LaborTemplate
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public TimePerUnit As Double
    <Xml.Serialization.XmlAttributeAttribute()>
    Public TimeUnit As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitCode As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitType As String
End Class

Public Class AssemblyComposite
    <Xml.Serialization.XmlElementAttribute()>
    Public AssemblyTemplate As AssemblyTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public AssemblyInstance As AssemblyInstance

End Class

Public Class AssemblyTemplate
    ''' <summary>
    ''' The ID here is a Long, while the other template classes keep their ID as a String.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute(DataType:="long")>
    Public ID As Long
    <Xml.Serialization.XmlAttributeAttribute()>
    Public TemporaryID As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public AssemblyType As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public HasChildAssemblies As Boolean
    <Xml.Serialization.XmlAttributeAttribute()>
    Public HasChildItems As Boolean
    <Xml.Serialization.XmlElementAttribute()>
    Public AssemblyIdentification As AssemblyIdentification
    <Xml.Serialization.XmlElementAttribute()>
    Public ClassificationReference As ClassificationReference
    <Xml.Serialization.XmlElementAttribute()>
    Public QuantityTemplate As QuantityTemplate
    ''' <summary>
    ''' Written as a child element with text content, whereas TaskTemplate.Description is written as
    ''' an attribute.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute()>
    Public Description As String
    <Xml.Serialization.XmlElementAttribute()>
    Public Cost As Cost
    <Xml.Serialization.XmlElementAttribute()>
    Public SimpleCostTemplate As SimpleCostTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public ComplexCostTemplate As ComplexCostTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public LaborTemplate As LaborTemplate
    ''' <summary>
    ''' Serialized the same way as ComplexCostItemTemplate.Groups, as a wrapper element with one
    ''' child per entry.
    ''' </summary>
    Public Groups() As Group
End Class

''' <summary>
''' Code fields plus ten free tag attributes, Tag1 to Tag10; ProjectTagNames has matching Tag1Name
''' to Tag10Name fields.
''' </summary>
Public Class AssemblyIdentification
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Code As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public CodeDescription As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ClassCode As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag1 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag2 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag3 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag4 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag5 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag6 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag7 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag8 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag9 As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Tag10 As String

End Class

Public Class ClassificationReference
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ReferencedItem As String
End Class

Public Class QuantityTemplate
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitCode As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitType As String
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public Factor As Double
End Class

''' <summary>
''' Pairs an item template with an item instance; the instance refers to a template only through its
''' TemplateID string.
''' </summary>
Public Class ItemComposite
    <Xml.Serialization.XmlElementAttribute()>
    Public ItemTemplate As ItemTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public ItemInstance As ItemInstance
End Class

Public Class ItemInstance
    <Xml.Serialization.XmlAttributeAttribute()>
    Public TemplateID As String
    <Xml.Serialization.XmlElementAttribute()>
    Public Quantity As Quantity
End Class

Public Class ItemTemplate
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ID As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Name As String
    <Xml.Serialization.XmlElementAttribute()>
    Public ItemIdentification As ItemIdentification
    <Xml.Serialization.XmlElementAttribute()>
    Public ItemInfo As ItemInfo
    <Xml.Serialization.XmlElementAttribute()>
    Public Supplier As Supplier
    <Xml.Serialization.XmlElementAttribute()>
    Public QuantityTemplate As QuantityTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public SimpleCostTemplate As SimpleCostTemplate
    Public Groups() As Group
End Class

Public Class ItemIdentification
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ItemClass As String
    ''' <summary>
    ''' The brackets around Group are optional in Visual Basic, as SpaceIdentification.Group shows;
    ''' the attribute is named Group either way.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute()>
    Public [Group] As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Number As String
End Class

Public Class ItemInfo
    <Xml.Serialization.XmlAttributeAttribute()>
    Public DiscountPercentage As Double
    <Xml.Serialization.XmlAttributeAttribute()>
    Public DiscountGroup As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public VATPercentage As Double
    <Xml.Serialization.XmlAttributeAttribute()>
    Public PriceIndex As Double
    <Xml.Serialization.XmlAttributeAttribute()>
    Public EANCode As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public LastModifiedBy As String
    ''' <summary>
    ''' Kept as a String, so whatever date text the XML holds passes through without date parsing or
    ''' validation, as does ValidUntil.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute()>
    Public LastModifiedOn As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ValidUntil As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public SupplierProductCode As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public PackageUnit As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public PackageNetContent As Double
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Agreement As String
End Class

Public Class Supplier
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Name As String
End Class

Public Class TaskIdentification
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Code As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Name As String
End Class

Public Class SpaceIdentification
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Code As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Name As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Group As String
    ''' <summary>
    ''' An unmarked array, serialized as a Locations wrapper element with one child per entry.
    ''' </summary>
    Public Locations() As Location
End Class

''' <summary>
''' Top of the task hierarchy; when serialized directly, the root element defaults to the class name
''' TaskCompositeList.
''' </summary>
Public Class TaskCompositeList
    ''' <summary>
    ''' A Date attribute is written in the XML dateTime format.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute()>
    Public CheckoutDate As Date
    Public TaskComposites() As TaskComposite
End Class

Public Class TaskComposite
    <Xml.Serialization.XmlElementAttribute()>
    Public TaskTemplate As TaskTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public TaskInstance As TaskInstance
End Class

Public Class TaskTemplate
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ID As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public TaskType As String
    <Xml.Serialization.XmlElementAttribute()>
    Public Identification As TaskIdentification
    ''' <summary>
    ''' Unlike AssemblyTemplate.Description, this one is an XML attribute rather than a child
    ''' element.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Description As String
    <Xml.Serialization.XmlElementAttribute()>
    Public QuantityTemplate As QuantityTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public DurationTemplate As DurationTemplate
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public QuantityPerDuration As Double
    ''' <summary>
    ''' Each Resource entry holds its own ID, Code, Count, Availability and HoursPerQuantity
    ''' attributes.
    ''' </summary>
    Public DefaultResources() As Resource
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ModifiedDate As DateTime

End Class

Public Class TaskInstance
    <Xml.Serialization.XmlAttributeAttribute()>
    Public TaskType As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public TemplateID As String
    ''' <summary>
    ''' ResourceHours here is a single total of type Double, separate from the per-entry
    ''' ResourceHours class used in TaskLocation.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public ResourceHours As Double
    ''' <summary>
    ''' StartDate and EndDate are value types and are always written; if they were never set they
    ''' carry the DateTime default.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute()>
    Public StartDate As Date
    <Xml.Serialization.XmlAttributeAttribute()>
    Public EndDate As Date
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public Duration As Double
    ''' <summary>
    ''' The next level of the task hierarchy; each TaskLocation carries its own quantity, duration
    ''' and assembly composites.
    ''' </summary>
    Public TaskLocations() As TaskLocation
End Class

Public Class TaskLocation
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Code As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Description As String
    <Xml.Serialization.XmlElementAttribute()>
    Public Quantity As Quantity
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public Duration As Double
    ''' <summary>
    ''' Each entry is a ResourceHours object holding an ID attribute and an Hours attribute.
    ''' </summary>
    Public DefaultResourceHours() As ResourceHours
    ''' <summary>
    ''' The deepest level of the task hierarchy, holding the assembly template and instance pairs
    ''' for this location.
    ''' </summary>
    Public TaskAssemblyComposites() As TaskAssemblyComposite
End Class

Public Class TaskAssemblyComposite
    <Xml.Serialization.XmlElementAttribute()>
    Public TaskAssemblyTemplate As TaskAssemblyTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public TaskAssemblyInstance As TaskAssemblyInstance
End Class

Public Class ResourceHours
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ID As String
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public Hours As Double
End Class

Public Class TaskAssemblyTemplate
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ID As String
    <Xml.Serialization.XmlElementAttribute()>
    Public Calculation As Calculation
    <Xml.Serialization.XmlAttributeAttribute()>
    Public AssemblyType As String
    <Xml.Serialization.XmlElementAttribute()>
    Public Identification As AssemblyIdentification
    ''' <summary>
    ''' The parent is given twice: once as a string attribute (ParentAssemblyID) and once as a full
    ''' identification element; ParentSpaceID and ParentSpaceIdentification work the same way.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ParentAssemblyID As String
    <Xml.Serialization.XmlElementAttribute()>
    Public ParentAssemblyIdentification As AssemblyIdentification
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ParentSpaceID As String
    <Xml.Serialization.XmlElementAttribute()>
    Public ParentSpaceIdentification As SpaceIdentification
    <Xml.Serialization.XmlAttributeAttribute()>
    Public PartOfTaskQuantity As Boolean
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public QuantityPerDuration As Double
    <Xml.Serialization.XmlElementAttribute()>
    Public QuantityTemplate As QuantityTemplate
    <Xml.Serialization.XmlElementAttribute()>
    Public LaborTemplate As LaborTemplate
    ''' <summary>
    ''' Written without parentheses, but this has the same effect as XmlElementAttribute() on the
    ''' other fields.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute>
    Public SimpleCostTemplate As SimpleCostTemplate
    Public Groups() As Group
End Class

Public Class DurationTemplate
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitCode As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public UnitType As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Name As String
End Class

Public Class Resource
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ID As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Code As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Count As Integer
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Availability As Integer
    <Xml.Serialization.XmlAttributeAttribute(DataType:="double")>
    Public HoursPerQuantity As Double
End Class

Public Class TaskAssemblyInstance
    <Xml.Serialization.XmlAttributeAttribute()>
    Public AssemblyType As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public TemplateID As String
    <Xml.Serialization.XmlElementAttribute()>
    Public Quantity As Quantity
    <Xml.Serialization.XmlAttributeAttribute()>
    Public StartDate As Date
    <Xml.Serialization.XmlAttributeAttribute()>
    Public EndDate As Date
End Class


''' <summary>
''' Describes a project lock and checkout, with each value written as an attribute.
''' </summary>
Public Class ScheduleLock
    <Xml.Serialization.XmlAttributeAttribute(DataType:="long")>
    Public ProjectID As Long
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ProjectNumber As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ProjectVersion As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ProjectName As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public LockedDate As Date
    <Xml.Serialization.XmlAttributeAttribute()>
    Public LockedBy As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public CheckoutDate As Date
    <Xml.Serialization.XmlAttributeAttribute()>
    Public CheckoutBy As String
End Class

Public Class ProjectGroup
    <Xml.Serialization.XmlAttributeAttribute()>
    Public ID As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public Name As String
    <Xml.Serialization.XmlAttributeAttribute()>
    Public AccessRights As String
End Class

''' <summary>
''' None of these fields has a serialization attribute, so each TagNName is written as a child
''' element, unlike the Tag1 to Tag10 attributes of AssemblyIdentification.
''' </summary>
Public Class ProjectTagNames
    Public Tag1Name As String
    Public Tag2Name As String
    Public Tag3Name As String
    Public Tag4Name As String
    Public Tag5Name As String
    Public Tag6Name As String
    Public Tag7Name As String
    Public Tag8Name As String
    Public Tag9Name As String
    Public Tag10Name As String
End Class

End Namespace
