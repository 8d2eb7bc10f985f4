Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Report

    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Report")>
    Public NotInheritable Class ReportInfo

        Inherits Entity

        ''' <summary>
        ''' Stays Nothing until CriteriaList is first read, which creates it once and reuses it
        ''' after that.
        ''' </summary>
        Private _criteriaList As EntityCollection(Of ReportCriteria)
        Private _name As String
        Private _reportFile As String
        Private _reportID As String

        ''' <summary>
        ''' Holds the ReportCriteria entities whose ReportID equals this report's ReportID.
        ''' </summary>
        <Association("ReportInfo_Criteria", "ReportID", "ReportID")>
        Public ReadOnly Property CriteriaList As EntityCollection(Of ReportCriteria)
            Get
                ' The collection is created on first access and filtered through
                ' FilterCriteriaList.
                If (Me._criteriaList Is Nothing) Then
                    ' Passing Me and the property name ties the collection to this entity, and
                    ' FilterCriteriaList is the test a ReportCriteria must pass to appear in it.
                    Me._criteriaList = New EntityCollection(Of ReportCriteria)(Me, "CriteriaList", AddressOf Me.FilterCriteriaList)
                End If

                Return Me._criteriaList
            End Get
        End Property

        <DataMember()>
        Public Property Name As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                ' String.Equals treats two Nothing values as equal and compares case-sensitively,
                ' so changing only the letter case still counts as a change and raises
                ' notifications.
                If (String.Equals(Me._name, value) = False) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ReportFile As String
            Get
                Return Me._reportFile
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._reportFile, value) = False) Then
                    Me.RaiseDataMemberChanging("ReportFile")
                    Me.ValidateProperty("ReportFile", value)
                    Me._reportFile = value
                    Me.RaiseDataMemberChanged("ReportFile")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Key makes ReportID the entity's identity, Editable(False, AllowInitialValue:=True)
        ''' permits only an initial assignment, and RoundtripOriginal sends its original value back
        ''' with updates.
        ''' </summary>
        <DataMember(),
         Editable(False, AllowInitialValue:=True),
         Key(),
         RoundtripOriginal()>
        Public Property ReportID As String
            Get
                Return Me._reportID
            End Get
            Set(ByVal value As String)
                ' Unlike the Name and ReportFile setters, this one skips the DataMemberChanging
                ' and DataMemberChanged pair and raises only RaisePropertyChanged.
                If (String.Equals(Me._reportID, value) = False) Then
                    Me.ValidateProperty("ReportID", value)
                    Me._reportID = value
                    Me.RaisePropertyChanged("ReportID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Called by the CriteriaList collection for each candidate entity, and reads ReportID
        ''' through the property, which returns the same field GetIdentity returns.
        ''' </summary>
        Private Function FilterCriteriaList(ByVal entity As ReportCriteria) As Boolean
            ' Compares the two strings by value and case-sensitively. A criteria with no ReportID
            ' matches only while this report's ReportID is also Nothing.
            Return Object.Equals(entity.ReportID, Me.ReportID)
        End Function

        ''' <summary>
        ''' Identity is the ReportID alone and is Nothing until it is set.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Because the identity is the string itself, two ReportInfo objects whose ReportID
            ' strings are equal resolve to the same identity.
            Return Me._reportID
        End Function

    End Class


End Namespace
