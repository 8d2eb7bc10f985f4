Imports System.Collections.Generic
Imports Altalin.Interfaces

Namespace Models.Connection

	''' <summary>
	''' Represents the information in a project from a Altalin Resources data store
	''' This is not all the information in the datastore for a project. Additional information
	''' is stored in datastore related to options and calculations.
	''' </summary>
	Public Class Project
		Implements IWithModelLock, ICloneable
#Region "Constructors"
		Public Sub New() '<- use this one as a base in the class. Do not allow parameters
			MyBase.New()
			InitializeTags()
		End Sub

		Public Sub New(ByVal ID As String)
			MyBase.New()
			sID = ID
			InitializeTags()
		End Sub

		''' <summary>
		''' Fills both tag lists with ten empty strings so that indexes 0 to 9 always exist for the
		''' Set...TagName methods.
		''' </summary>
		Private Sub InitializeTags()
			oBuildingElementTagNames = New List(Of String)(10)
			oComponentTagNames = New List(Of String)(10)
			For i As Integer = 1 To 10
				oBuildingElementTagNames.Add(String.Empty)
				oComponentTagNames.Add(String.Empty)
			Next
		End Sub

#End Region 'Constructors

#Region "Properties"
#Region "Interfaces"
		''' <summary>
		''' Builds an unlocked copy through the property setters. Project calculations and the lock
		''' key are not copied.
		''' </summary>
		Public Function Clone() As Object Implements ICloneable.Clone
			Dim NewProject As Project = New Project

			With NewProject
				.ID = ID
				.Name = Name
				.Description = Description
				.Version = Version
				.Number = Number
				.BuildingType = BuildingType
				.ClassificationSystem = ClassificationSystem
				.CreationDate = CreationDate
				' These are new lists, so editing tag names on the copy leaves the source lists
				' untouched.
				.oBuildingElementTagNames = New List(Of String)(BuildingElementTagNames)
				.oComponentTagNames = New List(Of String)(ComponentTagNames)

				' Expanded fields are copied only when the flag is set; otherwise they keep their
				' defaults on the copy.
				If Not HasExpandedData Then
					.HasExpandedData = False
				Else
					.HasExpandedData = True
					.ProjectGroup = ProjectGroup
					.BuildingElementCount = BuildingElementCount
					.ComponentCount = ComponentCount
					.ItemCount = ItemCount
					.ProjectType = ProjectType
					.AccessRights = AccessRights
					.IsActive = IsActive
					.HasUniqueCodes = HasUniqueCodes
					.Address = Address
					.PostalCode = PostalCode
					.Town = Town
					.Country = Country
					.Longitude = Longitude
					.Latitude = Latitude
					.TenderDate = TenderDate
					.ConstructionStartDate = ConstructionStartDate
					.ConstructionEndDate = ConstructionEndDate
					.CalculationCurrency = CalculationCurrency
				End If
			End With

			Return NewProject
		End Function

#Region "IWithModelLock"
		Private bReadOnly As Boolean = False

		Public ReadOnly Property IsReadOnly As Boolean Implements IWithModelLock.IsReadOnly
			Get
				Return bReadOnly
			End Get
		End Property

		''' <summary>
		''' Locking always succeeds and replaces any earlier key.
		''' </summary>
		Public Function Lock(ByVal Key As String) As Boolean Implements IWithModelLock.Lock
			bReadOnly = True
			sLockKey = Key
			Return True
		End Function

		''' <summary>
		''' Only the key given to Lock clears the flag. If the project was never locked, Nothing and
		''' "" both match, since VB compares them as equal.
		''' </summary>
		Public Function Unlock(ByVal Key As String) As Boolean Implements IWithModelLock.Unlock
			If Key = sLockKey Then
				bReadOnly = False
				sLockKey = ""
				Return True
			Else
				Return False
			End If
		End Function
