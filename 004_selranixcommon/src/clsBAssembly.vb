' Deletes the templates stored under one calculation ID, using a connection and transaction passed
' in by the caller. The building element path runs three steps in order. It collects the MaaraRivi
' IDs that have an MRSijainti row with a RaErittely_ID, deletes the Rakenne rows, and then deletes
' only those collected MaaraRivi rows. The component path deletes every MaaraRivi row for the ID.
' Each step reports through an SBFunctionResult, and a failure stops the remaining steps.
Imports talnotec.Common
Imports talnotec.Common.Bus
Imports talnotec.Common.Bus.SBFormat
Imports talnotec.Common.Bus.SBYle
Imports talnotec.db
Imports talnotec.db.SBDB
Imports System.Data.SqlClient
Imports System.Text

Public Class clsBAssembly

    ''' <summary>
    ''' Selects which deletion path DeleteAssemblyTemplates runs.
    ''' </summary>
    Public Enum AssemblyTypeEnum
        BUILDINGELEMENT
        COMPONENT
    End Enum
    ''' <summary>
    ''' The value returned is the result of the last step that ran. A type outside the two enum
    ''' members matches no case, so the fresh result is returned with its default ReturnValue of
    ''' False.
    ''' </summary>
    Public Shared Function DeleteAssemblyTemplates(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction,
                                               ByVal vCalculationID As Integer, ByVal vAssemblyType As AssemblyTypeEnum) As SBFunctionResult(Of Boolean)
        '
        ' Deliting assembly template from several tables
        ' [in] vCalculationID - component ID wich is deleted
        ' [out] - function result Boolean Value 
        '
        Dim voFunk As New SBFunctionResult(Of Boolean)

        Select Case vAssemblyType
            Case AssemblyTypeEnum.BUILDINGELEMENT
                ' Does nothing if component have reference to rakenne -table... components cannot be removed if
                ' they are contained in building element
                Dim voCompIDStringFunction As SBFunctionResult(Of String) = GetComponentWhereQuantityFromBE(voConnection, voTrans, vCalculationID)
                ' If the ID lookup fails, nothing has been deleted yet, so the result is returned
                ' before either delete runs.
                If voCompIDStringFunction.HasError(voFunk.SBErr) Then
                    Return voFunk
                End If

                ' Deleting Building element template
                voFunk = DeleteBuildingElement(voConnection, voTrans, vCalculationID)
                If voFunk.HasError Then
                    Return voFunk
                End If

                ' Deleting MR-template
                voFunk = DeleteComponentWithoutQuantity(voConnection, voTrans, vCalculationID, voCompIDStringFunction.ReturnValue)
                If voFunk.HasError Then
                    Return voFunk
                End If

            Case AssemblyTypeEnum.COMPONENT
                ' deleting MR-template
                voFunk = DeleteComponent(voConnection, voTrans, vCalculationID)
                If voFunk.HasError Then
                    Return voFunk
                End If

        End Select

        '

        Return voFunk

    End Function

    ''' <summary>
    ''' Builds the IDs into one string by passing the running value, each ID and the ", " separator
    ''' to YLEYhdistaMJ. When no row matches, ReturnValue stays Nothing, and
    ''' DeleteComponentWithoutQuantity then deletes nothing.
    ''' </summary>
    Private Shared Function GetComponentWhereQuantityFromBE(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vCalculationID As Integer) As SBFunctionResult(Of String)
        '
        ' component ID will go id table MaaraRivi but it has reference to MRSijainti-> those cannot be
        ' deleted since may contain quantities
        Dim voFunk As New SBFunctionResult(Of String)

        Dim voFunkRecord As SBFunctionResult(Of SqlDataReader)
        Dim voDR As SqlDataReader

        '
        voFunkRecord = FillDataReader("SELECT ID FROM MaaraRivi " _
                                            & "WHERE Alakohde_ID = " _
                                            & BusToSQL_Long(vCalculationID) _
                                            & " AND ID IN (SELECT MaaraRivi_ID FROM MRSijainti WHERE RaErittely_ID IS NOT NULL AND MRSijainti.MaaraRivi_ID = MaaraRivi.ID)",
                                            voConnection,
                                            voTrans)
        '
        If voFunkRecord.HasError(voFunk.SBErr) Then
            ' On a failed query there is no reader to close, so the result is returned straight
            ' away.
            Return voFunk
        End If
        '
        voDR = voFunkRecord.ReturnValue
        '
        While voDR.Read
            ' The ID column goes through RecoToBus_Int and is then turned into text, so only
            ' digits reach the later SQL.
            voFunk.ReturnValue = YLEYhdistaMJ(voFunk.ReturnValue, RecoToBus_Int(voDR.Item("ID")).ToString, ", ")
        End While
        '
        voDR.Close()
        voDR = Nothing
        voFunkRecord = Nothing

        '
        Return voFunk

    End Function
    ''' <summary>
    ''' Deletes every MaaraRivi row for the ID without checking MRSijainti, unlike the building
    ''' element path.
    ''' </summary>
    Private Shared Function DeleteComponent(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vCalculationID As Integer) As SBFunctionResult(Of Boolean)
        Dim voFunk As New SBFunctionResult(Of Boolean)
        Dim vsSql As New StringBuilder
        '
        vsSql.Append("DELETE * FROM MaaraRivi WHERE Alakohde_ID = ")
        vsSql.Append(BusToSQL_Int(vCalculationID))
        '
        Dim voStrFunct As SBFunctionResult(Of Long) = SQLExecute(vsSql.ToString, voConnection, voTrans)
        ' ReturnValue mirrors whether SQLExecute reported an error; the number of rows affected is
        ' not used.
        If Not voStrFunct.HasError(voFunk.SBErr) Then
            voFunk.ReturnValue = True
        Else
            voFunk.ReturnValue = False
        End If
        '
        Return voFunk
    End Function
    Private Shared Function DeleteComponentWithoutQuantity(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction,
                                                      ByVal vCalculationID As Integer, ByVal vMRIDWhere As String) As SBFunctionResult(Of Boolean)
        '
        Dim voFunk As New SBFunctionResult(Of Boolean)
        Dim vsSql As New StringBuilder
        '
        ' Deleting Component templates but not their quantities
        If Not IsNothing(vMRIDWhere) AndAlso vMRIDWhere.Length > 0 Then
            vsSql.Append("DELETE * FROM MaaraRivi WHERE Alakohde_ID = ")
            vsSql.Append(BusToSQL_Int(vCalculationID))
            vsSql.Append(" AND ID IN (")
            vsSql.Append(vMRIDWhere)
            ' Rows are limited to the listed IDs; a row that also has a quantity of its own (an
            ' MRSijainti row not from a building element) stays.
            vsSql.Append(") AND ID NOT IN (SELECT MaaraRivi_ID FROM MRSijainti WHERE RaErittely_ID IS NULL AND MaaraRivi_ID = MaaraRivi.ID)")
            '
            Dim voStrFunct As SBFunctionResult(Of Long) = SQLExecute(vsSql.ToString, voConnection, voTrans)
            If Not voStrFunct.HasError(voFunk.SBErr) Then
                voFunk.ReturnValue = True
            Else
                voFunk.ReturnValue = False
            End If
        Else
            voFunk.ReturnValue = True
        End If

        vsSql = Nothing
        '
        Return voFunk
    End Function
    ''' <summary>
    ''' Deletes all Rakenne rows for the calculation ID. It runs before the MaaraRivi delete, so a
    ''' failure here leaves MaaraRivi untouched.
    ''' </summary>
    Private Shared Function DeleteBuildingElement(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vCalculationID As Integer) As SBFunctionResult(Of Boolean)
        Dim voFunk As New SBFunctionResult(Of Boolean)
        Dim vsSql As New StringBuilder
        '
        ' Deleting Building element templates
        vsSql.Append("DELETE * FROM Rakenne WHERE Alakohde_ID = ")
        vsSql.Append(BusToSQL_Int(vCalculationID))
        '
        Dim voStrFunct As SBFunctionResult(Of Long) = SQLExecute(vsSql.ToString, voConnection, voTrans)
        If Not voStrFunct.HasError(voFunk.SBErr) Then
            voFunk.ReturnValue = True
        Else
            voFunk.ReturnValue = False
        End If

        '
        Return voFunk
    End Function
End Class
