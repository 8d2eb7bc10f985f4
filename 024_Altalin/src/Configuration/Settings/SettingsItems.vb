Imports Altalin.Utilities

Namespace Configuration.Settings

	''' <summary>
	''' Represents the base of a single data item in a Settings.
	''' </summary>
	Public MustInherit Class SingleItem

		Inherits Item
		Implements System.ICloneable

#Region " Constructors "

		''' <summary>
		''' Friend constructors limit creation of settings items to this assembly.
		''' </summary>
		Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String)

			MyBase.New(Key, ParentPath, ParentType)

		End Sub

#End Region

	End Class

	''' <summary>
	''' Represents a single data item in a Settings.
	''' </summary>
	Public Class StringItem

		Inherits SingleItem

		' Methods
		' Properties
		' Events

#Region " Constructors "

		Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As String)

			MyBase.New(Key, ParentPath, ParentType)

			Me.sValue = Value

		End Sub

		''' <summary>
		''' Stores the date in its setting-string form, so ValueAsDate and IsDate read it back
		''' through the same converter pair.
		''' </summary>
		Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal DateValue As Date)

            MyBase.New(Key, ParentPath, ParentType)
            Me.SetValueFromDate(DateValue)

        End Sub

#End Region


#Region " Properties "

		''' <summary>Gets or sets the value.</summary>
		Public Property value() As String
			Get
				Return Me.sValue
			End Get
			Set(ByVal Value As String)
				Me.sValue = Value
			End Set
		End Property

#End Region

#Region " Method within this class (overriden from Object) "

        ''' <summary>Compiles the unit name with the value.</summary>
        Public Overrides Function ToString() As String
            ' A value of Nothing concatenates as an empty string, so this never fails on a missing
            ' value.
            Return Key & " = " & value
        End Function

#End Region

#Region " Methods from Item"

        ''' <summary>Creates a copy of an instance.</summary>
        Friend Overrides Function Clone() As Object
            ' Strings are immutable, so sharing the value reference keeps the clone independent.
            Return New StringItem(Me.Key, Me.ParentPath, Me.ParentType, value)
        End Function

#End Region


#Region " Methods that emulate certain types "

        ''' <summary>Checks to see if the string is a date.</summary>
        Friend Function IsDate() As Boolean
            If Legacy.Yle.SettingStringToDate(Me.sValue) <> Nothing Then Return True
            Return False
        End Function

        ''' <summary>Gets the string as a date.</summary>
        Public Function ValueAsDate() As Date
            ' When the string is not a date, the default Date value (Date.MinValue) is returned.
            ' Callers cannot tell that apart from a stored date with the same value.
            Dim dDate As Date = Nothing
            If Me.IsDate Then
                ' The string is converted a second time here after IsDate already converted it
                ' once.
                dDate = Legacy.Yle.SettingStringToDate(Me.sValue)
            End If
            Return dDate
        End Function

        ''' <summary>Sets the value from a date.</summary>
        Public Sub SetValueFromDate(ByVal DateValue As Date)
            Me.sValue = Legacy.Yle.DateToSettingString(DateValue)
        End Sub

#End Region

    End Class
End Namespace