#End Region 'IWithModelLock
#End Region 'Interfaces

		''' <summary>
		''' Represents unique project identifier within the data source
		''' </summary>
		Public Property ID As String
			Get
				Return sID
			End Get
			Set(ByVal value As String)
				' Writes are silently ignored while locked. The same rule holds for every setter
				' below that checks the lock.
				If Not bReadOnly Then
					sID = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents name of project as seen in user interface
		''' </summary>
		Public Property Name As String
			Get
				Return sName
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sName = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the description of project as given by the user
		''' </summary>
		Public Property Description As String
			Get
				Return sDescription
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sDescription = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the version of the project
		''' </summary>
		Public Property Version As String
			Get
				Return sVersion
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sVersion = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the project number as given by the user
		''' </summary>
		Public Property Number As String
			Get
				Return sNumber
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sNumber = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the building type
		''' </summary>
		Public Property BuildingType As String
			Get
				Return sBuildingType
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sBuildingType = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the classificaiton system as set in the library properties for the project
		''' </summary>
		Public Property ClassificationSystem As String
			Get
				Return sClassificationSystem
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sClassificationSystem = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the date of creation for the project
		''' </summary>
		Public Property CreationDate As Date
			Get
				Return dCreationDate
			End Get
			Set(ByVal value As Date)
				If Not bReadOnly Then
					dCreationDate = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the currency used for calculation in the project
		''' </summary>
		Public Property CalculationCurrency As String
			Get
				Return _CalculationCurrency
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					_CalculationCurrency = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents a flag indicating that this project has expanded data available
		''' </summary>
		Public Property HasExpandedData As Boolean
			Get
				Return bHasExpandedData
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bHasExpandedData = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents a group for the project
		''' </summary>
		Public Property ProjectGroup As String
			Get
				Return sProjectGroup
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sProjectGroup = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the type of the project
		''' </summary>
		Public Property ProjectType As String
			Get
				Return sProjectType
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sProjectType = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the access rights the current user has on the project
		''' </summary>
		Public Property AccessRights() As String
			Get
				Return sAccessRights
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					' Maps these rights names case-insensitively, e.g. "ReadWrite" becomes
					' "Modify"; any other value is stored as given.
					If value IsNot Nothing AndAlso value.ToLower = "read" Then value = "Browse"
					If value IsNot Nothing AndAlso value.ToLower = "readwrite" Then value = "Modify"
					sAccessRights = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the address of the project
		''' </summary>
		Public Property Address As String
			Get
				Return sAddress
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sAddress = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the postal code of the project
		''' </summary>
		Public Property PostalCode As String
			Get
				Return sPostalCode
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sPostalCode = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the town of the project
		''' </summary>
		Public Property Town As String
			Get
				Return sTown
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sTown = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the country of the project
		''' </summary>
		Public Property Country As String
			Get
				Return sCountry
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sCountry = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the longitude of the project
		''' </summary>
		Public Property Longitude As String
			Get
				Return sLongitude
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sLongitude = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the latitude of the project
		''' </summary>
		Public Property Latitude As String
			Get
				Return sLatitude
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sLatitude = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the number of building elements in the project
		''' </summary>
		Public Property BuildingElementCount As Integer
			Get
				Return iBuildingElementCount
			End Get
			Set(ByVal value As Integer)
				If Not IsReadOnly Then
					iBuildingElementCount = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the number of components in the project
		''' </summary>
		Public Property ComponentCount As Integer
			Get
				Return iComponentCount
			End Get
			Set(ByVal value As Integer)
				If Not IsReadOnly Then
					iComponentCount = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the number of items in the project
		''' </summary>
		Public Property ItemCount As Integer
			Get
				Return iItemCount
			End Get
			Set(ByVal value As Integer)
				If Not IsReadOnly Then
					iItemCount = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents if the project has any building elements
		''' </summary>
		Public ReadOnly Property HasBuildingElements As Boolean
			Get
				' A count of zero or below reads as none.
				Return iBuildingElementCount > 0
			End Get
		End Property

		''' <summary>
		''' Represents if the project has any components
		''' </summary>
		Public ReadOnly Property HasComponents As Boolean
			Get
				Return iComponentCount > 0
			End Get
		End Property

		''' <summary>
		''' Represents if the project has any items
		''' </summary>
		Public ReadOnly Property HasItems As Boolean
			Get
				Return iItemCount > 0
			End Get
		End Property

		''' <summary>
		''' Represents if the project is active (open) in one or more TQE client instances. 
		''' </summary>
		Public Property IsActive As Boolean
			Get
				Return bActive
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bActive = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents if the project uses unique codes
		''' </summary>
		Public Property HasUniqueCodes As Boolean
			Get
				Return bUniqueCodes
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bUniqueCodes = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the tender date of the project
		''' </summary>
		Public Property TenderDate As Date
			Get
				Return dTenderDate
			End Get
			Set(ByVal value As Date)
				If Not IsReadOnly Then
					dTenderDate = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the construction start date of the project
		''' </summary>
		Public Property ConstructionStartDate As Date
			Get
				Return dConstructionStartDate
			End Get
			Set(ByVal value As Date)
				If Not IsReadOnly Then
					dConstructionStartDate = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the construction end date of the project
		''' </summary>
		Public Property ConstructionEndDate As Date
			Get
				Return dConstructionEndDate
			End Get
			Set(ByVal value As Date)
				If Not IsReadOnly Then
					dConstructionEndDate = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents a flag indicating if project calculations exists for a project
		''' </summary>
		Public ReadOnly Property HasProjectCalculations As Boolean
			Get
				' A missing dictionary and an empty one both count as no calculations.
				If oProjectCalculations Is Nothing Then
					Return False
				ElseIf oProjectCalculations.Count = 0 Then
					Return False
				Else
					Return True
				End If
			End Get
		End Property

		''' <summary>
		''' Represents the collection of project calculations available for this project
		''' </summary>
		Public Property ProjectCalculations As ProjectCalculationDictionary
			Get
				Return oProjectCalculations
			End Get
			Set(ByVal value As ProjectCalculationDictionary)
				' The dictionary is held by reference, not copied.
				oProjectCalculations = value
			End Set
		End Property

		''' <summary>
		''' Represents the tag names for the BuildingElement
		''' </summary>
		Public ReadOnly Property BuildingElementTagNames As List(Of String)
			Get
				' Returns the live list, so callers can change its entries directly.
				Return oBuildingElementTagNames
			End Get
		End Property

		''' <summary>
		''' Indexes outside 0 to 9 are ignored without error.
		''' </summary>
		Public Sub SetBuildingElementTagName(index As Integer, value As String)
			If (index >= 0 And index <= 9) Then
				oBuildingElementTagNames(index) = value
			End If
		End Sub

		''' <summary>
		''' Represents the tag names for the Component
		''' </summary>
		Public ReadOnly Property ComponentTagNames As List(Of String)
			Get
				Return oComponentTagNames
			End Get
		End Property

		''' <summary>
		''' Indexes outside 0 to 9 are ignored without error.
		''' </summary>
		Public Sub SetComponentTagName(index As Integer, value As String)
			If (index >= 0 And index <= 9) Then
				oComponentTagNames(index) = value
			End If
		End Sub

