' Maps location codes to location quantities, storing every entry under a normalized form of the
' code so lookups, adds and removes agree on the key. Adds either replace an existing entry or
' merge into it through its AddQuantity, depending on a flag that defaults to replacing. A lock
' key blocks adds and removes until the same key unlocks it.
Namespace Models.Project
    Public Class QuantityByLocationDictionary
        Inherits DictionaryBase
        Implements Interfaces.IWithModelLock
        Public Sub New()
        End Sub

        Private bReadOnly As Boolean = False
        Private sLockKey As String = ""

        Public ReadOnly Property IsReadOnly() As Boolean Implements Interfaces.IWithModelLock.IsReadOnly
            Get
                Return bReadOnly
            End Get
        End Property
        ''' <summary>
        ''' Any call locks and overwrites the previous key, so only the latest key unlocks.
        ''' </summary>
        Public Function Lock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Lock
            bReadOnly = True
            sLockKey = Key
            Return True
        End Function
        Public Function Unlock(ByVal Key As String) As Boolean Implements Interfaces.IWithModelLock.Unlock
            If sLockKey = Key Then
                bReadOnly = False
                sLockKey = ""
                Return True
            Else
                Return False
            End If
        End Function

        Public Function Add(ByVal LocationCode As String, ByVal Quantity As Double) As Boolean
            ' Defaults to replacing: adding 5 then 3 for the same code leaves a fresh entry of 3.
            Return Add(LocationCode, Quantity, False)
        End Function
        Public Function Add(ByVal LocationCode As String, ByVal Quantity As Double, ByVal AddToExistingQuantity As Boolean) As Boolean

            ' Locked dictionaries and empty or Nothing codes return False without changing
            ' anything; VB string comparison treats Nothing as equal to empty.
            If IsReadOnly Then : Return False
            ElseIf LocationCode = "" Then : Return False
            Else
                ' Normalizing before the lookup makes codes that normalize alike share one entry.
                Dim sKey As String = Utilities.Tools.GetNormalizedKey(LocationCode)
                If Dictionary.Contains(sKey) Then
                    If AddToExistingQuantity Then
                        ' Merging hands a new entry built from the number to the existing entry's
                        ' AddQuantity rather than replacing it.
                        CType(Dictionary(sKey), LocationQuantity).AddQuantity(New LocationQuantity(Quantity))
                    Else
                        Dictionary(sKey) = New LocationQuantity(Quantity)
                    End If
                Else
                    Dictionary.Add(sKey, New LocationQuantity(Quantity))
                End If
                Return True
            End If
        End Function

        Public Function Add(ByVal LocationCode As String, ByRef TheLocationQuantity As LocationQuantity) As Boolean
            Return Add(LocationCode, TheLocationQuantity, False)
        End Function

        ''' <summary>
        ''' Unlike the numeric overloads, this stores the caller's object itself, so later changes
        ''' to it show up in the dictionary; a Nothing entry is refused.
        ''' </summary>
        Public Function Add(ByVal LocationCode As String, ByRef TheLocationQuantity As LocationQuantity, ByVal AddToExistingQuantity As Boolean) As Boolean
            If IsReadOnly Then : Return False
            ElseIf LocationCode = "" Then : Return False
            ElseIf TheLocationQuantity Is Nothing Then : Return False
            Else
                Dim sKey As String = Utilities.Tools.GetNormalizedKey(LocationCode)
                If Dictionary.Contains(sKey) Then
                    If AddToExistingQuantity Then
                        CType(Dictionary(sKey), LocationQuantity).AddQuantity(TheLocationQuantity)
                    Else
                        Dictionary(sKey) = TheLocationQuantity
                    End If
                Else
                    Dictionary.Add(sKey, TheLocationQuantity)
                End If
                Return True
            End If
        End Function
        ''' <summary>
        ''' Remove is Friend, so code outside the assembly can only add or replace entries.
        ''' </summary>
        Friend Function Remove(ByVal LocationCode As String) As Boolean
            If IsReadOnly Then : Return False
            ElseIf LocationCode = "" Then : Return False
            ElseIf Not Dictionary.Contains(Utilities.Tools.GetNormalizedKey(LocationCode)) Then : Return False
            Else
                Dictionary.Remove(Utilities.Tools.GetNormalizedKey(LocationCode))
                Return True
            End If
        End Function
        Default Public ReadOnly Property Item(ByVal LocationCode As String) As LocationQuantity
            Get
                ' Empty or missing codes give Nothing, so callers must check the result before
                ' using it.
                If LocationCode = "" Then : Return Nothing
                ElseIf Dictionary.Contains(Utilities.Tools.GetNormalizedKey(LocationCode)) Then
                    Return CType(Dictionary(Utilities.Tools.GetNormalizedKey(LocationCode)), LocationQuantity)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        Public ReadOnly Property ContainsKey(ByVal LocationCode As String) As Boolean
            Get
                If LocationCode = "" Then : Return False
                Else
                    Return Dictionary.Contains(Utilities.Tools.GetNormalizedKey(LocationCode))
                End If
            End Get
        End Property

        ''' <summary>
        ''' Keys are the normalized forms, not the codes callers passed in.
        ''' </summary>
        Public ReadOnly Property Keys() As System.Collections.ICollection
            Get
                Return Dictionary.Keys
            End Get
        End Property

        Public ReadOnly Property Values() As System.Collections.ICollection
            Get
                Return Dictionary.Values
            End Get
        End Property
    End Class
End Namespace
