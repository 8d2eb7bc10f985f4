' Holds a three-part version number that can be locked against changes. Lock makes the object
' read-only and stores a key. Unlock only reopens it when the same key is passed back. While the
' object is locked, the Major, Minor and Patch setters are skipped.
Namespace Models.Connection

  Public Class Version
    Implements Interfaces.IWithModelLock


#Region "Lock interface implementation"


    Private bReadOnly As Boolean = False
    Protected sLockKey As String = ""

    Public ReadOnly Property IsReadOnly As Boolean Implements Interfaces.IWithModelLock.IsReadOnly
      Get
        Return Me.bReadOnly
      End Get
    End Property


    ''' <summary>
    ''' Lock always succeeds and overwrites any earlier key, so only the most recent key can unlock
    ''' the object.
    ''' </summary>
    Public Function Lock(Key As String) As Boolean Implements Interfaces.IWithModelLock.Lock
      bReadOnly = True
      sLockKey = Key
      Return True
    End Function

    Public Function Unlock(Key As String) As Boolean Implements Interfaces.IWithModelLock.Unlock

      ' A key that does not match leaves the object read-only and returns False.
      If sLockKey = Key Then
        bReadOnly = False
        sLockKey = ""
        Return True
      Else
        Return False
      End If

    End Function


#End Region

    Private iMajor As Integer
    Private iMinor As Integer
    Private iPatch As Integer

    Public Property Major() As Integer
      Get
        Return Me.iMajor
      End Get
      Set(Value As Integer)
        ' Writes made while locked are dropped without raising an error.
        If IsReadOnly Then Exit Property
        Me.iMajor = Value
      End Set
    End Property

    Public Property Minor() As Integer
      Get
        Return Me.iMinor
      End Get
      Set(Value As Integer)
        If IsReadOnly Then Exit Property
        Me.iMinor = Value
      End Set
    End Property

    Public Property Patch() As Integer
      Get
        Return Me.iPatch
      End Get
      Set(Value As Integer)
        If IsReadOnly Then Exit Property
        Me.iPatch = Value
      End Set
    End Property

    Public Overrides Function ToString() As String
      ' For example, Major 2, Minor 10 and Patch 3 give "2.10.3".
      Return Me.iMajor.ToString & "." & Me.iMinor.ToString & "." & Me.iPatch.ToString
    End Function


  End Class

End Namespace
