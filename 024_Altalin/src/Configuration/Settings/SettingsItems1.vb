Imports Altalin.Utilities

Namespace Configuration.Settings

	''' <summary>
	''' Represents a single data item in a Settings.
	''' </summary>
	Public Class BooleanItem

		Inherits SingleItem

		' Methods
		' Properties
		' Events

#Region " Constructors "

		Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As Boolean)

			MyBase.New(Key, ParentPath, ParentType)

			Me.bValue = Value

		End Sub

#End Region


#Region " Properties "

		''' <summary>Gets or sets the value.</summary>
		Public Property value() As Boolean
			Get
				Return Me.bValue
			End Get
			Set(ByVal Value As Boolean)
				Me.bValue = Value
			End Set
		End Property

#End Region

#Region " Method within this class (overriden from Object) "

        ''' <summary>Compiles the unit name with the value.</summary>
        Public Overrides Function ToString() As String
            Return Key & " = " & value.ToString
        End Function

#End Region

#Region " Methods from Item"

        ''' <summary>Creates a copy of an instance.</summary>
        Friend Overrides Function Clone() As Object
            ' The copy takes the current value, not the one given at construction.
            Return New BooleanItem(Me.Key, Me.ParentPath, Me.ParentType, value)
        End Function

#End Region

    End Class

	''' <summary>
	''' Represents a single data item in a Settings.
	''' </summary>
	Public Class IntegerItem

		Inherits SingleItem

		' Methods
		' Properties
		' Events

#Region " Constructors "

		Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As Integer)

            MyBase.New(Key, ParentPath, ParentType)

            Me.iValue = Value

        End Sub

#End Region


#Region " Properties "

		''' <summary>Gets or sets the value.</summary>
		Public Property value() As Integer
			Get
				Return iValue
			End Get
			Set(ByVal Value As Integer)
				iValue = Value
			End Set
		End Property

#End Region

#Region " Method within this class (overriden from Object) "

        ''' <summary>Compiles the unit name with the value.</summary>
        Public Overrides Function ToString() As String
            Return Key & " = " & value.ToString
        End Function

#End Region

#Region " Methods from Item "

        ''' <summary>Creates a copy of an instance.</summary>
        Friend Overrides Function Clone() As Object
            Return New IntegerItem(Me.Key, Me.ParentPath, Me.ParentType, value)
        End Function

#End Region

    End Class

	''' <summary>
	''' Represents a single data item in a Settings.
	''' </summary>
	Public Class EncryptedItem

		Inherits StringItem

		' Methods
		' Properties
		' Events

#Region " Constructors "

		''' <summary>
		''' Takes plaintext. Clone relies on this overload to copy without decrypting again.
		''' </summary>
		Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As String)

            MyBase.New(Key, ParentPath, ParentType, Value)

        End Sub


        Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As EncryptedValue)

            ' Takes an encrypted payload and stores the decrypted text. Decrypt and encrypt must
            ' keep the same second argument, or stored values will not round-trip.
            MyBase.New(Key, ParentPath, ParentType, Crypto.Decrypt_SHA1_256_UserSpecific(Value.Value, ""))

        End Sub


#End Region

#Region " Properties "

		''' <summary>Gets or sets the encrypted value.</summary>
		Public Property EncryptedValue() As String
			Get
				' A value of Nothing yields "" instead of a ciphertext, so reading this never
				' fails on an unset item.
				If Me.sValue Is Nothing Then
					Return ""
				Else
					Return Crypto.Encrypt_SHA1_256_UserSpecific(Me.sValue, "")
				End If
			End Get
			Set(ByVal Value As String)
				' Setting this property decrypts on the way in; the stored field always holds
				' plaintext.
				Me.sValue = Crypto.Decrypt_SHA1_256_UserSpecific(Value, "")
			End Set
		End Property

#End Region

#Region " Method within this class (overriden from Object) "

        ''' <summary>Compiles the unit name with the value.</summary>
        Public Overrides Function ToString() As String
            ' Braces mark the value as coming from an encrypted item. The text shown is the
            ' decrypted value.
            Return Key & " = {" & value & "}"
        End Function

#End Region

