' Holds the item-specific data of a library template, such as supplier, pricing, package, grouping
' and modification fields, on top of the shared Template base. Every setter does nothing while
' IsReadOnly is true. Cost group and supplier objects are looked up in ParentLibraryModel only
' when the context is Model or Managed; otherwise a placeholder holding just the code or name is
' built. Dates and package content are kept as text, and typed companion properties convert them
' on each read and write, falling back to a default when parsing fails.
Imports Altalin.Enumerations
Imports Altalin.Utilities.Tools

Namespace Models.Library
  Public Class ItemTemplate
    Inherits Template

#Region " Reading and initializing model item "

#Region " Private data "

    ''' <summary>
    ''' The string fields start as Nothing until set, while the Double fields start at 0.
    ''' </summary>
    Private sCostGroupCode As String
    Private sClassIndex As String
    Private sSupplierName As String
    Private sSupplierProductCode As String
    Private dDiscountPercentage As Double
    Private sPriceGroup As String
    Private dPriceIndex As Double
    Private dVATPercentage As Double
    Private sEANCode As String
    Private sLastModifiedBy As String
    Private sLastModifiedOn As String
    Private sValidUntil As String
    Private sPackageUnit As String
    Private sPackageNetContent As String
    Private sAgreement As String
    Private sResourceGroupCode As String
    Private sNumber As String
    Private dFactor As Double
    Private dWastePercentage As Double
    Private sGroupCode As String

#End Region ' Private data

#Region " Construction and cloning "

    Public Sub New()
    End Sub

    ''' <summary>
    ''' CloneTemplate copies the base template part first. Each item field is then assigned through
    ''' the clone's own setters, so those values only land if the new clone is not read-only. A
    ''' field added to this class must also be added here and in IsIdentical, or clones and
    ''' comparisons will miss it.
    ''' </summary>
    Protected Overrides Function GetClone() As Object
      Dim oClone As New ItemTemplate
      ' ======================================================================================================================================================
      CloneTemplate(oClone)
      ' ======================================================================================================================================================
      oClone.CostGroupCode = CostGroupCode
      oClone.ClassIndex = ClassIndex
      oClone.SupplierName = SupplierName
      oClone.SupplierProductCode = SupplierProductCode
      oClone.DiscountPercentage = DiscountPercentage
      oClone.PriceGroup = PriceGroup
      oClone.PriceIndex = PriceIndex
      oClone.VATPercentage = VATPercentage
      oClone.EANCode = EANCode
      oClone.LastModifiedBy = LastModifiedBy
      oClone.LastModifiedOn = LastModifiedOn
      oClone.ValidUntil = ValidUntil
      oClone.PackageUnit = PackageUnit
      oClone.PackageNetContent = PackageNetContent
      oClone.Agreement = Agreement
      oClone.ResourceGroupCode = ResourceGroupCode
      oClone.Number = Number
      oClone.Factor = Factor
      oClone.WastePercentage = WastePercentage
      oClone.GroupCode = GroupCode
      ' ======================================================================================================================================================
      Return oClone
    End Function

    ''' <summary>
    ''' Locking and unlocking are handed wholly to the Template helpers; none of the fields declared
    ''' in this class takes part.
    ''' </summary>
    Friend Overrides Function PropagateModelLock(Key As String) As Boolean
      Return PropagateTemplateModelLock(Key)
    End Function

    Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
      Return PropagateTemplateModelUnlock(Key)
    End Function

    ''' <summary>
    ''' Only the base behaviour runs; the fields of this class are plain strings and numbers with no
    ''' parent of their own.
    ''' </summary>
    Friend Overrides Sub PropagateParent()
      MyBase.PropagateParent()
    End Sub

#End Region ' Construction and cloning

#Region " Public and Friend interface "

    ''' <summary>
    ''' Stops at the first difference, after the base template comparison. The modification fields
    ''' are included, so two templates that differ only in who changed them last, or when, are not
    ''' identical. Doubles go through NumbersAreIdentical with the same fixed argument each time,
    ''' and strings go through StringsAreIdentical.
    ''' </summary>
    Public Function IsIdentical(ByRef CompareWith As ItemTemplate) As Boolean
      If Not Me.TemplateIsIdentical(CompareWith) Then Return False

      If Not StringsAreIdentical(Me.CostGroupCode, CompareWith.CostGroupCode) Then Return False
      If Not StringsAreIdentical(Me.ClassIndex, CompareWith.ClassIndex) Then Return False
      If Not StringsAreIdentical(Me.SupplierName, CompareWith.SupplierName) Then Return False
      If Not StringsAreIdentical(Me.SupplierProductCode, CompareWith.SupplierProductCode) Then Return False
      If Not NumbersAreIdentical(Me.DiscountPercentage, CompareWith.DiscountPercentage, 4) Then Return False
      If Not StringsAreIdentical(Me.PriceGroup, CompareWith.PriceGroup) Then Return False
      If Not NumbersAreIdentical(Me.PriceIndex, CompareWith.PriceIndex, 4) Then Return False
      If Not NumbersAreIdentical(Me.VATPercentage, CompareWith.VATPercentage, 4) Then Return False
      If Not StringsAreIdentical(Me.EANCode, CompareWith.EANCode) Then Return False
      If Not StringsAreIdentical(Me.LastModifiedBy, CompareWith.LastModifiedBy) Then Return False
      If Not StringsAreIdentical(Me.LastModifiedOn, CompareWith.LastModifiedOn) Then Return False
      If Not StringsAreIdentical(Me.ValidUntil, CompareWith.ValidUntil) Then Return False
      If Not StringsAreIdentical(Me.PackageUnit, CompareWith.PackageUnit) Then Return False
      If Not StringsAreIdentical(Me.PackageNetContent, CompareWith.PackageNetContent) Then Return False
      If Not StringsAreIdentical(Me.Agreement, CompareWith.Agreement) Then Return False
      If Not StringsAreIdentical(Me.ResourceGroupCode, CompareWith.ResourceGroupCode) Then Return False
      If Not StringsAreIdentical(Me.Number, CompareWith.Number) Then Return False
      If Not NumbersAreIdentical(Me.Factor, CompareWith.Factor, 4) Then Return False
      If Not NumbersAreIdentical(Me.WastePercentage, CompareWith.WastePercentage, 4) Then Return False
      If Not StringsAreIdentical(Me.GroupCode, CompareWith.GroupCode) Then Return False

      Return True
    End Function


#Region " Cost group (string) "

    Public Property CostGroupCode() As String
      Get
        Return sCostGroupCode
      End Get
      Set(ByVal value As String)
        ' As in every setter of this class, a write to a read-only template is dropped silently,
        ' with no error and no return value.
        If Not Me.IsReadOnly Then
          sCostGroupCode = value
        End If
      End Set
    End Property ' CostGroupCode

#End Region ' Cost group (string)

#Region " Cost group (object) "

    Public ReadOnly Property CostGroup() As CostGroup
      Get
        ' A placeholder CostGroup carrying only the code comes back when the code is empty, when
        ' the context is neither Model nor Managed, or when the library has no such code. AndAlso
        ' short-circuits, so ParentLibraryModel is only touched in Model or Managed context. For
        ' example, code "K1" in List context yields a new CostGroup with Code "K1" even if the
        ' library holds K1, and that placeholder is new on each read and is never stored.
        If CostGroupCode <> "" AndAlso (Me.Context = ModelContext.Model Or Me.Context = ModelContext.Managed) AndAlso ParentLibraryModel.CostGroupDictionary.ContainsKey(CostGroupCode) Then
          Return ParentLibraryModel.CostGroupDictionary(CostGroupCode)
        Else
          Return New CostGroup With {.Code = CostGroupCode}
        End If
      End Get
    End Property

    ' 2.0.100
    Public ReadOnly Property HasCostGroup() As Boolean
      Get
        ' True only when CostGroup would return the library's own entry; CostGroup still returns
        ' an object when this is False.
        If CostGroupCode = "" Then Return False
        If Me.Context = ModelContext.Model Or Me.Context = ModelContext.Managed Then Return ParentLibraryModel.CostGroupDictionary.ContainsKey(CostGroupCode)
        Return False
      End Get
    End Property

#End Region ' Cost group (object)

#Region " Class index "

    Public Property ClassIndex() As String
      Get
        Return sClassIndex
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sClassIndex = value
        End If
      End Set
    End Property ' ClassIndex

#End Region ' Class index

#Region " Supplier's name "

    Public Property SupplierName() As String
      Get
        Return sSupplierName
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sSupplierName = value
        End If
      End Set
    End Property ' SupplierName

#End Region ' Supplier's name

#Region " Supplier's object (object) "

    ' 2.0.100
    Public ReadOnly Property Supplier() As Supplier
      Get
        ' Same pattern as CostGroup, keyed by supplier name: outside Model or Managed context, or
        ' for an unknown name, a new Supplier carrying just that name is returned.
        If SupplierName <> "" AndAlso (Me.Context = ModelContext.Model Or Me.Context = ModelContext.Managed) AndAlso ParentLibraryModel.Suppliers.ContainsKey(SupplierName) Then
          Return ParentLibraryModel.Suppliers(SupplierName)
        Else
          Return New Supplier With {.Name = SupplierName}
        End If
      End Get
    End Property

    Public ReadOnly Property HasSupplier() As Boolean
      Get
        If SupplierName = "" Then Return False
        ' Matches the condition in Supplier, so HasSupplier is True exactly when Supplier returns
        ' a stored object.
        If Me.Context = ModelContext.Model Or Me.Context = ModelContext.Managed Then Return ParentLibraryModel.Suppliers.ContainsKey(SupplierName)
        Return False
      End Get
    End Property

#End Region ' Supplier's object (object)

#Region " Product code of item with supplier "

    Public Property SupplierProductCode() As String
      Get
        Return sSupplierProductCode
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sSupplierProductCode = value
        End If
      End Set
    End Property ' SupplierProductCode

#End Region ' Product code of item with supplier

#Region " Discount percentage "

    Public Property DiscountPercentage() As Double
      Get
        Return dDiscountPercentage
      End Get
      Set(ByVal value As Double)
        If Not Me.IsReadOnly Then
          dDiscountPercentage = value
        End If
      End Set
    End Property ' DiscountPercentage

#End Region ' Discount percentage

#Region " Price group "

    Public Property PriceGroup() As String
      Get
        Return sPriceGroup
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sPriceGroup = value
        End If
      End Set
    End Property ' PriceGroup

#End Region ' Price group

#Region " Price index "

    Public Property PriceIndex() As Double
      Get
        Return dPriceIndex
      End Get
      Set(ByVal value As Double)
        If Not Me.IsReadOnly Then
          dPriceIndex = value
        End If
      End Set
    End Property ' PriceIndex

#End Region ' Price index

#Region " VAT percentage "

    Public Property VATPercentage() As Double
      Get
        Return dVATPercentage
      End Get
      Set(ByVal value As Double)
        If Not Me.IsReadOnly Then
          dVATPercentage = value
        End If
      End Set
    End Property ' VATPercentage

#End Region ' VAT percentage

#Region " EAN Code "

    Public Property EANCode() As String
      Get
        Return sEANCode
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sEANCode = value
        End If
      End Set
    End Property ' EANCode

#End Region ' EAN Code

#Region " Last modified "

    ' 2.0.101
    Public Property LastModifiedBy() As String
      Get
        Return sLastModifiedBy
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sLastModifiedBy = value
        End If
      End Set
    End Property ' LastModifiedBy

    ' 2.0.101
    Public Property LastModifiedOn() As String
      Get
        Return sLastModifiedOn
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sLastModifiedOn = value
        End If
      End Set
    End Property ' LastModifiedOn

    ' 2.0.101
    Public Property LastModifiedOnDate() As Date
      Get
        Try
          ' Date.Parse reads the text in the current culture. Empty, Nothing or unparsable text
          ' throws and yields Nothing, which for a Date is its default value, so callers cannot
          ' tell a missing date from that default.
          Return Date.Parse(LastModifiedOn)
        Catch ex As Exception
          Return Nothing
        End Try
      End Get
      Set(ByVal value As Date)
        If Not Me.IsReadOnly Then
          ' Only the short date form is stored, in the current culture's format, so the time of
          ' day is dropped and reading back gives midnight of that day.
          sLastModifiedOn = value.ToShortDateString
        End If
      End Set
    End Property ' LastModifiedOnDate

#End Region ' Last modified

#Region " Valid until "

    Public Property ValidUntil() As String
      Get
        Return sValidUntil
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sValidUntil = value
        End If
      End Set
    End Property ' ValidUntil

    Public Property ValidUntilDate() As Date
      Get
        Try
          ' Same parse and fallback as LastModifiedOnDate, reading the field directly.
          Return Date.Parse(sValidUntil)
        Catch ex As Exception
          Return Nothing
        End Try
      End Get
      Set(ByVal value As Date)
        If Not Me.IsReadOnly Then
          ' As with LastModifiedOnDate, the time part is lost when storing.
          sValidUntil = value.ToShortDateString
        End If
      End Set
    End Property

#End Region ' Valid until

#Region " Package unit "

    Public Property PackageUnit() As String
      Get
        Return sPackageUnit
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sPackageUnit = value
        End If
      End Set
    End Property ' PackageUnit

#End Region ' Package unit

#Region " Package net content unit "

    Public Property PackageNetContent() As String
      Get
        Return sPackageNetContent
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sPackageNetContent = value
        End If
      End Set
    End Property ' PackageNetContent

    ' 2.0.101
    Public Property PackageNetContentNumeric() As Double
      Get
        Try
          ' The text goes through Visual Basic's implicit string-to-Double conversion in the
          ' current culture. Empty or non-numeric text fails and gives 0, so 0 may mean either a
          ' real zero or unreadable text.
          Return sPackageNetContent
        Catch ex As Exception
          Return 0
        End Try
      End Get
      Set(ByVal value As Double)
        If Not Me.IsReadOnly Then
          ' The number is stored back as text in the current culture's format, so
          ' PackageNetContent afterwards returns that string; under a culture with a comma decimal
          ' separator, 2.5 is stored as "2,5".
          sPackageNetContent = value
        End If
      End Set
    End Property ' PackageNetContentNumeric

#End Region ' Package net content unit

#Region " Agreement "

    Public Property Agreement() As String
      Get
        Return sAgreement
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sAgreement = value
        End If
      End Set
    End Property ' Agreement

#End Region ' Agreement

#Region " Resource Group code "

    Public Property ResourceGroupCode() As String
      Get
        Return sResourceGroupCode
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sResourceGroupCode = value
        End If
      End Set
    End Property ' ResourceGroupCode

#End Region ' Resource Group code

#Region " Item's number "

    Public Property Number() As String
      Get
        Return sNumber
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sNumber = value
        End If
      End Set
    End Property ' Number

#End Region ' Item's number

#Region " Factor "

    Public Property Factor() As Double
      Get
        Return dFactor
      End Get
      Set(ByVal value As Double)
        If Not Me.IsReadOnly Then
          dFactor = value
        End If
      End Set
    End Property ' Factor

#End Region ' Factor

#Region " Waste percentage "

    Public Property WastePercentage() As Double
      Get
        Return dWastePercentage
      End Get
      Set(ByVal value As Double)
        If Not Me.IsReadOnly Then
          dWastePercentage = value
        End If
      End Set
    End Property ' WastePercentage

#End Region ' Waste percentage

#Region " Group code "

    Public Property GroupCode() As String
      Get
        Return sGroupCode
      End Get
      Set(ByVal value As String)
        If Not Me.IsReadOnly Then
          sGroupCode = value
        End If
      End Set
    End Property ' GroupCode

#End Region ' Group code
#End Region ' Public and Friend interface

#Region " Overrides "
    Public Overrides ReadOnly Property TemplateReference() As TemplateReference
      Get
        ' A new TemplateReference is built from this template on each read.
        Return New TemplateReference(Me)
      End Get
    End Property ' TemplateReference
#End Region ' Overrides

#End Region ' Reading and initializing model item

  End Class ' ItemTemplate
End Namespace