#End Region 'Properties

#Region "Methods"
#End Region 'Methods

#Region "Nested Types"
#End Region 'Nested Types

#Region "Fields"
		Private _CalculationCurrency As String
		Private sClassificationSystem As String
		Private bHasExpandedData As Boolean
		Private sID As String
		Private iItemCount As Integer
		Private iComponentCount As Integer
		Private iBuildingElementCount As Integer
		Private sName As String
		Private sDescription As String
		Private sVersion As String
		Private sNumber As String
		Private sProjectGroup As String
		Private sBuildingType As String
		Private sProjectType As String
		Private sAccessRights As String
		Private bActive As Boolean
		Private bUniqueCodes As Boolean
		Private sAddress As String
		Private sPostalCode As String
		Private sTown As String
		Private sCountry As String
		Private dCreationDate As Date
		Private dTenderDate As Date
		Private dConstructionStartDate As Date
		Private dConstructionEndDate As Date
		Private sLongitude As String
		Private sLatitude As String
		Private sLockKey As String
		Private oProjectCalculations As ProjectCalculationDictionary
		Private oBuildingElementTagNames As List(Of String)
		Private oComponentTagNames As List(Of String)
#End Region 'Fields


	End Class
End Namespace

#Region "Documentation"
#End Region 'Documentation
