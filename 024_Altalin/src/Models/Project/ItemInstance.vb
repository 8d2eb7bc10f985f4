' Defines the item-level instance, a dictionary that keys item instances by trimmed, upper-cased
' template code, and a read-only collection used to hand out its values. An ItemInstance stores
' only its template code. Its Template is resolved through the ProjectModel in Model or Managed
' context, and otherwise comes from a locally assigned template. Setting the dictionary's
' ProjectModel pushes the model into every instance it holds. Adding an instance without a code
' gives it a generated numeric code, and adding one whose key already exists replaces the stored
' instance.
Namespace Models.Project
Public Class ItemInstance
    Inherits Instance
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Only the template's code is recorded; the template object itself is not stored. Outside
    ''' Model and Managed context, Template therefore stays Nothing until it is assigned.
    ''' </summary>
    Public Sub New(ByRef ItemTemplate As Altalin.Models.Library.ItemTemplate)
        MyBase.New()
        Me.TemplateReference.Type = Enumerations.TemplateType.Item
        Me.TemplateReference.TemplateCode = ItemTemplate.Code
    End Sub
    Private _PricingWithResources As Boolean = False
    Public Property PricingWithResources() As Boolean
        Get
            Return _PricingWithResources
        End Get
        Set(ByVal value As Boolean)
            If Not Me.IsReadOnly Then
                _PricingWithResources = value
            End If
        End Set
    End Property
    Private oItemTemplate As Altalin.Models.Library.ItemTemplate

#Region "Instance overrides"
    ''' <summary>
    ''' This class holds no child instances, so there is nothing to pass lock changes or a new
    ''' ProjectModel on to.
    ''' </summary>
    Protected Overrides Sub PropagateReadOnly(ByVal Value As Boolean)
    End Sub
    Friend Overrides Sub PropagateProjectModel()
    End Sub
#End Region


#Region "Load Templates"
    'Navigation methods to templates
    Public Property Template() As Altalin.Models.Library.ItemTemplate
        'REturns item template from item library based on reference
        Get
            Dim TemplateToReturn As Altalin.Models.Library.ItemTemplate = Nothing
            ' The project model lookup takes precedence. The local template is used only when the
            ' lookup finds nothing or the context is StandAlone or Parent.
            If Me.Context() = Enumerations.ModelContext.Model Or Me.Context() = Enumerations.ModelContext.Managed Then
                If Not Me.ProjectModel Is Nothing Then
                    TemplateToReturn = Me.ProjectModel.GetItemTemplate(Me.TemplateReference)
                End If
            End If
            If TemplateToReturn Is Nothing Then
                Return oItemTemplate
            Else
                Return TemplateToReturn
            End If
        End Get
        Set(ByVal value As Altalin.Models.Library.ItemTemplate)
            ' The assignment is dropped in Model and Managed context, where the template comes
            ' from the project model. This check depends on context, not on IsReadOnly.
            If Not (Me.Context() = Enumerations.ModelContext.Model Or Me.Context() = Enumerations.ModelContext.Managed) Then
                'ReadWrite or StandAlone mode, can't set item template in ReadOnly mode (Model)
                oItemTemplate = value
            End If
        End Set
    End Property

#End Region

