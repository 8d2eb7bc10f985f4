' Holds project locations: a Location record whose setters can be frozen with a key, a
' LocationDictionary that files locations under a trimmed upper-case form of their Code, and a
' read-only LocationCollection that the dictionary fills when Values is read. The dictionary keeps
' a reference to the owning ProjectModel, which ProjectModel reassigns when it propagates itself
' to its children. LocationListResult carries a dictionary as a result payload. LocationQuantity
' builds a Quantity either from a number or from another Quantity.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports Altalin.Interfaces
Imports Altalin.Models.Library
Imports Altalin.Enumerations
Imports Altalin.Utilities

Namespace Models.Project
Public Class Location
    Implements IWithModelLock
    ''' <summary>
    ''' While True, every property setter returns without storing, so writes to a locked Location
    ''' are dropped silently rather than raising an error.
    ''' </summary>
    Private bReadOnly As Boolean = False
    Protected sLockKey As String = ""
    Private sID As String
    Private sCode As String
    Private sDescription As String
    Private bDefaultLocation As Boolean
    ReadOnly Property IsReadOnly() As Boolean Implements IWithModelLock.IsReadOnly
        Get
            Return bReadOnly
        End Get
    End Property
    ''' <summary>
    ''' Lock always succeeds and overwrites any earlier key, so after Lock("A") then Lock("B") only
    ''' "B" will unlock the record.
    ''' </summary>
    Function Lock(ByVal Key As String) As Boolean Implements IWithModelLock.Lock
        bReadOnly = True
        sLockKey = Key
        Return True
    End Function
    ''' <summary>
    ''' Read-only state is cleared only when Key equals the stored key; for example Lock("A")
    ''' followed by Unlock("B") returns False and the record stays read-only.
    ''' </summary>
    Function Unlock(ByVal Key As String) As Boolean Implements IWithModelLock.Unlock
        If sLockKey = Key Then
            bReadOnly = False
            sLockKey = ""
            Return True
        Else
            Return False
        End If
    End Function
    Property ID As String
        Get
            Return sID
        End Get
        Set(ByVal value As String)
            If IsReadOnly = True Then Exit Property
            sID = value
        End Set
    End Property
    Property Code As String
        Get
            Return sCode
        End Get
        Set(ByVal value As String)
            If IsReadOnly = True Then Exit Property
            sCode = value
        End Set
    End Property
    Property Description As String
        Get
            Return sDescription
        End Get
        Set(ByVal value As String)
            If IsReadOnly = True Then Exit Property
            sDescription = value
        End Set
    End Property
    Property DefaultLocation As Boolean
        Get
            Return bDefaultLocation
        End Get
        Set(ByVal value As Boolean)
            If IsReadOnly = True Then Exit Property
            bDefaultLocation = value
        End Set
    End Property

End Class

Public Class LocationCollection
    Inherits ReadOnlyCollectionBase

    ''' <summary>
    ''' Because the constructor is Friend, code outside the assembly can only get a
    ''' LocationCollection from LocationDictionary.Values.
    ''' </summary>
    Friend Sub New()
    End Sub

    ' Add method is declared Friend so it cannot be called from outside
    ' this assembly.  This is to keep the collection read-only to outsiders.
    Friend Function Add(ByRef Location As Location) As Boolean
        ' Any exception from the inner list is swallowed and reported as False instead of being
        ' thrown.
        Try
            Me.InnerList.Add(Location)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Location
        Get
            ' There is no range check here, so an out-of-range index raises the inner list's
            ' exception.
            Return DirectCast(Me.InnerList(Index), Location)
        End Get
    End Property

    Public Function IndexOf(ByVal Value As Location) As Integer
        Return Me.InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As Location) As Boolean
        Return Me.InnerList.Contains(Value)
    End Function

    Public Sub CopyTo(ByRef array() As Location, ByVal index As Integer)
        Me.InnerList.CopyTo(array, index)
    End Sub

End Class

