' A group category that owns a dictionary of groups, alongside its code, name and description. The
' dictionary is created on first access with the category as its parent item, and its setter
' discards any value, so the category stays the only owner of its groups. Locking and unlocking
' are passed to the dictionary. Cloning deep-copies the dictionary and then re-parents it to the
' clone, which is what lets the cloned groups report the clone's Name as their category.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupCategory
        Inherits LibraryModelItemBase

        Private sCode As String
        Private sName As String
        Private sDescription As String

        Private oGroups As GroupDictionary

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function GetClone() As Object
            Dim Clone As New GroupCategory
            Clone.Code = Code
            Clone.Name = Name
            Clone.Description = Description
            ' Reading through the GroupDictionary property creates the source's dictionary if it
            ' does not exist yet. The cloned dictionary comes from a parameterless constructor and
            ' so has no parent item at this point.
            Clone.oGroups = CType(GroupDictionary.Clone, GroupDictionary)
            ' This must follow the assignment above. Without it the copied groups would have no
            ' GroupCategory parent and would fall back to their stored category values.
            Clone.PropagateParent()
            Return Clone
        End Function

        Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
            ' A category that is already read-only refuses a new lock.
            If IsReadOnly Then Return False
            Return oGroups.Lock(Key)
        End Function

        Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
            ' Unlocking succeeds only with the same key the lock was taken with, which is held in
            ' the base field sLockKey.
            If Key <> sLockKey Then Return False
            Return oGroups.Unlock(Key)
        End Function

        Friend Overrides Sub PropagateParent()
            ' Points the owned dictionary's parent item at this category, which is what
            ' Group.Category reads.
            GroupDictionary.ParentItem = Me
        End Sub

        Public Property Code() As String
            Get
                Return sCode
            End Get
            Set(ByVal Value As String)
                If Not IsReadOnly Then sCode = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return sName
            End Get
            Set(ByVal Value As String)
                If Not IsReadOnly Then sName = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return sDescription
            End Get
            Set(ByVal Value As String)
                If Not IsReadOnly Then sDescription = Value
            End Set
        End Property

        Public Property GroupDictionary() As GroupDictionary
            Get
                ' Created on demand with this category as parent, so callers never see Nothing
                ' here.
                If oGroups Is Nothing Then
                    oGroups = New GroupDictionary(Me)
                End If
                Return oGroups
            End Get
            Set(ByVal Value As GroupDictionary)
                'Here we just leave the set method but not the code associated in order to prevent 
                'external manipulation of Children collection
                'Nevertheless XML de-serialisation process needs to have this method present
            End Set
        End Property

        Public ReadOnly Property ContainsGroups() As Boolean
            Get
                ' Reading this creates the dictionary if needed; an empty dictionary gives False.
                Return Not GroupDictionary.Count = 0
            End Get
        End Property

        Public Function GetGroup(ByVal Code As String) As Group
            ' Empty codes are rejected before the dictionary is touched.
            If Code = "" Then Return Nothing
            ' The lookup goes through the dictionary's indexer, so the code is matched after
            ' normalization. A code that is not found returns Nothing.
            If Not GroupDictionary.Item(Code) Is Nothing Then
                Return GroupDictionary.Item(Code)
            Else
                Return Nothing
            End If
        End Function

    End Class

End Namespace
