Imports System.Data.Objects

''' <summary>
''' The entity model over the shared (Yle) tables: project groups and the users' rights in them.
''' Its metadata is embedded as Model.edmYle.csdl/.ssdl/.msl (see ciSession.ReturnEntityConnectionString).
''' </summary>
Public Class TCMYleEntities
    Inherits ObjectContext

    Private _YleProjektiRyhma As ObjectSet(Of YleProjektiRyhma)
    Private _YleSAKayttajatProjektiRyhma As ObjectSet(Of YleSAKayttajatProjektiRyhma)

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString, "TCMYleEntities")
    End Sub

    Public ReadOnly Property YleProjektiRyhma() As ObjectSet(Of YleProjektiRyhma)
        Get
            If _YleProjektiRyhma Is Nothing Then
                _YleProjektiRyhma = MyBase.CreateObjectSet(Of YleProjektiRyhma)("YleProjektiRyhma")
            End If
            Return _YleProjektiRyhma
        End Get
    End Property

    Public ReadOnly Property YleSAKayttajatProjektiRyhma() As ObjectSet(Of YleSAKayttajatProjektiRyhma)
        Get
            If _YleSAKayttajatProjektiRyhma Is Nothing Then
                _YleSAKayttajatProjektiRyhma = MyBase.CreateObjectSet(Of YleSAKayttajatProjektiRyhma)("YleSAKayttajatProjektiRyhma")
            End If
            Return _YleSAKayttajatProjektiRyhma
        End Get
    End Property

End Class

''' <summary>A project group (YleProjektiRyhma); its ID is also its name.</summary>
Public Class YleProjektiRyhma
    Public Property ID As String
End Class

''' <summary>The rights level (OikeusTaso, see clsBProject.pnuProjectPermission) of a user or group in a project group.</summary>
Public Class YleSAKayttajatProjektiRyhma
    Public Property YleSAKayttajat_ID As String
    Public Property YleProjektiRyhma_ID As String
    Public Property OikeusTaso As Nullable(Of Short)
End Class