End Class
Public Class ItemInstanceDictionary
    Inherits ModelDictionaryBase
    Public Sub New()
        MyBase.New()
    End Sub
    Friend Sub New(ByRef ProjectModel As ProjectModel)
        MyBase.New()
        Me.oProjectModel = ProjectModel
    End Sub
    Private oProjectModel As ProjectModel
    Friend Property ProjectModel() As ProjectModel
        Get
            Return oProjectModel
        End Get
        Set(value As ProjectModel)
            ' Each instance's own ProjectModel setter runs, and that setter also calls its
            ' PropagateProjectModel.
            oProjectModel = value
            For Each OInstance As ItemInstance In Me.Values
                OInstance.ProjectModel = oProjectModel
            Next
        End Set
    End Property
    Protected Overrides Function GetClone() As Object
        Return Nothing
    End Function
    Public Function Add(ByRef Instance As ItemInstance) As Boolean
        'Adds a instance to this list
        If Instance Is Nothing Then
            Return False
            'handle empty reference
        Else
            ' An empty or Nothing code is replaced by a generated one, which is written back into
            ' the instance's TemplateReference.
            If Instance.TemplateReference.TemplateCode = "" Then
                'Autogenerate the key
                Instance.TemplateReference.TemplateCode = Me.GetNextKey
            End If
            ' Keys are normalized, so " ab1 " and "AB1" land on the same entry. An existing entry
            ' is replaced rather than merged, and any non-Nothing instance returns True.
            Dim NewKey As String = Instance.TemplateReference.TemplateCode.Trim.ToUpper
            If Me.Dictionary.Contains(NewKey) Then
                Me.Dictionary(NewKey) = Instance
            Else
                Me.Dictionary.Add(NewKey, Instance)
            End If
            Return True
        End If
    End Function
    Public Function Remove(ByVal TemplateCode As String) As Boolean
        ' A Nothing code also compares equal to "" in Visual Basic, so it returns False before
        ' Trim is reached.
        If TemplateCode = "" Then
            Return False
        Else
            If Not Me.Dictionary.Contains(TemplateCode.Trim.ToUpper) Then
                Return False
            Else
                Me.Dictionary.Remove(TemplateCode.Trim.ToUpper)
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Starting point for generated keys. It moves forward only past keys that are already taken.
    ''' </summary>
    Private iNextKey As Integer = 0
    Default ReadOnly Property Item(ByVal TemplateCode As String) As ItemInstance
        Get
            If TemplateCode = "" Then
                Return Nothing
            ElseIf Me.Dictionary.Contains(TemplateCode.Trim.ToUpper) Then
                Return Me.Dictionary(TemplateCode.Trim.ToUpper)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Shadows ReadOnly Property Contains(ByVal Instance As ItemInstance) As Boolean
        Get
            If Instance Is Nothing Then
                Return False
            Else
                ' Matches by template code, not by object identity, so a different instance with
                ' the same code also counts as contained.
                Return Not Me.Item(Instance.TemplateReference.TemplateCode) Is Nothing
            End If
        End Get
    End Property
    Public Shadows ReadOnly Property Values() As ItemInstanceCollection
        Get
            ' Builds a new snapshot on every call. Later adds and removes do not change a
            ' collection already returned.
            Dim ReturnCollection As New ItemInstanceCollection
            Dim DEntry As DictionaryEntry
            For Each DEntry In Me.Dictionary
                ReturnCollection.Add(CType(DEntry.Value, ItemInstance))
            Next
            Return ReturnCollection
        End Get
    End Property

    Private ReadOnly Property GetNextKey() As String
        Get
            ' Counts up from the current start until the number is free. For example, with keys
            ' "0" and "1" present it returns "2". The counter stays on the returned number, so if
            ' that key is never used the next call gives it again.
            Do Until Not InnerHashtable.ContainsKey(iNextKey.ToString)
                iNextKey += 1
            Loop

            Return iNextKey.ToString

        End Get
    End Property
End Class
Public Class ItemInstanceCollection
    Inherits System.Collections.ReadOnlyCollectionBase
    ''' <summary>
    ''' The Friend constructor and Add mean only this assembly fills the collection; outside callers
    ''' can only read it.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
    End Sub
    Friend Function Add(ByRef ItemInstance As ItemInstance) As Boolean
        ' Any failure from the inner list is reported as False instead of being thrown.
        Try
            Me.InnerList.Add(ItemInstance)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Default ReadOnly Property Item(ByVal index As Integer) As ItemInstance
        Get
            Return CType(Me.InnerList(index), ItemInstance)
        End Get
    End Property
    Public Function IndexOf(ByVal value As ItemInstance) As Integer
        Return Me.InnerList.IndexOf(value)
    End Function
    Public Shadows Function Contains(ByVal value As ItemInstance) As Boolean
        Return Me.InnerList.Contains(value)
    End Function
    Public Sub CopyTo(ByRef array As ItemInstance(), ByVal index As Integer)
        Me.InnerList.CopyTo(array, index)
    End Sub
End Class
End Namespace