#Region " Methods from Item"

        ''' <summary>Creates a copy of an instance.</summary>
        Friend Overrides Function Clone() As Object
            ' value is a String, so the plaintext overload is chosen and the text is not decrypted
            ' a second time.
            Return New EncryptedItem(Me.Key, Me.ParentPath, Me.ParentType, value)
        End Function

#End Region

    End Class

	''' <summary>
	''' Represents a single data item in a Settings.
	''' </summary>
	Public Class DoubleItem

		Inherits SingleItem

		' Methods
		' Properties
		' Events

#Region " Constructors "

		Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As Double)

			MyBase.New(Key, ParentPath, ParentType)

			Me.dValue = Value

		End Sub

#End Region

#Region " Properties "

		''' <summary>Gets or sets the value.</summary>
		Public Property value() As Double
			Get
				Return Me.dValue
			End Get
			Set(ByVal Value As Double)
				Me.dValue = Value
			End Set
		End Property

#End Region

#Region " Method within this class (overriden from Object) "

        ''' <summary>Compiles the unit name with the value.</summary>
        Public Overrides Function ToString() As String
            ' Double.ToString uses the current culture, so the decimal separator in this text
            ' depends on the machine.
            Return Key & " = " & value.ToString
        End Function


        Friend Overrides Function Clone() As Object
            ' Copies the current value into a new, independent item.
            Return New DoubleItem(Me.Key, Me.ParentPath, Me.ParentType, value)
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Represents a single data item in a Settings.
    ''' </summary>
    Public Class RGBItem

        Inherits SingleItem

        ' Methods
        ' Properties
        ' Events

#Region " Constructors "

        Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, _
                ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer)

            MyBase.New(Key, ParentPath, ParentType)

            Me.iRed = Red
            Me.iGreen = Green
            Me.iBlue = Blue

            ' Values are assigned first and then clamped in place through ByRef, so an item never
            ' holds a channel outside 0..255.
            FixRange(Me.iRed)
            FixRange(Me.iGreen)
            FixRange(Me.iBlue)

        End Sub

#End Region

#Region " Properties "

        ''' <summary>Gets or sets the value.</summary>
        Public Property Red() As Integer
            Get
                Return Me.iRed
            End Get
            Set(ByVal Value As Integer)
                Me.iRed = Value
                ' Every setter clamps, keeping each channel within 0..255.
                FixRange(Me.iRed)
            End Set
        End Property

        ''' <summary>Gets or sets the value.</summary>
        Public Property Green() As Integer
            Get
                Return Me.iGreen
            End Get
            Set(ByVal Value As Integer)
                Me.iGreen = Value
                FixRange(Me.iGreen)
            End Set
        End Property


        ''' <summary>Gets or sets the value.</summary>
        Public Property Blue() As Integer
            Get
                Return Me.iBlue
            End Get
            Set(ByVal Value As Integer)
                Me.iBlue = Value
                FixRange(Me.iBlue)
            End Set
        End Property

        ''' <summary>Gets the value in the form Red:Green:Blue.</summary>
        Public ReadOnly Property ValueAsString() As String
            Get
                ' Gives e.g. "255:128:0". Channels are already clamped, so each part has one to
                ' three digits.
                Return Me.Red & ":" & Me.Green & ":" & Me.Blue
            End Get
        End Property

#End Region

#Region " Private methods "

        ''' <summary>
        ''' Clamps one channel to 0..255, e.g. 300 becomes 255 and -5 becomes 0.
        ''' </summary>
        Private Sub FixRange(ByRef Color As Integer)
            If Color < 0 Then Color = 0
            If Color > 255 Then Color = 255
        End Sub

#End Region

#Region " Method within this class (overriden from Object) "

        ''' <summary>Compiles the unit name with the value.</summary>
        Public Overrides Function ToString() As String
            Return Key & " = RGB(" & ValueAsString & ")"
        End Function

#End Region


#Region " Methods from Item "

        ''' <summary>Creates a copy of an instance.</summary>
        Friend Overrides Function Clone() As Object
            ' Passes the already clamped channels, so the clone matches this item exactly.
            Return New RGBItem(Me.Key, Me.ParentPath, Me.ParentType, Me.Red, Me.Green, Me.Blue)
        End Function

#End Region

    End Class

End Namespace
