' Holds a quantity either stored directly or summed from attached design-entity quantities, plus a
' separate correction that lets a final total be imposed and carried through merges. The summing
' properties fall back to the stored value when the entities add up to zero. A lock key makes the
' stored value read-only until the same key unlocks it.
Namespace Models.Project

    Public Class Quantity
        Implements Interfaces.IWithModelLock

        Public Sub New(ByVal Quantity As Double)

            dQuantity = Quantity

        End Sub

        Private bReadOnly As Boolean = False
        Private sLockKey As String = ""

        Public ReadOnly Property IsReadOnly() As Boolean Implements Interfaces.IWithModelLock.IsReadOnly
            Get
                Return bReadOnly
            End Get
        End Property
        ''' <summary>
        ''' Locking always succeeds and replaces any earlier key, so only the most recent key can
        ''' unlock.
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

        Private dQuantity As Double = 0
        Private dFinalQuantityModifier As Double = 0
        ''' <summary>
        ''' Created lazily by DesignEntityDictionary, so it may be Nothing and every sum checks for
        ''' that first.
        ''' </summary>
        Protected oDesignEntityDictionary As DesignEntityQuantityDictionary


        Public Property d() As Double

            Get
                ' With entities attached, the stored value is overwritten by their sum on each
                ' read, even when locked; e.g. entities 3 and 4 with a correction of 2 store 7 and
                ' return 9.
                If Not oDesignEntityDictionary Is Nothing Then
                    If oDesignEntityDictionary.Count > 0 Then
                        'get the sum:
                        dQuantity = 0
                        For Each de As DictionaryEntry In oDesignEntityDictionary
                            dQuantity += CType(de.Value, DesignEntityQuantity).Quantity
                        Next
                    End If

                End If
                Return dQuantity + dFinalQuantityModifier
            End Get
            Set(ByVal Value As Double)
                ' Writes are silently dropped while locked.
                If Not IsReadOnly Then
                    dQuantity = Value
                End If
            End Set
        End Property
        'If a final quantity is set for this location detail item,
        'then this value represents that quantity
        Public Sub SetFinalQuantity(ByVal Quantity As Double)
            ' The correction is the gap between the wanted total and the summed quantity, so d
            ' then reports the wanted total: adjusted 10 and final 12 give a correction of 2.
            dFinalQuantityModifier = Quantity - AdjustedQuantity
        End Sub

        Friend ReadOnly Property FinalQuantityModifier() As Double
            Get
                Return dFinalQuantityModifier
            End Get
        End Property

        Public ReadOnly Property AdjustedQuantity() As Double
            Get
                Dim dSum As Double = 0

                If Not oDesignEntityDictionary Is Nothing Then
                    If oDesignEntityDictionary.Count > 0 Then
                        'get the sum:
                        For Each de As DictionaryEntry In oDesignEntityDictionary
                            dSum += (CType(de.Value, DesignEntityQuantity)).Quantity
                        Next
                    End If
                End If
                ' Zero means no entities or entities summing to zero, and then the directly stored
                ' value is used; the correction is not included.
                If dSum = 0 Then
                    dSum = dQuantity
                End If
                Return dSum
            End Get
        End Property

        Public ReadOnly Property RawQuantity() As Double
            Get
                Dim dSum As Double = 0

                If Not oDesignEntityDictionary Is Nothing Then
                    If oDesignEntityDictionary.Count > 0 Then
                        'get the sum:
                        For Each de As DictionaryEntry In oDesignEntityDictionary
                            ' Same rules as AdjustedQuantity, but summing each entity's raw
                            ' quantity.
                            dSum += (CType(de.Value, DesignEntityQuantity)).RawQuantity
                        Next
                    End If
                End If
                If dSum = 0 Then
                    dSum = dQuantity
                End If
                Return dSum

            End Get
        End Property

        Public Function AddQuantity(ByVal QuantityToAdd As Quantity) As Boolean

            ' Nothing returns False; otherwise the other's entities are copied in, or if it has
            ' none its adjusted value joins the stored value, and its correction is added in both
            ' cases. Reading its DesignEntityDictionary creates an empty one on it if none
            ' existed.
            If QuantityToAdd Is Nothing Then : Return False
            Else
                'insert design entities:
                If QuantityToAdd.DesignEntityDictionary.Count > 0 Then
                    For Each de As DictionaryEntry In QuantityToAdd.DesignEntityDictionary
                        DesignEntityDictionary.Add(CType(de.Value, DesignEntityQuantity))
                    Next
                Else
                    'straight quantity:
                    dQuantity += QuantityToAdd.AdjustedQuantity
                End If
                'add any final unit:
                dFinalQuantityModifier += QuantityToAdd.FinalQuantityModifier
                Return True
            End If

        End Function

        Public ReadOnly Property DesignEntityDictionary() As DesignEntityQuantityDictionary
            Get
                If oDesignEntityDictionary Is Nothing Then
                    oDesignEntityDictionary = New DesignEntityQuantityDictionary
                End If
                Return oDesignEntityDictionary
            End Get
        End Property


    End Class


End Namespace
