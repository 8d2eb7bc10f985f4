Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Server

''' <summary>
''' Adds group, library and ownership fields to the members inherited from ProjectBase.
''' </summary>
Public Class ProjectBasicData
    Inherits ProjectBase

    <Display(Order:=4)> _
    Public Property ProjectGroup As String

    ' Refers to the YLE DB library id chosen by the user when creating the project. 
    Public Property YleLibraryID As String

    Public Property IsOwner As Boolean

End Class
