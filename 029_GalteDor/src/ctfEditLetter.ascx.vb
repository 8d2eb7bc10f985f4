' An ASP.NET user control for adding or editing one letter row that belongs to a production
' library. Page_Load loads the parameters in priParams on every request, and on the first request
' FillInformation builds the heading path from the library record and, in update mode, fills the
' code, definition and unit boxes. Both save buttons go through CheckAndSave, which runs
' CheckInformation (code not blank, code unique in the library) and then Save, which inserts or
' updates through clsBProduction. Afterwards GoBack returns to the letter list, or EmptyFields
' clears the form for another entry.
Imports talnotec.db
Imports selranix.common
Imports talnotec.Common.Infra
Imports talnotec.Common.Bus
Imports selranix.common.ProductionEntitiesConnection
Imports System.Data.Objects.SqlClient
Imports System.Data.SqlClient

Imports GalteDor.Admin.SBWebYleTyypit
Imports GalteDor.Admin.clsUIParameters
Imports GalteDor.Admin.clsBtyypit

Public Class ctfEditLetter
    Inherits SBUserControlWithParam(Of clsUIEditProductionLetter)

    ''' <summary>
    ''' Key for this form's parameters, used by both LoadParameters and SaveParameters so they read
    ''' and write the same slot.
    ''' </summary>
    Const VMY_PAGE As enuKontrolliLomakeTyyppi = enuKontrolliLomakeTyyppi.eniEditProductionLetter

