' Block keeps its sections in a hashtable keyed by the upper-cased section name, so every lookup,
' test and removal ignores case. GetSection creates a missing section by default, which means a
' plain call always yields a section unless the name is empty. ContainsSection and GetSection with
' False let callers check for a section without creating one. Merge walks another block's section
' names and pairs each one with a local section before delegating to Section.Merge.
Namespace Configuration.Settings
Public Class Block

    Private eType As Altalin.Enumerations.SettingsBlockType
    Private oSections As Hashtable

#Region "Constructors"

    Public Sub New(ByVal Type As Altalin.Enumerations.SettingsBlockType)
        ' An out-of-range type is stored as Invalid instead of raising an error.
        If Type < Enumerations.SettingsBlockType.Min Or Type > Enumerations.SettingsBlockType.Max Then
            eType = Enumerations.SettingsBlockType.Invalid
        Else
            eType = Type
        End If

        oSections = New Hashtable
    End Sub

#End Region

#Region "Public Interface"

    Public ReadOnly Property Type() As Altalin.Enumerations.SettingsBlockType
        Get
            Return eType
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return Altalin.Enumerations.Helper.GetSettingsBlockTypeAsString(eType)
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return Me.Name
        End Get
    End Property

    Public ReadOnly Property SectionNames() As Specialized.StringCollection
        Get
            Dim sName As String
            Dim scCollector As New Specialized.StringCollection
            For Each sName In oSections.Keys
                ' The keys are upper-cased, so the name is read from the stored Section to keep
                ' its original casing; for example, the key "GENERAL" yields "General".
                scCollector.Add(Me.GetSection(sName).Name)
            Next

            Return scCollector
        End Get
    End Property

    Public Function GetSection(ByVal SectionName As String, Optional CreateIfMissing As Boolean = True) As Section

        ' An empty name never finds or creates a section.
        If SectionName = "" Then Return Nothing
        If Not oSections.ContainsKey(SectionName.ToUpper) Then
            If CreateIfMissing Then
                Dim oS As New Section(SectionName, Me.Path)
                ' The casing of the first call that creates the section is the one kept.
                oSections.Add(SectionName.ToUpper, oS)
                Return oS
            Else
                Return Nothing
            End If
        Else
            Return oSections.Item(SectionName.ToUpper)
        End If
    End Function

    Public Function ContainsSection(ByVal SectionName As String) As Boolean
        If SectionName = "" Then
            Return False
        Else
            Return oSections.ContainsKey(SectionName.ToUpper)
        End If
    End Function

    Public Function RemoveSection(ByVal SectionName As String) As Boolean
        If SectionName = "" Then
            Return False
        ElseIf Not oSections.ContainsKey(SectionName.ToUpper) Then
            Return False
        Else
            oSections.Remove(SectionName.ToUpper)
            Return True
        End If
    End Function

    Friend Sub Merge(ByRef MergeBlock As Block)
        Dim oS As Section
        Dim oSMerge As Section
        For Each sSection As String In MergeBlock.SectionNames
            ' A section found only in MergeBlock is created here and set read-only before merging,
            ' while an existing section keeps its own state.
            If Me.ContainsSection(sSection) Then
                oS = Me.GetSection(sSection)
            Else
                oS = Me.GetSection(sSection)
                oS.SetReadOnly(True)
            End If
            oSMerge = MergeBlock.GetSection(sSection)

            oS.Merge(oSMerge)
        Next
    End Sub

#End Region

End Class
End Namespace
