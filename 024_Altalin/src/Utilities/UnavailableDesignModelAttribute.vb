Imports Altalin.Interfaces
Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A warning that an attribute is unavailable on one or more design entities. Merged warnings
    ''' share one entry that holds every affected entity handle.
    ''' </summary>
    Public Class UnavailableDesignModelAttribute
        Inherits BaseItem
        Implements IWithDesignEntityHandles

        ''' <summary>
        ''' Used as a set, with handles as keys and empty strings as values. StringDictionary keys
        ''' are case-insensitive, so handles that differ only in letter case count as one.
        ''' </summary>
        Protected oEntityHandles As Collections.Specialized.StringDictionary
        Protected sAttributeID As String

        Public Sub New(ByVal EntityHandle As String, _
                       ByVal AttributeID As String, _
                       ByVal Text As String, _
                       ByVal Sender As String)
            MyBase.New(Text, _
                       Sender, _
                       EventLogItemType.WarningItem)
            oEntityHandles = New Collections.Specialized.StringDictionary()
            ' The first handle is always present after construction.
            oEntityHandles.Add(EntityHandle, "")
            sAttributeID = AttributeID
        End Sub
        Public Sub New(ByVal EntityHandle As String, _
                       ByVal AttributeID As String, _
                       ByVal Sender As String)
            ' The default wording names the attribute, so AttributeID "W" gives "Unavailable
            ' attribute 'W'".
            Me.New(EntityHandle, AttributeID, "Unavailable attribute '" & AttributeID & "'", Sender)
        End Sub

        Public ReadOnly Property AttributeID() As String
            Get
                Return sAttributeID
            End Get
        End Property

        Public Sub AddEntityHandle(ByVal EntityHandle As String) Implements IWithDesignEntityHandles.AddEntityHandle
            ' StringDictionary.Add throws on a duplicate key, so handles already present are
            ' skipped.
            If Not oEntityHandles.ContainsKey(EntityHandle) Then
                oEntityHandles.Add(EntityHandle, "")
            End If
        End Sub
        Public ReadOnly Property EntityHandleDictionary() As System.Collections.Specialized.StringDictionary Implements IWithDesignEntityHandles.EntityHandleDictionary
            Get
                Return oEntityHandles
            End Get
        End Property

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            ' Merging requires both warnings to be raised inside a block, with the same block name
            ' and the same attribute ID. Warnings outside blocks always stay separate.
            If Not (Me.IsInsideBlock And Item.IsInsideBlock) Then Return False
            If Me.BlockName <> Item.BlockName Then Return False
            If Not TypeOf Item Is UnavailableDesignModelAttribute Then Return False
            If DirectCast(Item, UnavailableDesignModelAttribute).AttributeID <> Me.AttributeID Then Return False
            Return True
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            If Me.CanBeMerged(Item) Then
                ' Copies the other item's handles and skips duplicates, so merging {a,b} into
                ' {b,c} leaves {a,b,c}. No counter is kept; the handle set itself is the tally.
                For Each deHandle As DictionaryEntry In DirectCast(Item, IWithDesignEntityHandles).EntityHandleDictionary
                    If Not oEntityHandles.ContainsKey(CStr(deHandle.Key)) Then
                        oEntityHandles.Add(CStr(deHandle.Key), CStr(deHandle.Value))
                    End If
                Next
                Return True
            Else
                Return False
            End If
        End Function

    End Class

End Namespace
