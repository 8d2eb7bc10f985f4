Imports System.Runtime.CompilerServices
Imports Infragistics
Imports Infragistics.Controls.Grids
Imports System.Linq.Expressions


Namespace Extensions
Public Module FilterOperandCollectionExtensions

    <Extension()> _
    Public Sub SBSetNumericEditorFilters(ByVal voOperands As FilterOperandCollection)
        ' Every method here clears the collection first, so it holds only the operands listed
        ' afterwards.
        voOperands.Clear()

        voOperands.Add(New EqualsOperand)
        voOperands.Add(New NotEqualsOperand)
        voOperands.Add(New GreaterThanOperand)
        voOperands.Add(New GreaterThanOrEqualOperand)
        voOperands.Add(New LessThanOperand)
        voOperands.Add(New LessThanOrEqualOperand)

    End Sub

    ''' <summary>
    ''' Aggiunge alla collection degli operatori per le colonne con editor 
    ''' numerici le versioni aggiornate degli operatori.
    ''' Questo per fornire le stesse identiche funzionalità di ricerca 
    ''' inforamtiva.
    ''' <paramref name="voOperands">Collection a qui aggiungere gli operatori</paramref>
    ''' <paramref name="vRoundingDecimals">Specifica se è necessario arrotondare.
    ''' Valori &lt; 0 indicano non arrotondare. Utile se in cfg la ricerca informativa 
    ''' deve gestire le sole colonne con editor numerico direttamente nel datagrid</paramref>
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()> _
    Public Sub SBSetTalnotecNumericEditorFilters(Of T)(ByVal voOperands As FilterOperandCollection, ByVal vKey As String, Optional vRoundingDecimals As Integer = -1)
        ' Key names the property read on each row of type T. vRoundingDecimals is passed unchanged
        ' to all six operands; a negative value means no rounding.
        voOperands.Clear()

        voOperands.Add(New SBNumericEditorEquals(Of T)(vKey, vRoundingDecimals))
        voOperands.Add(New SBNumericEditorNotEquals(Of T)(vKey, vRoundingDecimals))
        voOperands.Add(New SBNumericEditorGreaterThan(Of T)(vKey, vRoundingDecimals))
        voOperands.Add(New SBNumericEditorGreaterOrEquals(Of T)(vKey, vRoundingDecimals))
        voOperands.Add(New SBNumericEditorLesserThan(Of T)(vKey, vRoundingDecimals))
        voOperands.Add(New SBNumericEditorLesserOrEquals(Of T)(vKey, vRoundingDecimals))

    End Sub

    <Extension()> _
    Public Sub SBSetSBDateColumnFilters(ByVal voOperands As FilterOperandCollection)
        voOperands.Clear()

        voOperands.Add(New EqualsOperand)
        voOperands.Add(New NotEqualsOperand)
        voOperands.Add(New GreaterThanOperand)
        voOperands.Add(New GreaterThanOrEqualOperand)
        voOperands.Add(New LessThanOperand)
        voOperands.Add(New LessThanOrEqualOperand)

    End Sub

    ''' <summary>
    ''' Rimuove dalla collection gli operatori non supportati dalla classe DDS
    ''' </summary>
    ''' <remarks></remarks>
    <Extension()>
    Public Sub SBRemoveFilterOperandsNotSupportedByDDS(operands As FilterOperandCollection)
        'The DDS does not support CONTAINS,DOES_NOT_CONTAIN,ENDS_WITH,DOES_NOT_END_WITH,MATCHES and DOES_NOT_MATCH 
        'operators so these must be removed
        Dim operandsToRemove = (From s As FilterOperand In operands Where (s.ComparisonOperatorValue() = ComparisonOperator.DoesNotContain OrElse s.ComparisonOperatorValue() = ComparisonOperator.DoesNotEndWith OrElse s.ComparisonOperatorValue() = ComparisonOperator.DoesNotStartWith)).ToArray()

        For Each operand As FilterOperand In operandsToRemove
            operands.Remove(operand)
        Next
    End Sub

End Module
End Namespace
