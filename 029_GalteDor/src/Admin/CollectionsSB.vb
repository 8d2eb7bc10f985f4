' Keeps named values for the Admin pages in a typed, list-backed collection and moves record
' fields between items. SBCollection stores SBCollectionItemBase entries and finds them by a
' linear name search, which every name-based member (Item, SetValue, Remove) goes through.
' SBCollectionItemHtmlTable is an entry whose value is a new HtmlTable. The shared Osoite and
' PuraOsoite build and take apart "type.row.col.subcol" control IDs. CISBItem holds ciSBField
' objects in a Collection keyed by field name; Copy rebuilds that collection and Swap exchanges
' two items through a temporary copy.
Imports System.Collections
Imports System.Web.UI.HtmlControls

Namespace Admin
Public Class SBCollectionItemBase
    Private _Name As String
    Private _Value As Object
    ''' <summary>
    ''' pValue defaults to Nothing, so an item can be created by name only and filled later through
    ''' Value.
    ''' </summary>
    Public Sub New(ByVal pName As String, Optional ByVal pValue As Object = Nothing)
        MyBase.New()
        _Name = pName
        _Value = pValue
    End Sub
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property Value() As Object
        Get
            Return _Value
        End Get
        Set(ByVal Value As Object)
            _Value = Value
        End Set
    End Property
End Class
Public Class SBCollectionItemHtmlTable
    Inherits SBCollectionItemBase
    Private _Table As HtmlTable
    Public Sub New(ByVal pName As String)
        MyBase.New(pName, Nothing)
        _Table = New HtmlTable
        ' The new table is also stored as Value, so Value and Table return the same object until
        ' Value is reassigned.
        Value = _Table
    End Sub
    Public Sub Finalize()
        _Table.Dispose()
        _Table = Nothing
        MyBase.Finalize()
    End Sub
    Public ReadOnly Property Table() As HtmlTable
        Get
            Return _Table
        End Get
    End Property
End Class
Public Class SBCollection
    Inherits CollectionBase
    Default Public ReadOnly Property Item(ByVal index As Integer) As SBCollectionItemBase
        Get
            Return CType(List.Item(index), SBCollectionItemBase)
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing rather than raising an error when no item has the name.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pName As String) As SBCollectionItemBase
        Get
            Dim vIndex As Integer
            Dim vItem As SBCollectionItemBase

            vIndex = FindIndexByName(pName)
            If vIndex > -1 Then
                vItem = CType(List.Item(vIndex), SBCollectionItemBase)
            Else
                vItem = Nothing
            End If
            Return vItem
        End Get
    End Property
    ''' <summary>
    ''' The getter returns Nothing for an unknown name, and the setter ignores an unknown name
    ''' without adding an item.
    ''' </summary>
    Public Property SetValue(ByVal pName As String) As Object
        Get
            Dim vIndex As Integer
            Dim vItem As Object

            vIndex = FindIndexByName(pName)
            If vIndex > -1 Then
                vItem = Item(vIndex).Value
            Else
                vItem = Nothing
            End If
            Return vItem
        End Get
        Set(ByVal Value As Object)
            Dim vIndex As Integer
            vIndex = FindIndexByName(pName)
            If vIndex > -1 Then
                Item(vIndex).Value = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Scans linearly and returns the index of the first item whose Name equals pName, or -1 if
    ''' none matches. Add does not reject duplicates, so a later item with the same name is never
    ''' found by name.
    ''' </summary>
    Public Function FindIndexByName(ByVal pName As String) As Integer
        Dim vIndex As Integer = -1
        Dim vCount As Integer
        For vCount = 0 To Count - 1
            If CType(List.Item(vCount), SBCollectionItemBase).Name = pName Then
                vIndex = vCount
                Exit For
            End If
        Next
        Return vIndex
    End Function
    ''' <summary>
    ''' An out-of-range index gives Nothing on read and is ignored on write.
    ''' </summary>
    Public Property Name(ByVal index As Integer) As String
        Get
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return CType(List.Item(index), SBCollectionItemBase).Name
            End If
        End Get
        Set(ByVal Value As String)
            If index >= 0 And index <= Count - 1 Then
                CType(List.Item(index), SBCollectionItemBase).Name = Value
            End If
        End Set
    End Property
    Public Sub Add(ByVal itemObject As SBCollectionItemBase)
        List.Add(itemObject)
    End Sub
    Public Sub Add(ByVal pName As String, ByVal pObj As Object)
        Dim vItem As SBCollectionItemBase

        vItem = New SBCollectionItemBase(pName, pObj)
        List.Add(vItem)
    End Sub
    Public Function Remove(ByVal index As Integer) As Boolean
        ' Check to see if there is a object at the supplied index.
        If index > Count - 1 Or index < 0 Then
            Return False
        Else
            ' If a object exists at that index, remove it.
            List.RemoveAt(index)
            Return True
        End If
    End Function
    ''' <summary>
    ''' For an unknown name FindIndexByName returns -1, which Remove(Integer) rejects, so the result
    ''' is False.
    ''' </summary>
    Public Function Remove(ByVal pName As String) As Boolean
        Dim vIndex As Integer
        vIndex = FindIndexByName(pName)
        Remove = Remove(vIndex)
    End Function
    ''' <summary>
    ''' Joins the parts with pDeli, e.g. Osoite("txt", 3, 12, 1) gives "txt.3.12.1".
    ''' </summary>
    Public Shared Function Osoite(ByVal pType As String, ByVal pRow As Integer, ByVal pCol As Integer, ByVal pSubCol As Integer, Optional ByVal pDeli As String = ".") As String
        Return pType & pDeli & pRow.ToString() & pDeli & pCol.ToString() & pDeli & pSubCol.ToString()
    End Function
    ''' <summary>
    ''' Walks the sender's ID backwards from its last character, starting at slot 2. Each digit is
    ''' prepended to the current slot, and each non-digit moves to the previous slot. For
    ''' "txt.3.12.1" the result is {"3","12","1"}; the type prefix is dropped, because the loop
    ''' exits on the third separator and never reads character 0. A delimiter longer than one
    ''' character would shift the parts, since each of its characters counts as a separator.
    ''' </summary>
    Public Shared Function PuraOsoite(ByVal sender As Object) As String()
        Dim vId As String = ""
        Dim vPureOsoite(2) As String
        Dim vIdx As Integer = 0
        Dim vArrIdx As Integer = 2
        ' Slot 2 stays Nothing until a digit is found; string concatenation treats Nothing as
        ' empty.
        vPureOsoite(0) = ""
        vPureOsoite(1) = ""
        vId = sender.ID
        vIdx = vId.Length - 1
        Do While vIdx > 0
            If IsNumeric(vId.Substring(vIdx, 1)) Then
                vPureOsoite(vArrIdx) = vId.Substring(vIdx, 1) & vPureOsoite(vArrIdx)
            Else
                vArrIdx -= 1
                If vArrIdx < 0 Then
                    Exit Do
                End If
            End If
            vIdx -= 1
        Loop
        PuraOsoite = vPureOsoite
    End Function
