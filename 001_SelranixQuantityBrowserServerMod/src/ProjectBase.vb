' Holds the fields common to all project records: the key, number, version and name, in display
' order 0 to 3. The KnownType attributes let data-contract serializers accept QBProjectInfo and
' BudgetProjectInfo where ProjectBase is declared.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Runtime.Serialization

<KnownType(GetType(QBProjectInfo))>
<KnownType(GetType(BudgetProjectInfo))>
Public Class ProjectBase

    <Key>
    <Display(Order:=0)>
    Public Property ProjectID As Integer 'ProjectInfo.ID/ QBDB.ProjectInfo.AdditionalNumber

    <Display(Order:=1)>
    Public Property ProjectNumber As String

    <Display(Order:=2)>
    Public Property Version As String

    <Display(Order:=3)>
    Public Property Name As String

End Class
