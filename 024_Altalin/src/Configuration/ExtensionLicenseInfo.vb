' Tracks a 30-day trial period for each extension, keyed by GUID. ExtensionLicenseInfo keeps a
' first-use date, which is either restored from a stored string or set to today the first time
' HasTrialPeriod is called. Setting it that way raises Changed, which the collection reports
' through HasChanged. After SetTamperedWith, DaysLeft is zero and HasTrialPeriod is False.
' ExtensionLicenseInfoCollection keeps one entry per GUID in a hashtable.
Imports Altalin.Interfaces
Imports System.Collections

Namespace Configuration

    Public Class ExtensionLicenseInfo
        Inherits System.Collections.CollectionBase

        Private _GUID As String
        Private _FirstUseDate As DateTime
        ''' <summary>
        ''' Separates a real first-use date from the MinValue placeholder; DaysLeft treats an unset
        ''' date as zero days left.
        ''' </summary>
        Private prFirstUseSet As Boolean
        Private _Changed As Boolean
        Private _TamperedWith As Boolean

        Friend Sub New(ByVal GUID As String)
            Me._GUID = GUID
            _FirstUseDate = DateTime.MinValue
            prFirstUseSet = False
        End Sub

        Public ReadOnly Property GUID() As String
            Get
                Return Me._GUID
            End Get
        End Property

        Public ReadOnly Property DaysLeft() As Integer
            Get
                Dim iDaysLeft As Integer
                If Me._TamperedWith = False Then
                    If prFirstUseSet = True Then
                        ' DateDiff from today to the first-use date is negative once time has
                        ' passed. First use 10 days ago gives 30 + (-10) = 20 days; first use
                        ' today gives 30.
                        iDaysLeft = 30 + CInt(DateDiff(DateInterval.Day, Now.Date, _FirstUseDate))

                        ' Clamps after the period ends: first use 45 days ago gives -15, which is
                        ' reported as 0.
                        If iDaysLeft < 0 Then iDaysLeft = 0
                    Else
                        iDaysLeft = 0
                    End If
                Else
                    iDaysLeft = 0
                End If

                Return iDaysLeft
            End Get
        End Property

        Public ReadOnly Property TrialPeriodStarted() As DateTime
            Get
                Return Me._FirstUseDate
            End Get
        End Property

        Friend ReadOnly Property TrialPeriodStartedAsString() As String
            Get
                ' Month and day are padded to two digits, so SetTrialPreriodStartedFromString can
                ' read them at fixed offsets.
                Return _FirstUseDate.Year.ToString + ":" + _
                       _FirstUseDate.Month.ToString.PadLeft(2, "0"c) + ":" + _
                       _FirstUseDate.Day.ToString.PadLeft(2, "0"c)
            End Get
        End Property

        Friend Sub SetTamperedWith()
            _TamperedWith = True
        End Sub

        Friend Sub SetTrialPreriodStartedFromString(ByVal vString As String)
            ' The fixed offsets 0-3, 5-6 and 8-9 match the year:month:day layout written by
            ' TrialPeriodStartedAsString. A string that is too short or not numeric throws.
            Dim lYear As Integer = CInt(vString.Substring(0, 4))
            Dim lMonth As Integer = CInt(vString.Substring(5, 2))
            Dim lDay As Integer = CInt(vString.Substring(8, 2))
            _FirstUseDate = New DateTime(lYear, lMonth, lDay)
            ' Restoring the date leaves Changed untouched, unlike the first-use stamp in
            ' HasTrialPeriod.
            prFirstUseSet = True
        End Sub

        Public Function HasTrialPeriod() As Boolean
            If _TamperedWith = False Then
                If prFirstUseSet = False Then
                    ' The first call records today as the start, so an extension that was never
                    ' used gets the full 30 days and is flagged Changed.
                    Me._FirstUseDate = Now.Date
                    prFirstUseSet = True
                    _Changed = True
                End If

                If DaysLeft > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

        Friend Property Changed() As Boolean
            Get
                Return _Changed
            End Get
            Set(ByVal Value As Boolean)
                _Changed = Value
            End Set
        End Property
    End Class

    Public Class ExtensionLicenseInfoCollection
        Private _Collection As Hashtable

        Public Sub New()
            _Collection = New Hashtable
        End Sub

        Public Sub AddExtension(ByVal GUID As String)
            ' A duplicate GUID is ignored, and the existing entry keeps its trial state.
            If _Collection.ContainsKey(GUID) = False Then
                Dim oExtensionInfo As New ExtensionLicenseInfo(GUID)
                _Collection.Add(GUID, oExtensionInfo)
            End If
        End Sub

        Public Function Values() As ICollection
            Return _Collection.Values
        End Function

        Public Function GetExtension(ByVal GUID As String) As ExtensionLicenseInfo
            If _Collection.ContainsKey(GUID) = True Then
                Return CType(_Collection.Item(GUID), ExtensionLicenseInfo)
            Else
                ' An unknown GUID returns Nothing rather than throwing, so callers must check the
                ' result.
                Return Nothing
            End If
        End Function

        Public ReadOnly Property HasChanged() As Boolean
            Get
                Dim oExtensionLicenseInfo As ExtensionLicenseInfo
                ' Returns at the first changed entry. Changed is never reset here; it stays True
                ' until it is cleared through the Friend setter.
                For Each oExtensionLicenseInfo In _Collection.Values
                    If oExtensionLicenseInfo.Changed = True Then
                        Return True
                    End If
                Next

                Return False
            End Get
        End Property
    End Class
End Namespace