End Class
Public Class CISBItem
    Public Fields As Collection

    ''' <summary>
    ''' Order matters: this item is copied into a temporary holder first, because the next Copy
    ''' overwrites its Fields, and the holder then refills viSBItem.
    ''' </summary>
    Public Sub Swap(ByRef viSBItem As CISBItem)
        Dim vLContainer As CISBItem = New CISBItem
        With vLContainer
            .Copy(Me)
        End With
        Me.Copy(viSBItem)
        viSBItem.Copy(vLContainer)
    End Sub
    ''' <summary>
    ''' Builds new ciSBField objects, so the two items do not share field objects, but they do share
    ''' Value references. The source's Fields must not be Nothing. The Collection is 1-based, hence
    ''' the loop from 1. A duplicate name used as a key raises an error.
    ''' </summary>
    Public Sub Copy(ByVal viSBItem As CISBItem)
        Fields = Nothing
        Fields = New Collection
        Dim vLastField As ciSBField
        Dim vFieldCount As Long = viSBItem.Fields.Count
        Dim vCounter As Long
        For vCounter = 1 To vFieldCount
            vLastField = New ciSBField
            vLastField.Name = viSBItem.Fields(vCounter).Name
            vLastField.Value = viSBItem.Fields(vCounter).Value
            Fields.Add(vLastField, vLastField.Name)
            vLastField = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Creates one field per given name, leaving Value as Nothing. With no arguments UBound returns
    ''' -1, so the loop is skipped and Fields is empty. Names become the Collection keys, so each
    ''' name must be unique.
    ''' </summary>
    Public Sub Initialize(ByVal ParamArray vKentat() As Object)
        Dim vLastField As ciSBField
        Dim vFieldCount As Long
        Dim vCounter As Long

        vFieldCount = UBound(vKentat)

        Fields = New Collection

        For vCounter = 0 To vFieldCount
            vLastField = New ciSBField
            vLastField.Name = vKentat(vCounter)
            Fields.Add(vLastField, vLastField.Name)
            vLastField = Nothing
        Next

    End Sub
    Public Sub Finalize()
        Fields = Nothing
        MyBase.Finalize()
    End Sub
End Class
Public Class ciSBField
    Public Value As Object
    Public Name As Object
End Class
End Namespace
