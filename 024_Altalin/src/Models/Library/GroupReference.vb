' Refers to a group by category code and group code, plus a description, without holding the group
' itself. The public properties are read-only. The Friend setters let same-assembly code keep the
' reference in step when the referenced group's code or description changes, and they skip the
' read-only check. Setting ParentItem works out this reference's context from its parent's
' context. Cloning copies only the three strings, and references neither lock nor unlock.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupReference
        Inherits ModelItemBase

        ''' <summary>
        ''' Three strings that name the target group; they are not linked to any live group object.
        ''' </summary>
        Private sGroupCategoryCode, sGroupCode, sGroupDescription As String

        ''' <summary>
        ''' Written only by the ParentItem setter, which also derives the context from it.
        ''' </summary>
        Private oParentItem As ModelItemBase

        Public Sub New(ByVal GroupCategoryCode As String, ByVal GroupCode As String)
            ' Leaves the description empty.
            MyClass.New(GroupCategoryCode, GroupCode, "")
        End Sub

        Public Sub New(ByVal GroupCategoryCode As String, ByVal GroupCode As String, ByVal GroupDescription As String)
            MyBase.New()
            sGroupCategoryCode = GroupCategoryCode
            sGroupCode = GroupCode
            sGroupDescription = GroupDescription
        End Sub

        Protected Overrides Function GetClone() As Object
            ' The parent item is not copied, so the clone starts without one.
            Return New GroupReference(GroupCategoryCode, sGroupCode, sGroupDescription)
        End Function

        Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
            ' A reference has no lockable content, so locking reports failure; unlocking does the
            ' same.
            Return False
        End Function

        Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
            Return False
        End Function

#Region " Properties  "

        Public ReadOnly Property GroupCategoryCode() As String
            Get
                Return sGroupCategoryCode
            End Get
        End Property

        Public ReadOnly Property GroupCode() As String
            Get
                Return sGroupCode
            End Get
        End Property

        Friend Sub SetGroupCode(ByVal GroupCode As String)
            'This is necessary in order to update the group code value whereas contained group code is updated
            sGroupCode = GroupCode
        End Sub

        Public ReadOnly Property GroupDescription() As String
            Get
                Return sGroupDescription
            End Get

        End Property

        Friend Sub SetGroupDescription(ByVal GroupDescription As String)
            'This is necessary in order to update the group description value whereas contained Group description is updated
            sGroupDescription = GroupDescription
        End Sub

#End Region

#Region " Parent item property  "

        Friend Property ParentItem() As ModelItemBase
            Get
                Return oParentItem
            End Get
            Set(ByVal Value As ModelItemBase)
                ' While read-only, both the parent and the context stay as they are.
                If Not IsReadOnly Then
                    oParentItem = Value
                    If oParentItem Is Nothing Then
                        ' Having no parent makes the reference stand-alone.
                        SetContext(Enumerations.ModelContext.StandAlone)
                    Else
                        ' A StandAlone or Parent parent both make this reference Parent; List,
                        ' Model and Managed are passed through unchanged, and any other context
                        ' becomes Unknown. For example, a parent in Model context gives Model,
                        ' while a stand-alone parent gives Parent.
                        Select Case oParentItem.Context
                            Case Enumerations.ModelContext.StandAlone, Enumerations.ModelContext.Parent
                                SetContext(Enumerations.ModelContext.Parent)
                            Case Enumerations.ModelContext.List
                                SetContext(Enumerations.ModelContext.List)
                            Case Enumerations.ModelContext.Model
                                SetContext(Enumerations.ModelContext.Model)
                            Case Enumerations.ModelContext.Managed
                                SetContext(Enumerations.ModelContext.Managed)
                            Case Else
                                SetContext(Enumerations.ModelContext.Unknown)
                        End Select
                    End If
                End If
            End Set
        End Property

#End Region

    End Class

End Namespace
