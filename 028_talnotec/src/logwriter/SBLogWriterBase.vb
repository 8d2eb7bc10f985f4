' Abstract base for the log writers. Append filters each message by LogLevelMask, can prefix the
' time, passes the text to the subclass's AppendToCurrentWriter and raises LogChanged. Subclasses
' supply the storage, the line ending (EnterMark), the shutdown (TerminateLogWriter) and where
' LastWritten is kept. A string-keyed dictionary lets callers build up named counters and later
' write them into the log through the WriteLogRow helpers. Dispose runs TerminateLogWriter only on
' its first call.
Imports talnotec.Common.Bus.SBYle

Namespace logwriter
Public MustInherit Class SBLogWriterBase
    Implements IDisposable


    ''' <summary>
    ''' Each level is its own bit, so one mask can hold several levels. None is 0 and shares no bit
    ''' with anything, which is why Append treats a None mask as a separate pass-all case.
    ''' </summary>
    Public Enum LogTextLevel
        None = 0 '0000
        Warning = 1 '0001
        [Error] = 2 '0010
        Heading1 = 4 '0100
        Heading2 = 8 '1000
        Info = 16 '10000
        FirstOfToday = 32
    End Enum
    ''' <summary>
    ''' Sets the levels Append lets through. None passes every message, and FirstOfToday passes any
    ''' message while LastWritten falls on an earlier day.
    ''' </summary>
    Public LogLevelMask As LogTextLevel
    Public MustOverride Property LastWritten As DateTime

    Public MustOverride Sub AppendToCurrentWriter(
        ByVal vText As String,
        ByVal vValue As String,
        ByVal vLevel As LogTextLevel)
    Public MustOverride Function EnterMark() As String
    Public MustOverride Sub TerminateLogWriter()

    Private _AddTimeStamp As Boolean = False
    Public Property AddTimeStamp() As Boolean
        Get
            Return _AddTimeStamp
        End Get
        Set(ByVal value As Boolean)
            _AddTimeStamp = value
        End Set
    End Property
    Public Event LogChanged(ByVal vTextChanges As String, ByVal vLevel As LogTextLevel)


    ''' <summary>
    ''' Values are stored as Object, and MemoryItem_Sum casts the stored value to the type of the
    ''' value being added.
    ''' </summary>
    Public CounterCollection As New Dictionary(Of String, Object)


    ''' <summary>
    ''' Prefixes the local long time and a space when AddTimeStamp is on. Append applies it before
    ''' both the writer and the LogChanged event see the text.
    ''' </summary>
    Function CreateText(ByVal vText As String) As String

        If Me.AddTimeStamp = True Then
            Return Now.ToLongTimeString & " " & vText
        Else
            Return vText

        End If

    End Function

    ''' <summary>
    ''' An existing key is added to by vValue's runtime type: Double, Integer, Single, Int64 and
    ''' Int16 add, and String concatenates. Any other type leaves the entry unchanged, and a missing
    ''' key is created with vValue. Examples: a stored 3 summed with 4 gives 7, and "a" with "b"
    ''' gives "ab".
    ''' </summary>
    Public Sub MemoryItem_Sum(Of MyType)(ByVal vItemKey As String, ByVal vValue As MyType)

        If CounterCollection.ContainsKey(vItemKey) Then

            Dim aDValue As Object = vValue

            If TypeOf vValue Is Double Then
                CounterCollection.Item(vItemKey) = CType(CounterCollection.Item(vItemKey), Double) + CType(aDValue, Double)
            ElseIf TypeOf vValue Is Integer Then
                CounterCollection.Item(vItemKey) = CType(CounterCollection.Item(vItemKey), Integer) + CType(aDValue, Integer)

            ElseIf TypeOf vValue Is Single Then
                CounterCollection.Item(vItemKey) = CType(CounterCollection.Item(vItemKey), Single) + CType(aDValue, Single)
            ElseIf TypeOf vValue Is Int64 Then
                CounterCollection.Item(vItemKey) = CType(CounterCollection.Item(vItemKey), Int64) + CType(aDValue, Int64)
            ElseIf TypeOf vValue Is Int16 Then
                CounterCollection.Item(vItemKey) = CType(CounterCollection.Item(vItemKey), Int16) + CType(aDValue, Int16)
            ElseIf TypeOf vValue Is String Then
                CounterCollection.Item(vItemKey) = CType(CounterCollection.Item(vItemKey), String) + CType(aDValue, String)
            End If

        Else
            CounterCollection.Add(vItemKey, vValue)
        End If
    End Sub

    Public Sub MemoryItem_Set(Of MyType)(ByVal vItemKey As String, ByVal vValue As MyType)

        If CounterCollection.ContainsKey(vItemKey) Then
            CounterCollection.Item(vItemKey) = vValue
        Else
            CounterCollection.Add(vItemKey, vValue)
        End If
    End Sub

    Public Sub MemoryItem_Remove(ByVal vItemKey As String)
        If CounterCollection.ContainsKey(vItemKey) Then
            CounterCollection.Remove(vItemKey)
        End If
    End Sub

    ''' <summary>
    ''' A missing key returns MyType's default (0 for numbers, Nothing for reference types), so a
    ''' missing key looks the same as a stored default.
    ''' </summary>
    Public Function MemoryItem_CurrentValue(Of MyType)(ByVal vItemKey As String) As MyType

        If CounterCollection.ContainsKey(vItemKey) Then
            Return CType(CounterCollection.Item(vItemKey), MyType)
        Else
            Return CType(Nothing, MyType)
        End If

    End Function


    Public Sub Append(ByVal vText As String, ByVal vValue As String)

        Me.Append(vText, vValue, LogTextLevel.None)

    End Sub

    Public Sub Append(ByVal vText As String, ByVal vValue As String, ByVal vLevel As LogTextLevel)

        ' A message passes when the mask is None, when its level shares a bit with the mask, or
        ' when the mask holds FirstOfToday and nothing was written today. Example: with mask
        ' Error+FirstOfToday (34) and level Info (16), 34 And 16 is 0, so the message passes only
        ' if LastWritten is on an earlier date. Overloads without a level send None, which passes
        ' only through the None mask or the FirstOfToday rule.
        If Me.LogLevelMask = LogTextLevel.None OrElse (Me.LogLevelMask And vLevel) > 0 OrElse ((Me.LogLevelMask And LogTextLevel.FirstOfToday) > 0 AndAlso Me.IsFirstOfToday()) Then


            Dim aText As String = CreateText(vText)


            AppendToCurrentWriter(aText, vValue, vLevel)
            ' Listeners get the stamped text joined to the value by a space, even when the value
            ' is Nothing.
            RaiseEvent LogChanged(aText & " " & vValue, vLevel)
        End If
    End Sub

    ''' <summary>
    ''' Only the date parts are compared, so a LastWritten still at its default value counts as
    ''' before today.
    ''' </summary>
    Public Function IsFirstOfToday() As Boolean
        Return Not DateTime.Now.Date.Equals(Me.LastWritten.Date)

    End Function

    Public Function IsSelectedLevel(ByVal vLevel As LogTextLevel) As Boolean
        If Me.LogLevelMask = LogTextLevel.None OrElse (Me.LogLevelMask And vLevel) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Sub Append(ByVal vText As String)

        Me.Append(vText, Nothing)

    End Sub


    Public Overridable Sub AppendLine(ByVal vText As String)
        Me.Append(vText & Me.EnterMark(), Nothing)
    End Sub

    Public Sub AppendLine(ByVal vText As String, ByVal vLevel As LogTextLevel)
        Me.Append(vText & Me.EnterMark(), Nothing, vLevel)
    End Sub

    ''' <summary>
    ''' Writes only when the key exists. The value goes into a {0} placeholder, or is passed as the
    ''' separate value when the text has none.
    ''' </summary>
    Public Sub WriteLogRowWithItemValueIFItemKeyExists(Of MyType)(ByVal vText As String, ByVal vItemKey As String)

        If Me.CounterCollection.ContainsKey(vItemKey) Then


            Dim aMyValueText As String = Me.MemoryItem_CurrentValue(Of MyType)(vItemKey).ToString

            If vText.IndexOf("{0}") > -1 Then
                Me.Append(String.Format(vText, aMyValueText))
            Else
                Me.Append(vText, aMyValueText)
            End If

        End If

        Dim aText As String = Me.GetLogTextWithItemValueIFItemKeyExists(Of MyType)(vText, vItemKey)

        If aText.Length > 0 Then
        End If

    End Sub

    ''' <summary>
    ''' Always writes, unlike the IfItemKeyExists version. For a missing key, aMyValue holds
    ''' MyType's default, so the TypeOf tests see a boxed zero for the five numeric types and print
    ''' "0". A reference type gives Nothing, which matches no test, and prints "". Example: a
    ''' missing Integer counter with "Rows: {0}" writes "Rows: 0".
    ''' </summary>
    Public Sub WriteLogRowWithItemValue(Of MyType)(ByVal vText As String, ByVal vItemKey As String)

        Dim aMyValueText As String

        Dim aMyValue As MyType

        If Me.CounterCollection.ContainsKey(vItemKey) Then
            aMyValueText = Me.MemoryItem_CurrentValue(Of MyType)(vItemKey).ToString
        Else
            aMyValue = aMyValue

            If TypeOf aMyValue Is Double Then
                aMyValueText = "0"
            ElseIf TypeOf aMyValue Is Integer Then
                aMyValueText = "0"

            ElseIf TypeOf aMyValue Is Single Then
                aMyValueText = "0"
            ElseIf TypeOf aMyValue Is Int64 Then
                aMyValueText = "0"
            ElseIf TypeOf aMyValue Is Int16 Then
                aMyValueText = "0"
            Else
                aMyValueText = ""
            End If

        End If

        If vText.IndexOf("{0}") > -1 Then
            Me.Append(String.Format(vText, aMyValueText))
        Else
            Me.Append(vText, aMyValueText)
        End If

    End Sub

    ''' <summary>
    ''' Returns "" when the key is missing, and returns vText unchanged when it has no {0}.
    ''' </summary>
    Public Function GetLogTextWithItemValueIFItemKeyExists(Of MyType)(ByVal vText As String, ByVal vItemKey As String) As String


        If Me.CounterCollection.ContainsKey(vItemKey) Then

            If vText.IndexOf("{0}") > -1 Then
                Return String.Format(vText, Me.MemoryItem_CurrentValue(Of MyType)(vItemKey).ToString)
            Else
                Return vText
            End If
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Terminates the writer and drops the dictionary, so no MemoryItem method may be called
    ''' afterwards.
    ''' </summary>
    Public Sub TerminateSBLogWriterBase()
        Me.TerminateLogWriter()
        CounterCollection = Nothing
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' disposedValue makes TerminateLogWriter run at most once. Dispose(False) only marks the
    ''' object disposed, and CounterCollection is left in place.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.TerminateLogWriter()
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
