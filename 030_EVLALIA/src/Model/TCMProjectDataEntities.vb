Imports System.Data.Objects

''' <summary>
''' The entity model over project data tables: the project's tag names.
''' Its metadata is embedded as Model.edmProjectData.csdl/.ssdl/.msl (see ciSession.ReturnEntityConnectionString).
''' </summary>
Public Class TCMProjectDataEntities
    Inherits ObjectContext

    Private _ProjectTagName As ObjectSet(Of ProjectTagName)

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString, "TCMProjectDataEntities")
    End Sub

    Public ReadOnly Property ProjectTagName() As ObjectSet(Of ProjectTagName)
        Get
            If _ProjectTagName Is Nothing Then
                _ProjectTagName = MyBase.CreateObjectSet(Of ProjectTagName)("ProjectTagName")
            End If
            Return _ProjectTagName
        End Get
    End Property

End Class

''' <summary>The name of one tag (1-10) of a project's components (TagType 1) or assemblies (TagType 2).</summary>
Public Class ProjectTagName
    Public Property Project_ID As Integer
    Public Property TagType As Short
    Public Property OrderNumber As Integer
    Public Property TagName As String
End Class
