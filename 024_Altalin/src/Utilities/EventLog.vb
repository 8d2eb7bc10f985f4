Option Strict On
Option Explicit On

Namespace Utilities
    ' Base item, to be derived from ->
    Public MustInherit Class BaseItem
        ''' <summary>
        ''' Raw text of the item. Subclasses may decorate it in their Text override, while merge
        ''' comparisons use this raw value.
        ''' </summary>
        Protected sText As String
        ''' <summary>
        ''' Sequence number assigned by EventLog when the item is stored. It stays 0 for items that
        ''' were never stored, including items merged into an existing entry.
        ''' </summary>
        Protected iNumber As Integer
        Protected sSender As String
        Protected eItemType As Altalin.Enumerations.EventLogItemType
        Protected bInsideBlock As Boolean
        ''' <summary>
        ''' Name of the trace block the item was added in. Instance_AddItem compares it when looking
        ''' for merge candidates.
        ''' </summary>
        Protected sBlockName As String

        ''' <summary>
        ''' Tells whether the given item could be absorbed into this one. Only
        ''' EmptyDesignEntitySelection returns True in this file.
        ''' </summary>
        Public MustOverride Function CanBeMerged(ByRef Item As BaseItem) As Boolean

        ''' <summary>
        ''' Absorbs the given item into this one. True means the caller should not store the given
        ''' item separately.
        ''' </summary>
        Public MustOverride Function Merge(ByRef Item As BaseItem) As Boolean

        Friend Sub New(ByVal Text As String, ByVal Sender As String, ByVal ItemType As Altalin.Enumerations.EventLogItemType)
            sText = Text

            ' An empty sender is replaced by "Unknown", so Sender is not empty for any item.
            If Sender = "" Then
                sSender = "Unknown"
            Else
                sSender = Sender
            End If

            eItemType = ItemType
            iNumber = 0
            bInsideBlock = False
            sBlockName = ""
        End Sub

        Friend Sub SetNumber(ByVal ItemNumber As Integer)
            iNumber = ItemNumber
        End Sub

        ''' <summary>
        ''' Called by EventLog only while a trace block is open. It marks the item as belonging to
        ''' that block.
        ''' </summary>
        Friend Sub SetBlock(ByVal BlockName As String)
            bInsideBlock = True
            sBlockName = BlockName
        End Sub

        Friend Sub SetText(ByVal Text As String)
            sText = Text
        End Sub

        Public Overridable ReadOnly Property Text() As String
            Get
                Return sText
            End Get
        End Property

        Public ReadOnly Property Number() As Integer
            Get
                Return iNumber
            End Get
        End Property

        Public ReadOnly Property ItemType() As Altalin.Enumerations.EventLogItemType
            Get
                Return eItemType
            End Get
        End Property

        Public ReadOnly Property ItemTypeString() As String
            Get
                Return Altalin.Enumerations.Helper.GetEventLogItemTypeAsString(eItemType)
            End Get
        End Property

        Public ReadOnly Property Sender() As String
            Get
                Return sSender
            End Get
        End Property

        Public ReadOnly Property BlockName() As String
            Get
                Return sBlockName
            End Get
        End Property

        Public ReadOnly Property IsInsideBlock() As Boolean
            Get
                Return bInsideBlock
            End Get
        End Property
    End Class

    ' Derived items

    Public Class BlockEndItem
        Inherits BaseItem

        Friend Sub New(ByVal Name As String, ByVal Sender As String)
            MyBase.New(Name, Sender, Altalin.Enumerations.EventLogItemType.BlockEndItem)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return sText
            End Get
        End Property

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Displays the block name with an "End : " prefix, while Name returns the raw text.
        ''' </summary>
        Public Overrides ReadOnly Property Text() As String
            Get
                Return "End : " + sText
            End Get
        End Property
    End Class

    Public Class BlockStartItem
        Inherits BaseItem

        Friend Sub New(ByVal Name As String, ByVal Sender As String)
            MyBase.New(Name, Sender, Altalin.Enumerations.EventLogItemType.BlockStartItem)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return sText
            End Get
        End Property

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Displays the block name with a "Start : " prefix, while Name returns the raw text.
        ''' </summary>
        Public Overrides ReadOnly Property Text() As String
            Get
                Return "Start : " + sText
            End Get
        End Property
    End Class

    Public Class CodeItem
        Inherits BaseItem

        Friend Sub New(ByVal Message As String, ByVal Sender As String)
            MyBase.New(Message, Sender, Altalin.Enumerations.EventLogItemType.CodeItem)
        End Sub

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Warning item that collapses repeats: identical texts inside the same trace block are counted
    ''' instead of logged again.
    ''' </summary>
    Public Class EmptyDesignEntitySelection
        Inherits BaseItem

        ''' <summary>
        ''' Number of occurrences represented by this entry. It starts at 1 and grows with each
        ''' merge.
        ''' </summary>
        Private iCount As Integer

        Public Sub New(ByVal Text As String, ByVal Sender As String)
            MyBase.New(Text, Sender, Altalin.Enumerations.EventLogItemType.WarningItem)

            iCount = 1
        End Sub

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            If Item Is Nothing Then
                Return False
            Else
                If Not TypeOf Item Is EmptyDesignEntitySelection Then
                    Return False
                Else
                    ' Compares the raw sText, not the decorated Text. Items whose text differs
                    ' only in the appended count still match.
                    If sText = CType(Item, EmptyDesignEntitySelection).sText Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return iCount
            End Get
        End Property

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            If Item Is Nothing Then
                Return False
            Else
                If Not CanBeMerged(Item) Then
                    Return False
                Else
                    ' Adds the other item's Count rather than 1, so merging an already merged item
                    ' keeps the total correct.
                    iCount += CType(Item, EmptyDesignEntitySelection).Count
                    Return True
                End If
            End If
        End Function

        Public Overrides ReadOnly Property Text() As String
            Get
                ' Example: after two merges into one entry, iCount is 3 and the text ends in "
                ' (3)". A single occurrence shows no count.
                If iCount > 1 Then
                    Return "Empty design entity selection : " + sText + " (" + CStr(iCount) + ")"
                Else
                    Return "Empty design entity selection : " + sText
                End If
            End Get
        End Property
    End Class

    Public Class ErrorItem
        Inherits BaseItem

        Public Sub New(ByVal Text As String, ByVal Sender As String)
            MyBase.New(Text, Sender, Altalin.Enumerations.EventLogItemType.ErrorItem)
        End Sub

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function
    End Class

    'End of derived items

    ''' <summary>
    ''' Provides the one and only application eventlog
    ''' </summary>
    Public Class EventLog

        ''' <summary>
        ''' Ring buffer of the most recent items. Indices wrap inside the array, while item numbers
        ''' keep increasing, so the oldest entries are overwritten once the buffer is full.
        ''' </summary>
        Private aQueue() As BaseItem
        Private iQueueSize As Integer
        ''' <summary>
        ''' Highest valid array index (iQueueSize - 1). GetItem uses it to wrap positions.
        ''' </summary>
        Private iQueueIndexCount As Integer
        ''' <summary>
        ''' Number of occupied slots. It grows up to iQueueSize and then stays there.
        ''' </summary>
        Private iQueueItemCount As Integer
        Private iYoungestIndex As Integer
        ''' <summary>
        ''' Number of the newest item. It is 0 while the log is empty, and GetCurrentItemNumber
        ''' reports it.
        ''' </summary>
        Private iYoungestNumber As Integer
        Private iOldestIndex As Integer
        Private iOldestNumber As Integer
        Private bInsideTraceBlock As Boolean
        Private sTraceBlockName As String
        Private oTraceBlock As BlockStartItem
        ''' <summary>
        ''' Counts StartBlock calls made while a block is already open. Matching EndBlock calls
        ''' decrement it, so only the outermost pair writes block items.
        ''' </summary>
        Private iTraceBlockNesting As Integer
        ''' <summary>
        ''' Maps timer IDs to the pending timer items created by StartTimerItem, until EndTimerItem
        ''' removes them.
        ''' </summary>
        Private oTimerItemDictionary As Hashtable
        Private iTimerItemCounter As Integer

        Private Shared oEventLog As EventLog

        Private Sub New()
            ResetArray()
        End Sub

        ''' <summary>
        ''' The instance is created on the first call and then reused. Every shared method goes
        ''' through here, so the log exists from first use without any setup call.
        ''' </summary>
        Public Shared Function Create() As EventLog
            If oEventLog Is Nothing Then
                oEventLog = New EventLog
            End If

            Return oEventLog
        End Function

        Public Shared Function StartBlock(ByVal Name As String, ByVal Sender As String) As Integer
            Return Create().Instance_StartBlock(Name, Sender)
        End Function

        Public Shared Function EndBlock() As Integer
            Return Create().Instance_EndBlock()
        End Function

        Public Shared Function AddItem(ByRef Item As BaseItem) As Integer
            Return Create().Instance_AddItem(Item)
        End Function

        Public Shared Function AddMessage(ByVal TheMessage As String, ByVal Sender As String) As Integer
            Dim oItem As BaseItem = New MessageItem(TheMessage, Sender)

            Return AddItem(oItem)
        End Function

        Public Shared Function AddWarning(ByVal TheWarning As String, ByVal Sender As String) As Integer
            Dim oItem As BaseItem = New WarningItem(TheWarning, Sender)

            Return AddItem(oItem)
        End Function

        Public Shared Function AddError(ByVal TheError As String, ByVal Sender As String) As Integer
            Dim oItem As BaseItem = New ErrorItem(TheError, Sender)

            Return AddItem(oItem)
        End Function

        Public Shared Function AddCode(ByVal TheMessage As String, ByVal Sender As String) As Integer
            Dim oItem As BaseItem = New CodeItem(TheMessage, Sender)

            Return AddItem(oItem)
        End Function

        ''' <summary>
        ''' IDs come from a counter that starts at 1 after each reset and is not reused until
        ''' ClearItems resets it. Nothing enters the ring until EndTimerItem is called.
        ''' </summary>
        Public Shared Function StartTimerItem(ByVal TheMessage As String, ByVal Sender As String) As Integer
            ' Create instance
            Dim oE As EventLog = EventLog.Create

            Dim dStartTime As Date = Now

            ' Create item
            Dim oTempTimerItem As New TemporaryTimerItem(TheMessage, Sender, dStartTime)

            ' Add to Dictionary
            oE.iTimerItemCounter += 1
            ' Because iTimerItemCounter is incremented just before it is used as the key, each ID
            ' is unique within one reset, and the Hashtable Add does not hit a duplicate key.
            oE.oTimerItemDictionary.Add(oE.iTimerItemCounter, oTempTimerItem)

            ' Return ID
            Return oE.iTimerItemCounter
        End Function

        Public Shared Function EndTimerItem(ByVal ID As Integer) As Integer
            ' Create instance
            Dim oE As EventLog = EventLog.Create

            ' Check
            If Not oE.oTimerItemDictionary.ContainsKey(ID) Then
                ' An unknown ID, or one that has already been ended, returns 0 and adds no item.
                Return 0
            End If

            ' Get item
            Dim oTempTimerItem As TemporaryTimerItem = CType(oE.oTimerItemDictionary.Item(ID), TemporaryTimerItem)

            ' Calculate time
            Dim sMesg As String = oTempTimerItem.Message
            ' Only the largest non-zero unit decides the format. Examples: 3.25 s gives " [3.250
            ' seconds]", 12 s gives " [12 seconds]", 75 s gives " [1 minutes 15 seconds]", and 40
            ' ms gives " [40 milliseconds]".
            Dim oTSpan As New TimeSpan(Now.Subtract(oTempTimerItem.StartTime).Ticks)

            If oTSpan.Hours > 0 Then
                sMesg = sMesg + " [" + oTSpan.Hours.ToString + " hours " + oTSpan.Minutes.ToString + " minutes]"
            Else
                If oTSpan.Minutes > 0 Then
                    sMesg = sMesg + " [" + oTSpan.Minutes.ToString + " minutes " + oTSpan.Seconds.ToString + " seconds]"
                Else
                    If oTSpan.Seconds > 0 Then
                        If oTSpan.Seconds < 10 Then
                            sMesg = sMesg + " [" + oTSpan.Seconds.ToString + "." + oTSpan.Milliseconds.ToString("000") + " seconds]"
                        Else
                            sMesg = sMesg + " [" + oTSpan.Seconds.ToString + " seconds]"
                        End If
                    Else
                        If oTSpan.Milliseconds > 0 Then
                            sMesg = sMesg + " [" + oTSpan.Milliseconds.ToString + " milliseconds]"
                        Else
                            sMesg = sMesg + " [" + oTSpan.Ticks.ToString + " ticks]"
                        End If
                    End If
                End If
            End If

            ' Destroy time item
            oE.oTimerItemDictionary.Remove(ID)

            ' Add message item
            Dim oItem As BaseItem = New MessageItem(sMesg, oTempTimerItem.Sender)

            ' The result is logged like any other message, so it can be merged or tagged with the
            ' current block name.
            Return AddItem(oItem)
        End Function

        Public Shared Function ContainsErrorsOrWranings(ByVal StartItemNumber As Integer) As Boolean
            Return Create().Instance_ContainsErrorsOrWranings(StartItemNumber)
        End Function

        Public Shared Function ItemRangeText(ByVal StartItemNumber As Integer, ByVal OnlyErrorsAndWarnings As Boolean) As String
            ' Uses the youngest item number as the end of the range, covering everything from
            ' StartItemNumber onward.
            Return EventLog.ItemRangeText(StartItemNumber, Create().GetCurrentItemNumber, OnlyErrorsAndWarnings)
        End Function

        Public Shared Function ItemRangeText(ByVal StartItemNumber As Integer, ByVal EndItemNumber As Integer, ByVal OnlyErrorsAndWarnings As Boolean) As String
            Return Create().Instance_ItemRangeText(StartItemNumber, EndItemNumber, OnlyErrorsAndWarnings)
        End Function

        Public Shared ReadOnly Property InsideBlock() As Boolean
            Get
                Return Create().GetInsideBlock
            End Get
        End Property

        ''' <summary>
        ''' Converts an item number to an array slot. The offset from the oldest number is added to
        ''' the oldest index and wrapped past the last index. Example with size 3 after five items:
        ''' item 4 has offset 1 from oldest number 3 at index 2, so position 3 wraps to 0.
        ''' </summary>
        Public Function GetItem(ByVal ItemNumber As Integer) As BaseItem
            Dim lOffset As Integer
            Dim lPosition As Integer

            If ItemNumber = iYoungestNumber Then
                Return aQueue(iYoungestIndex)
            Else
                ' Numbers that have already been overwritten, or have not been assigned yet,
                ' return Nothing.
                If (ItemNumber < iOldestNumber) Or (ItemNumber > iYoungestNumber) Then
                    Return Nothing
                Else
                    lOffset = ItemNumber - iOldestNumber
                    lPosition = iOldestIndex + lOffset

                    If lPosition > iQueueIndexCount Then
                        lPosition = lPosition - iQueueIndexCount - 1
                    End If

                    Return aQueue(lPosition)
                End If
            End If
        End Function

        Public Function GetItemText(ByVal ItemNumber As Integer) As String
            Dim oItem As BaseItem = Me.GetItem(ItemNumber)

            If oItem Is Nothing Then
                Return "<Out of scope>"
            Else
                Return oItem.Text
            End If
        End Function

        ''' <summary>
        ''' Keys the items by number, so the list comes back oldest to newest even after the ring
        ''' has wrapped and the array order no longer matches.
        ''' </summary>
        Public ReadOnly Property GetItems() As SortedList
            Get
                Dim oSL As New SortedList
                Dim oI As BaseItem

                For Each oI In aQueue
                    If Not oI Is Nothing Then
                        oSL.Add(oI.Number, oI)
                    End If
                Next oI

                Return oSL
            End Get
        End Property

        Public ReadOnly Property GetCurrentItemNumber() As Integer
            Get
                Return iYoungestNumber
            End Get
        End Property

        Public ReadOnly Property GetInsideBlock() As Boolean
            Get
                Return bInsideTraceBlock
            End Get
        End Property

        ''' <summary>
        ''' Resets the ring, the block state and any pending timers. Handlers of ItemsCleared
        ''' therefore see an empty log.
        ''' </summary>
        Public Sub ClearItems()
            ResetArray()

            RaiseEvent ItemsCleared(Me)
        End Sub

        Public Event BlockStarted(ByVal Source As EventLog, ByVal e As EventLogItemEventArgs)

        Public Event BlockEnded(ByVal Source As EventLog, ByVal e As EventLogItemEventArgs)

        Public Event ItemAdded(ByVal Source As EventLog, ByVal e As EventLogItemEventArgs)

        Public Event ItemMerged(ByVal Source As EventLog, ByVal e As EventLogItemEventArgs)

        Public Event ItemsCleared(ByVal Source As EventLog)

        ''' <summary>
        ''' Only one block level is recorded. A start inside an open block returns -1 and only
        ''' increments the nesting counter, so no second BlockStartItem is written.
        ''' </summary>
        Private Function Instance_StartBlock(ByVal Name As String, ByVal Sender As String) As Integer
            ' We only have one-level blocks at the moment
            If bInsideTraceBlock Then
                ' Increment nesting
                iTraceBlockNesting += 1

                Return -1
            Else
                Dim iNumber As Integer
                Dim oItem As BaseItem = New BlockStartItem(Name, Sender)

                iNumber = addEventLogItem(oItem)

                ' Something new is added
                RaiseEvent BlockStarted(Me, New EventLogItemEventArgs(iNumber, Altalin.Enumerations.EventLogItemType.BlockStartItem))

                ' Store name
                oTraceBlock = CType(GetItem(iNumber), BlockStartItem)
                ' GetCurrentItemNumber equals iNumber here, because the start item has just been
                ' added.
                sTraceBlockName = Name + "(" + CStr(GetCurrentItemNumber) + ")"
                bInsideTraceBlock = True

                ' Reset nesting
                iTraceBlockNesting = 0

                Return iNumber
            End If
        End Function

        Private Function Instance_EndBlock() As Integer
            ' Ends matching an inner StartBlock return -1 and only unwind the nesting counter.
            If iTraceBlockNesting > 0 Then
                ' Decrement nesting
                iTraceBlockNesting -= 1

                Return -1
            Else
                Dim lNumber As Integer
                ' Without an open block there is nothing to close, so -1 is returned and no state
                ' changes.
                If oTraceBlock Is Nothing Then Return -1
                Dim oItem As BaseItem = New BlockEndItem(oTraceBlock.Name, oTraceBlock.Sender)

                lNumber = addEventLogItem(oItem)

                ' Something new is added
                RaiseEvent BlockEnded(Me, New EventLogItemEventArgs(lNumber, Altalin.Enumerations.EventLogItemType.BlockEndItem))

                ' Clear name
                oTraceBlock = Nothing
                sTraceBlockName = ""
                bInsideTraceBlock = False

                Return lNumber
            End If
        End Function

        ''' <summary>
        ''' Outside a block, items are stored directly. Inside a block, the item is tagged with the
        ''' block name and first offered to existing entries of the current block for merging.
        ''' </summary>
        Private Function Instance_AddItem(ByRef Item As BaseItem) As Integer
            If bInsideTraceBlock = False Then
                ' Always new
                addEventLogItem(Item)

                ' Something new is added
                RaiseEvent ItemAdded(Me, New EventLogItemEventArgs(Item.Number, Item.ItemType))

                Return Item.Number
            Else
                ' Set the current block name
                Item.SetBlock(oTraceBlock.Name)

                ' Do we have something we can merge this with?
                Dim iC As Integer

                Dim oCmp As BaseItem
                ' The scan runs in array order, not number order. The first entry that accepts the
                ' merge absorbs the item, which is then not stored and keeps Number 0.
                For iC = 0 To iQueueSize - 1
                    oCmp = aQueue(iC)

                    If Not oCmp Is Nothing Then
                        ' Block names are not unique, so the number check limits candidates to
                        ' entries added after the current BlockStartItem.
                        If oCmp.BlockName = Item.BlockName AndAlso oCmp.Number > oTraceBlock.Number Then
                            If oCmp.Merge(Item) Then
                                ' Something new is added
                                RaiseEvent ItemMerged(Me, New EventLogItemEventArgs(oCmp.Number, oCmp.ItemType))

                                Return oCmp.Number
                            End If
                        End If
                    End If
                Next iC

                ' Nothing done, always new
                addEventLogItem(Item)

                ' Something new is added
                RaiseEvent ItemAdded(Me, New EventLogItemEventArgs(Item.Number, Item.ItemType))

                Return Item.Number
            End If
        End Function

        Private Function Instance_ContainsErrorsOrWranings(ByVal StartItemNumber As Integer) As Boolean
            ' A start beyond the newest number means the range is empty, so the method returns
            ' False.
            If StartItemNumber > GetCurrentItemNumber Then
                Return False
            Else
                Dim oItem As BaseItem
                Dim lC As Integer
                Dim bRet As Boolean

                bRet = False

                ' Numbers that are already overwritten yield Nothing from GetItem and are skipped.
                ' Merged warnings are found through their surviving entry.
                For lC = StartItemNumber To GetCurrentItemNumber
                    oItem = GetItem(lC)

                    If Not oItem Is Nothing Then
                        If (oItem.ItemType = Altalin.Enumerations.EventLogItemType.ErrorItem) Or (oItem.ItemType = Altalin.Enumerations.EventLogItemType.WarningItem) Then
                            bRet = True
                            Exit For
                        End If
                    End If
                Next lC

                Return bRet
            End If
        End Function

        ''' <summary>
        ''' Joins item texts with CRLF. The separator is left out only after the item numbered
        ''' EndItemNumber. When the range is not filtered, overwritten numbers appear as "&lt;Out of
        ''' scope&gt;".
        ''' </summary>
        Private Function Instance_ItemRangeText(ByVal StartItemNumber As Integer, ByVal EndItemNumber As Integer, ByVal OnlyErrorsAndWarnings As Boolean) As String
            If StartItemNumber > EndItemNumber Then
                Return ""
            Else
                Dim iC As Integer
                Dim bAdd As Boolean
                Dim sRet As String

                sRet = ""

                For iC = StartItemNumber To EndItemNumber
                    bAdd = True

                    If OnlyErrorsAndWarnings Then
                        ' When filtering, missing items and items that are neither errors nor
                        ' warnings are skipped.
                        If GetItem(iC) Is Nothing OrElse Not ((GetItem(iC).ItemType = Altalin.Enumerations.EventLogItemType.ErrorItem) Or (GetItem(iC).ItemType = Altalin.Enumerations.EventLogItemType.WarningItem)) Then
                            bAdd = False
                        End If
                    End If

                    If bAdd Then
                        sRet = sRet + GetItemText(iC)

                        If iC <> EndItemNumber Then
                            sRet = sRet + Chr(13) + Chr(10)
                        End If
                    End If
                Next iC

                Return sRet
            End If
        End Function

        ''' <summary>
        ''' Stores the item as the newest entry and assigns its number. While the ring has free
        ''' slots only the youngest pointer advances; once it is full, both pointers advance and the
        ''' oldest entry is overwritten.
        ''' </summary>
        Private Function addEventLogItem(ByRef Item As BaseItem) As Integer
            ' First, cycle pointers
            If iQueueItemCount = 0 Then
                ' Insert the item
                iYoungestIndex = 0
                ' The first item gets number 1 at index 0, and the oldest pointers start on it.
                iYoungestNumber = 1
                iOldestIndex = iYoungestIndex
                iOldestNumber = iYoungestNumber
            Else
                If iQueueItemCount = iQueueSize Then
                    ' Advance youngest
                    If iYoungestIndex = iQueueSize - 1 Then
                        iYoungestIndex = 0
                    Else
                        iYoungestIndex += 1
                    End If

                    ' Advance oldest
                    If iOldestIndex = iQueueSize - 1 Then
                        iOldestIndex = 0
                    Else
                        iOldestIndex += 1
                    End If

                    ' Youngest number is to advance
                    Try
                        ' If the increment throws, numbering restarts at 1.
                        iYoungestNumber += 1
                    Catch ex As Exception
                        ' Wrap around
                        iYoungestNumber = 1
                    End Try

                    ' Oldest number is to advance
                    iOldestNumber += 1
                Else
                    ' Advance youngest
                    iYoungestIndex += 1

                    ' Youngest number is to advance
                    iYoungestNumber += 1
                End If
            End If

            ' Set number
            Item.SetNumber(iYoungestNumber)

            ' Store
            aQueue(iYoungestIndex) = Item

            ' The count is capped at the array size, which marks the ring as full for the next
            ' call.
            If iQueueItemCount < iQueueSize Then
                iQueueItemCount += 1
            End If

            Return Item.Number
        End Function

        ''' <summary>
        ''' Reads the ring size from the "EventLog?Size" setting, defaulting to 1000, then empties
        ''' all ring, block and timer state.
        ''' </summary>
        Private Sub ResetArray()
            Dim oSettings = Altalin.Configuration.Settings.Root.Create()

            If oSettings.ContainsIntegerItem("EventLog?Size") Then
                iQueueSize = oSettings.GetIntegerItem("EventLog?Size").value
            Else
                iQueueSize = 1000
            End If

            iQueueIndexCount = iQueueSize - 1
            iQueueItemCount = 0
            iYoungestIndex = 0
            iYoungestNumber = 0
            iOldestIndex = 0
            iOldestNumber = 0
            ' ReDim takes an upper bound, so the array has exactly iQueueSize slots, indices 0 to
            ' iQueueSize - 1.
            ReDim aQueue(iQueueSize - 1)
            bInsideTraceBlock = False
            sTraceBlockName = ""
            oTraceBlock = Nothing
            oTimerItemDictionary = New Hashtable
            iTimerItemCounter = 0
        End Sub
    End Class
End Namespace