''' <summary>
''' Keys are normalised as Code.Trim.ToUpper, so " b1 ", "B1" and "b1" all address the same entry;
''' every member that takes a code applies the same normalisation.
''' </summary>
Public Class LocationDictionary
    Inherits DictionaryBase

    Private oProjectModel As Project.ProjectModel
    Public Sub New()
    End Sub
    Friend Sub New(ByRef ProjectModel As Project.ProjectModel)
        oProjectModel = ProjectModel
    End Sub
    Friend Property ProjectModel() As Project.ProjectModel
        Get
            Return oProjectModel
        End Get
        Set(ByVal value As Project.ProjectModel)
            oProjectModel = value
        End Set
    End Property

    Public Function Add(ByRef TheLocation As Location) As Boolean
        If TheLocation Is Nothing Then Return False
        ' An empty code is rejected; in Visual Basic a Nothing string also compares equal to "",
        ' so a Location with no Code returns False too.
        If TheLocation.Code = "" Then Return False
        Dim sKey As String = TheLocation.Code.Trim.ToUpper
        ' Adding under an existing key replaces the stored Location instead of failing, so Add
        ' doubles as an update.
        If Dictionary.Contains(sKey) Then
            Dictionary.Item(sKey) = TheLocation
        Else
            Dictionary.Add(sKey, TheLocation)
        End If
        Return True
    End Function

    Public Function Remove(ByVal LocationCode As String) As Boolean
        ' An empty or unknown code returns False instead of throwing, so callers can tell whether
        ' anything was removed.
        If LocationCode = "" Then Return False
        If Dictionary.Contains(LocationCode.Trim.ToUpper) = False Then Return False
        Dictionary.Remove(LocationCode.Trim.ToUpper)
        Return True
    End Function

    Default Public ReadOnly Property Item(ByVal LocationCode As String) As Location
        Get
            ' A missing or empty code gives Nothing rather than an exception, so callers must
            ' check the result.
            If LocationCode = "" Then Return Nothing
            If Dictionary.Contains(LocationCode.Trim.ToUpper) Then
                Return DirectCast(Dictionary.Item(LocationCode.Trim.ToUpper), Location)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ContainsKey(ByVal LocationCode As String) As Boolean
        Get
            If LocationCode = "" Then Return False
            Return Dictionary.Contains(LocationCode.Trim.ToUpper)
        End Get
    End Property
    Public ReadOnly Property Keys() As StringCollection
        Get
            ' The returned keys are the normalised upper-case forms, not the Codes as they were
            ' entered.
            Dim oKeys As New StringCollection
            For Each oEntry As DictionaryEntry In Dictionary
                oKeys.Add(oEntry.Key)
            Next
            Return oKeys
        End Get
    End Property
    Public ReadOnly Property Values() As LocationCollection
        Get
            ' A new LocationCollection is built on every read, holding the same Location objects,
            ' so later adds or removes on the dictionary do not change a collection already
            ' returned.
            Dim oValues As New LocationCollection
            For Each oEntry As DictionaryEntry In Dictionary
                oValues.Add(DirectCast(oEntry.Value, Location))
            Next
            Return oValues
        End Get
    End Property
    ReadOnly Property DefaultLocation As Location
        Get
            ' The first flagged Location met while enumerating is returned. Nothing stops several
            ' from being flagged, and then which one comes back depends on the dictionary's
            ' enumeration order. The result is Nothing when none is flagged.
            For Each oEntry As DictionaryEntry In Dictionary
                Dim oLocation As Location = DirectCast(oEntry.Value, Location)
                If oLocation.DefaultLocation = True Then Return oLocation
            Next
            Return Nothing
        End Get
    End Property

End Class
Public Class LocationListResult
    Inherits Result
    Private oPayload As New LocationDictionary

    Public Property Payload As LocationDictionary
        Get
            Return oPayload
        End Get
        Set(ByVal Value As LocationDictionary)
            ' Setting Payload to Nothing is ignored, so Payload always returns a dictionary, empty
            ' by default.
            If Value Is Nothing Then Exit Property
            oPayload = Value
        End Set
    End Property
End Class
Public Class LocationQuantity
    Inherits Quantity
    Public Sub New(ByVal TheQuantity As Double)
        MyBase.New(TheQuantity)
    End Sub
    Public Sub New(ByRef TheQuantity As Quantity)
        ' The source's d value goes through the base constructor, and then its
        ' DesignEntityDictionary is taken over, so the new quantity carries both.
        MyBase.New(TheQuantity.d)
        oDesignEntityDictionary = TheQuantity.DesignEntityDictionary
    End Sub
End Class

End Namespace
