' RIA entity for one criterion of a report. Its identity is the pair ReportCriteriaID and
' ReportID. UserValue holds what the user entered. For a date range it has the form "start;end",
' which SetDateRangeUserValue writes and ParseStartDate and ParseEndDate read back. The non-key
' setters raise DataMemberChanging and DataMemberChanged around validation. The two key setters
' only validate and raise PropertyChanged. GetIdentity builds the entity key from both key parts
' once both are set.
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Client
Imports System.Runtime.Serialization

Namespace Server.Report

    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Report")>
    Public NotInheritable Class ReportCriteria
        Inherits Entity

        Private _criteriaType As Short
        Private _defaultValue As String
        Private _name As String
        Private _reportCriteriaID As String
        Private _reportID As String
        Private _required As Boolean
        Private _toolTipText As String
        Private _userValue As String

        ''' <summary>
        ''' Returns the first part of a "start;end" value as a date. A UserValue without ';' is not
        ''' treated as a range, so a single date gives Nothing. For ";X" the first part is empty,
        ''' TryParse fails and the result is Nothing.
        ''' </summary>
        Public Function ParseStartDate() As Date?
            If Me.UserValue.Contains(";"c) Then
                ' Splitting a string that contains ';' always yields at least two parts, so the
                ' first and second parts both exist.
                Dim arr() As String = Me.UserValue.Split(";"c)
                Dim parsed As Date
                ' Date.TryParse reads the current culture, the same culture ToShortDateString
                ' writes in, so values written by SetDateRangeUserValue read back on the same
                ' machine.
                If arr.Length > 0 AndAlso Date.TryParse(arr(0), parsed) Then
                    Return parsed
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Mirrors ParseStartDate but reads the second part; any parts after the second are
        ''' ignored. For "X;" the second part is empty and the result is Nothing.
        ''' </summary>
        Public Function ParseEndDate() As Date?
            If Me.UserValue.Contains(";"c) Then
                Dim arr() As String = Me.UserValue.Split(";"c)
                Dim parsed As Date
                If arr.Length > 1 AndAlso Date.TryParse(arr(1), parsed) Then
                    Return parsed
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Writes the range as "start;end" and leaves a side empty when its date has no value. With
        ''' both Nothing the result is ";", which the two parse methods turn into two Nothings.
        ''' ToShortDateString drops the time of day.
        ''' </summary>
        Public Sub SetDateRangeUserValue(ByVal startDate As Date?, ByVal endDate As Date?)
            Dim val As String = ""
            If startDate.HasValue Then
                val = val & startDate.Value.ToShortDateString
            End If
            ' The separator is written even when both ends are empty, so the parse methods still
            ' recognise the value as a range.
            val = val & ";"
            If endDate.HasValue Then
                val = val & endDate.Value.ToShortDateString
            End If
            ' Stored through the property so change notification and validation run as for any
            ' user edit.
            Me.UserValue = val
        End Sub

        <DataMember()>
        Public Property CriteriaType As Short
            Get
                Return Me._criteriaType
            End Get
            Set(ByVal value As Short)
                ' Equal values return early and raise no notifications.
                If (Me._criteriaType <> value) Then
                    Me.RaiseDataMemberChanging("CriteriaType")
                    Me.ValidateProperty("CriteriaType", value)
                    Me._criteriaType = value
                    Me.RaiseDataMemberChanged("CriteriaType")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property DefaultValue As String
            Get
                Return Me._defaultValue
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._defaultValue, value) = False) Then
                    Me.RaiseDataMemberChanging("DefaultValue")
                    Me.ValidateProperty("DefaultValue", value)
                    Me._defaultValue = value
                    Me.RaiseDataMemberChanged("DefaultValue")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Name As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._name, value) = False) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The key may be set only as an initial value and not edited afterwards; RoundtripOriginal
        ''' keeps its original value for submits.
        ''' </summary>
        <DataMember(),
         Editable(False, AllowInitialValue:=True),
         Key(),
         RoundtripOriginal()>
        Public Property ReportCriteriaID As String
            Get
                Return Me._reportCriteriaID
            End Get
            Set(ByVal value As String)
                ' Key setters raise only PropertyChanged, without the DataMemberChanging and
                ' DataMemberChanged pair that the other members use.
                If (String.Equals(Me._reportCriteriaID, value) = False) Then
                    Me.ValidateProperty("ReportCriteriaID", value)
                    Me._reportCriteriaID = value
                    Me.RaisePropertyChanged("ReportCriteriaID")
                End If
            End Set
        End Property

        <DataMember(),
         Editable(False, AllowInitialValue:=True),
         Key(),
         RoundtripOriginal()>
        Public Property ReportID As String
            Get
                Return Me._reportID
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._reportID, value) = False) Then
                    Me.ValidateProperty("ReportID", value)
                    Me._reportID = value
                    Me.RaisePropertyChanged("ReportID")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Required As Boolean
            Get
                Return Me._required
            End Get
            Set(ByVal value As Boolean)
                If (Me._required <> value) Then
                    Me.RaiseDataMemberChanging("Required")
                    Me.ValidateProperty("Required", value)
                    Me._required = value
                    Me.RaiseDataMemberChanged("Required")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ToolTipText As String
            Get
                Return Me._toolTipText
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._toolTipText, value) = False) Then
                    Me.RaiseDataMemberChanging("ToolTipText")
                    Me.ValidateProperty("ToolTipText", value)
                    Me._toolTipText = value
                    Me.RaiseDataMemberChanged("ToolTipText")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property UserValue As String
            Get
                Return Me._userValue
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._userValue, value) = False) Then
                    Me.RaiseDataMemberChanging("UserValue")
                    Me.ValidateProperty("UserValue", value)
                    Me._userValue = value
                    Me.RaiseDataMemberChanged("UserValue")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Identity exists only once both key parts are set; until then Nothing is returned.
        ''' Because the key is the pair, the same criteria ID under two different reports gives two
        ''' distinct entities.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            If ((Me._reportCriteriaID Is Nothing) OrElse (Me._reportID Is Nothing)) Then
                Return Nothing
            Else
                Return EntityKey.Create(Of String, String)(Me._reportCriteriaID, Me._reportID)
            End If
        End Function

    End Class

End Namespace
