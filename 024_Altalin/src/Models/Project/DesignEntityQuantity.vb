Namespace Models.Project
    ''' <summary>
    ''' Contains the quantification of a project instance or an item instance
    ''' </summary>
    Public Class DesignEntityQuantity
        ''' <summary>
        ''' Indicates if the quantity is read-only
        ''' </summary>
        Private bReadOnly As Boolean = False
        ''' <summary>
        ''' Holds the lock key;
        ''' </summary>
        Private sLockKey As String = ""
        ''' <summary>
        ''' Holds the quantity value
        ''' </summary>
        Private dQuantity As Double = 0
        ''' <summary>
        ''' Holds a string with the handle of the associated design entity
        ''' </summary>
        Private sDesignEntityHandle As String
        ''' <summary>
        ''' Holds the raw quantity extracted from the design entity
        ''' </summary>
        Private dRawQuantity As Double
        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(ByVal Quantity As Double, ByVal DesignEntityHandle As String)
            ' dQuantity must be assigned before Me.Quantity is read, otherwise the raw quantity
            ' would start at 0 instead of equal to Quantity.
            dQuantity = Quantity
            sDesignEntityHandle = DesignEntityHandle
            dRawQuantity = Me.Quantity
        End Sub
        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(ByVal Quantity As Double, ByVal RawQuantity As Double, ByVal DesignEntityHandle As String)
            dQuantity = Quantity
            sDesignEntityHandle = DesignEntityHandle
            dRawQuantity = RawQuantity
        End Sub
        ''' <summary>
        ''' Returns the quantity value associated with the design entity
        ''' </summary>
        Public ReadOnly Property Quantity() As Double
            Get
                Return dQuantity
            End Get
        End Property
        ''' <summary>
        ''' Returns the handle to the associated design entity
        ''' </summary>
        Public ReadOnly Property DesignEntityHandle() As String
            Get
                ' Never returns Nothing. This gives Merge and the handle registry in
                ' DesignEntityQuantityCollection a string to work with.
                If sDesignEntityHandle Is Nothing Then sDesignEntityHandle = ""
                Return sDesignEntityHandle
            End Get
        End Property
        ''' <summary>
        ''' Returns the raw quantity associated with this entity
        ''' </summary>
        Public ReadOnly Property RawQuantity() As Double
            Get
                Return dRawQuantity
            End Get
        End Property
        ''' <summary>
        ''' Called to merge another quantity object for the same design entity
        ''' </summary>
        Friend Sub Merge(ByVal OtherQuantity As DesignEntityQuantity)
            ' Make sure that they refer to the same design entity
            If DesignEntityHandle = OtherQuantity.DesignEntityHandle Then
                ' Adds both values only when the handles match; a different handle is a silent
                ' no-op. For example, 2.5 (raw 3) merged with 1.5 (raw 2) gives 4 (raw 5).
                dQuantity += OtherQuantity.Quantity
                dRawQuantity += OtherQuantity.RawQuantity
            End If
        End Sub
    End Class
End Namespace
