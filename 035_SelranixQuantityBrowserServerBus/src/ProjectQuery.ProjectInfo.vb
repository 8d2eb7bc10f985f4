' Builds a summary of one project for the caller. A LINQ query over the shared object context
' reads the project's identity fields and checks whether any of its calculations has building
' elements, components, or resources priced with -1. If the project exists, the finished,
' ownership and edit flags are then set through separate lookups.
Option Strict Off

Imports System.Data.Objects

Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Model

Imports Talnotec.AppFramework

Partial Public Class ProjectQuery
    Implements IDisposable

#Region "Private Fields"

#End Region

#Region "Public Procedures"
    ''' <summary>
    ''' Palauttaa annetun projektin tiedot
    ''' </summary>
    ''' <param name="ProjectID">Projektin tunnus</param>
    ''' <param name="LoginWhere">Ylläpitokanavaa varten</param>
    ''' <param name="IsGalteDoristrator">Käyttäjän ylläpito-oikeus</param>
    ''' <returns>Palauttaa annetun projektin tiedot kokoavalla kyselyllä</returns>
    Public Function ReturnProjectInfo(ProjectID As Integer, LoginWhere As String, IsGalteDoristrator As Boolean) As QBProjectInfo

        ' The three flags start as False in the projection and are only changed below.
        ' HasResources counts only resources whose HinnoiteltuPanoksilla is -1.
        Dim oProjInfo = From p In _ObjectContext.Projects
                        Where p.ProjectID = ProjectID
                        Order By p.ProjectNumber, p.Version, p.Name
                        Select New QBProjectInfo With {.ProjectID = p.ProjectID,
                            .ProjectNumber = p.ProjectNumber,
                            .Name = p.Name,
                            .Version = p.Version,
                            .CreationDate = p.CreationDate,
                            .HasBuildingElements = DirectCast(p.Calculations, IEnumerable(Of Calculation)).SelectMany(Function(calc) calc.BuildingElements).Any,
                            .HasComponents = DirectCast(p.Calculations, IEnumerable(Of Calculation)).SelectMany(Function(calc) calc.Components).Any,
                            .HasResources = DirectCast(p.Calculations, IEnumerable(Of Calculation)).SelectMany(Function(calc) calc.Components.SelectMany(Function(comp) comp.Resources.Where(Function(res) res.HinnoiteltuPanoksilla = -1))).Any,
                            .IsFinished = False,
                            .IsOwner = False,
                            .CanEdit = False}

        ' SingleOrDefault returns Nothing when no project matches, and then no flags are filled.
        ' It throws if more than one row matches.
        ReturnProjectInfo = oProjInfo.SingleOrDefault

        Dim oProjectRightLevel As Integer

        If Not IsNothing(ReturnProjectInfo) Then

            Dim oQBProjectInfo As QBProjectInfo = ReturnProjectInfo

            With _ObjectContext.Asiakaskenttas
                ' If no row exists, FirstOrDefault gives a nullable with no value and
                ' GetValueOrDefault turns it into 0. So the project counts as finished only when
                ' the stored ArvoN is -1.
                oQBProjectInfo.IsFinished = .Where(Function(ak) (ak.Projekti_ID = ProjectID And ak.Tunnus = "enuAKPROJQBrowserFinished")).Select(Function(ak) ak.ArvoN).FirstOrDefault.GetValueOrDefault = -1

            End With

            ' The Using block disposes of the rights helper as soon as the level has been read.
            Using oProjRight As New Misc.ProjectRights(_DataDB)
                oProjectRightLevel = oProjRight.ReturnProjectRightLevel(ProjectID, LoginWhere, IsGalteDoristrator)
            End Using

            ' Only the exact write level allows editing; any other level leaves CanEdit False.
            If oProjectRightLevel = TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE Then
                ReturnProjectInfo.CanEdit = True
            End If

            ' Both names are upper-cased, so the owner match ignores case.
            If UCase(ReturnQBrowserProjectOwner(ProjectID)) = UCase(_DataDB.SourceProperties.UserID) Then
                ReturnProjectInfo.IsOwner = True
            End If
        End If
    End Function
#End Region

End Class