#Region "Page"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs on postbacks too, because the button handlers need priParams (library ID, edit
        ' state, row ID).
        LoadParameters(VMY_PAGE)
        ' Filling happens only on the first request, so database values never overwrite what the
        ' user typed before a postback.
        If Not IsPostBack Then
            With FillInformation()
                If Not .HasError Then
                    '
                    'Kohdistetaan kursori koodi kenttään
                    '
                    txtCode.Focus()
                Else
                    proApp.UIS.puMainForm.VirheNayta(.SBErr)
                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' Gives the client ID of the button that Enter should press. Once save-and-new has been used
    ''' (the flag is saved in cmdSaveNew_Click), it stays the default on later loads.
    ''' </summary>
    Protected Function ReturnDefaultButton() As String

        If (priParams.SaveAndAddNewUsed) Then
            Return cmdSaveNew.ClientID.ToString
        Else
            Return cmdSave.ClientID.ToString
        End If

    End Function

    ''' <summary>
    ''' Haetaan tarvittava informaatio
    ''' ja laitetaan se lomakkeelle
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FillInformation() As SBFunctionErrorResult

        Dim vRet As New SBFunctionErrorResult

        Try

            Dim vOpenedIn As String

            Using vEntities As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                ' Reads only the library's ID, type and description. FirstOrDefault gives Nothing
                ' when no row has ProductionLibraryID.
                Dim vLibrary = (From yl In vEntities.YleLitteranimikkeisto Where yl.ID = priParams.ProductionLibraryID Select yl.YleNimikkeisto_ID, yl.NimikkeistoTyyppi, yl.Selite).FirstOrDefault
                If Not IsNothing(vLibrary) Then

                    ' For example, ID 12 and description Walls give "12 > (type text) > Walls".
                    vOpenedIn = String.Format("{0} > {1} > {2}", vLibrary.YleNimikkeisto_ID, ReturnProductionLibraryTypeAsString(vLibrary.NimikkeistoTyyppi), vLibrary.Selite)

                Else

                    ' With no library the heading shows "?" and both save buttons are disabled, so
                    ' nothing can be saved against a missing library.
                    vOpenedIn = "?"

                    cmdSave.Enabled = False
                    cmdSaveNew.Enabled = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00005").ToString)

                End If


                ' Only insert mode offers save-and-new. Update mode hides it.
                Select Case priParams.EditState
                    Case pnuDataBaseOperation.pniDataBaseOperationInsert

                        lblHeading2.Text = String.Format(GetLocalResourceObject("VIE00002").ToString, vOpenedIn)
                        cmdSaveNew.Visible = True
                    Case pnuDataBaseOperation.pniDataBaseOperationUpdate

                        '
                        'Haetaan kirjainta koskevat perustiedot
                        '
                        Dim vLetter = (From l In vEntities.YleLitterarivi Where l.ID = priParams.EditNumericID Select l.Tunnus, l.Selite, l.Yksikko).FirstOrDefault
                        ' If the row is not found, the boxes keep their markup values and the
                        ' heading is not set.
                        If Not IsNothing(vLetter) Then

                            lblHeading2.Text = String.Format(GetLocalResourceObject("VIE00003").ToString, vOpenedIn)
                            txtCode.Text = vLetter.Tunnus
                            txtDefinition.Text = vLetter.Selite
                            txtUnit.Text = vLetter.Yksikko
                        End If

                        cmdSaveNew.Visible = False

                End Select
            End Using

        Catch ex As System.Exception
            ' Exceptions are stored in the result, not thrown, and Page_Load shows them.
            vRet.SBErr.SetError(ex)
        End Try

        Return vRet
    End Function
#End Region

#Region "Operations"

    Private Function Save() As SBFunctionErrorResult

        Dim vRet As New SBFunctionErrorResult

        '
        'Avataan tietokantayhteys
        '
        Using vConnection As New SqlConnection

            ' HasError copies any open failure into vRet.SBErr, and the Select below is then
            ' skipped.
            SBDB.OpenConnection(vConnection, proApp.DB.ConnectionString).HasError(vRet.SBErr)

            If Not vRet.HasError Then

                Select Case priParams.EditState
                    Case pnuDataBaseOperation.pniDataBaseOperationUpdate
                        ' Updates the row named by EditNumericID. On failure, the GoTo leaves the
                        ' Using block, so the connection is still disposed.
                        If clsBProduction.UpdateYleLetter(priParams.EditNumericID,
                                                     txtCode.Text,
                                                     txtDefinition.Text,
                                                     txtUnit.Text,
                                                     vConnection).HasError(vRet.SBErr) Then
                            GoTo Virhe_Exit
                        End If

                        Dim vIDCurrent As Integer = priParams.EditNumericID

                    Case pnuDataBaseOperation.pniDataBaseOperationInsert

                        ' The new row is linked to ProductionLibraryID, and ReturnValue carries
                        ' the new row's ID.
                        With clsBProduction.InsertYleLetter(priParams.ProductionLibraryID,
                                                    txtCode.Text,
                                                    txtDefinition.Text,
                                                    txtUnit.Text,
                                                    vConnection)
                            If _
                            Not .HasError(vRet.SBErr) Then
                                Dim vIDCurrent As Integer = .ReturnValue
                            Else
                                GoTo Virhe_Exit
                            End If
                        End With
                End Select

            End If
        End Using

' Shared exit, reached on success as well as after a failure.
Virhe_Exit:
        Return vRet
    End Function

#End Region

#Region "Buttons"

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click

        GoBack()

    End Sub

    ''' <summary>
    ''' The list page gets the same library type and ID, so it reopens on the library the user came
    ''' from.
    ''' </summary>
    Private Sub GoBack()

        Dim vP As New clsUIProductionLetter
        vP.ProductionLibraryType = priParams.ProductionLibraryType
        vP.SelectedProductionLibraryID = priParams.ProductionLibraryID


        proApp.UIS.puCTFParameters.ParametriSivuAseta(enuKontrolliLomakeTyyppi.eniProductionLetter, vP, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, enuKontrolliLomakeTyyppi.eniProductionLetter)

    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click

        CheckAndSave()

    End Sub

    ''' <summary>
    ''' Tarkastetaan tiedot ja tallennetaan ne
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckAndSave(Optional vAddNew As Boolean = False)

        ' HasError means an exception. ReturnValue False means a check failed, and
        ' CheckInformation has already written its message, so nothing more is shown here.
        With CheckInformation()
            If Not .HasError Then
                If .ReturnValue Then

                    With Save()
                        If Not .HasError() Then

                            ' A plain save returns to the list. Save-and-new clears the boxes and
                            ' stays on this form in insert mode.
                            If vAddNew = False Then
                                GoBack()
                            Else
                                EmptyFields()
                            End If

                        Else
                            proApp.UIS.puMainForm.VirheNayta(.SBErr)
                        End If
                    End With

                End If
            Else
                proApp.UIS.puMainForm.VirheNayta(.SBErr)
            End If

        End With


    End Sub

    Private Sub EmptyFields()
        txtCode.Text = ""
        txtDefinition.Text = ""
        txtUnit.Text = ""
        txtCode.Focus()
    End Sub

    Private Function CheckInformation() As SBFunctionResult(Of Boolean)

        Dim vRet As New SBFunctionResult(Of Boolean)
        ' Starts as valid, and each failing check sets it to False.
        vRet.ReturnValue = True

        Try

            ' The trim rejects a code made only of spaces: "  " trims to length 0.
            If Len(Trim(txtCode.Text)) = 0 Then
                txtCode.Focus()
                vRet.ReturnValue = False
                proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00001").ToString)
            End If

            ' The database is queried only when the code passed the blank check.
            If Not vRet.HasError AndAlso vRet.ReturnValue Then

                Using vEntities As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                    ' Counts other rows in the same library that have this code, leaving out the
                    ' row being edited. When editing row 7 with code "A", row 7 is excluded, so
                    ' keeping "A" passes, but another row with "A" fails. The comparison uses the
                    ' untrimmed text.
                    If (From l In vEntities.YleLitterarivi Where l.YleLitteranimikkeisto_ID = priParams.ProductionLibraryID And l.Tunnus = txtCode.Text And l.ID <> priParams.EditNumericID).Count <> 0 Then
                        txtCode.Focus()
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00004").ToString)
                        vRet.ReturnValue = False
                    End If

                End Using

            End If


        Catch ex As System.Exception
            vRet.SBErr.SetError(ex)
        End Try

        Return vRet
    End Function

    Private Sub cmdSaveNew_Click(sender As Object, e As EventArgs) Handles cmdSaveNew.Click

        ' The flag is saved before saving, so it survives into later requests and
        ' ReturnDefaultButton picks save-and-new.
        priParams.SaveAndAddNewUsed = True

        SaveParameters(VMY_PAGE)

        ' Swaps the CSS classes so save-and-new is shown as the active button.
        cmdSaveNew.CssClass = "SBButtonAct"
        cmdSave.CssClass = "SBButton"

        CheckAndSave(True)

    End Sub

#End Region

End Class
