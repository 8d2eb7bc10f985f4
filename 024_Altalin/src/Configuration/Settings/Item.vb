' Holds what every setting shares: its key, parent path and parent type. It builds the item's full
' path once, at construction, and carries a read-only flag that only friend code can change.
Namespace Configuration.Settings
Public MustInherit Class Item

#Region "Variables"
	Private sKey As String
	Private sPath As String
	Private sParentType As String
	Private sParentPath As String
	Private bReadOnly As Boolean
#End Region

#Region " Constructor"
	Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String)
		sKey = Key
		sParentPath = ParentPath
		sParentType = ParentType
		' Path is fixed here: a "Section" parent joins with "?" and any other parent with "|". For
		' example, parent "Main" of type Section and key "Width" give "Main?Width". Changing
		' ParentType later does not rebuild the path.
		If ParentPath = "" Then
			sPath = sKey
		Else
			If ParentType = "Section" Then
				sPath = ParentPath & "?" & Key
			Else
				sPath = ParentPath & "|" & Key
			End If
		End If
		bReadOnly = False
	End Sub
#End Region

#Region "Properties"
	Public ReadOnly Property Key As String
		Get
			Return sKey
		End Get
	End Property
	Public ReadOnly Property Path As String
		Get
			Return sPath
		End Get
	End Property
	Friend ReadOnly Property ParentPath As String
		Get
			Return sParentPath
		End Get
	End Property
	Friend Property ParentType As String
		Get
			Return sParentType
		End Get
		Set(ByVal Value As String)
			sParentType = Value
		End Set
	End Property
	Public ReadOnly Property IsReadOnly As Boolean
		Get
			Return bReadOnly
		End Get
	End Property
	Friend Sub SetReadOnly(ByVal Value As Boolean)
		bReadOnly = Value
	End Sub
#End Region

#Region " Methods"
	Public Overrides Function ToString() As String
		Return Key
	End Function
#End Region
End Class
End Namespace
