Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' One criterion of a report: its ID, type (ReportCriteriaType), default value and the value the
''' user gave. ReportCriteriaID and ReportID form the key. The client mirror is
''' Server.Report.ReportCriteria.
''' </summary>
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Report")>
Public Class ReportCriteria
    Implements IEntityWithRelationships

    <DataMember(), Key()>
    Public Property ReportCriteriaID As String

    <DataMember(), Key()>
    Public Property ReportID As String

    <DataMember()>
    Public Property Name As String

    <DataMember()>
    Public Property CriteriaType As Short

    <DataMember()>
    Public Property DefaultValue As String

    <DataMember()>
    Public Property Required As Boolean

    <DataMember()>
    Public Property ToolTipText As String

    <DataMember()>
    Public Property UserValue As String

    Private _relationships As RelationshipManager

    ''' <summary>
    ''' Lets the criteria stand in the report's EntityCollection.
    ''' </summary>
    Private ReadOnly Property RelationshipManager As RelationshipManager Implements IEntityWithRelationships.RelationshipManager
        Get
            If _relationships Is Nothing Then _relationships = RelationshipManager.Create(Me)
            Return _relationships
        End Get
    End Property

End Class
