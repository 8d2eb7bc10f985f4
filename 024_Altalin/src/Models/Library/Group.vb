' A group child item with a code, a category, a name and a description, each writable only while
' the group is not read-only. The category is derived. When the group sits in a dictionary whose
' parent item is a GroupCategory, Category returns that category's Name and the stored value is
' ignored. The stored value can be written only while the group has no parent dictionary. Cloning
' copies the four values through the setters into a group with no parent.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class Group
        Inherits LibraryModelChildItemBase

        Private sCode As String
        Private sCategory As String
        Private sName As String
        Private sDescription As String

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function GetClone() As Object
            Dim Clone As New Group()
            Clone.Code = Code
            ' The fresh clone has no parent dictionary yet, so this stores the source's effective
            ' category, which may be its parent category's Name, in the clone's own field.
            Clone.Category = Category
            Clone.Name = Name
            Clone.Description = Description
            Return Clone
        End Function

        Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
            Return True
        End Function

        Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Groups have no children, so there is nothing to re-parent.
        ''' </summary>
        Friend Overrides Sub PropagateParentItem()
            'It has no children but methods needs to be implemented
        End Sub

        Public Property Code() As String
            Get
                Return sCode
            End Get
            Set(ByVal Value As String)
                If Not IsReadOnly Then sCode = Value
            End Set
        End Property

        Public Property Category() As String
            Get
                ' The parent category wins over the stored value. For example, a group stored with
                ' category "A" but held in the dictionary of a category named "B" reports "B".
                If Not ParentDictionary Is Nothing Then
                    If Not ParentDictionary.ParentItem Is Nothing Then
                        If TypeOf ParentDictionary.ParentItem Is GroupCategory Then
                            Return CType(ParentDictionary.ParentItem, GroupCategory).Name
                        End If
                    End If
                End If
                Return sCategory
            End Get
            Set(ByVal Value As String)
                ' Once the group is in any dictionary, writes are dropped, even when that
                ' dictionary has no GroupCategory parent.
                If Not IsReadOnly AndAlso ParentDictionary Is Nothing Then sCategory = Value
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

    End Class

End Namespace
