Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' An error entry that pairs a description with the server URL it concerns. It is logged as an
    ''' ErrorItem and is never merged.
    ''' </summary>
    Public Class ServerError
        Inherits BaseItem

        ''' <summary>
        ''' Protected so subclasses can read the URL. It is set once, in the constructor.
        ''' </summary>
        Protected sServerURL As String

        Public Sub New(ByVal ErrorDescription As String, _
                       ByVal ServerURL As String, _
                       ByVal Sender As String)
            MyBase.New(ErrorDescription, _
                       Sender, _
                       EventLogItemType.ErrorItem)
            sServerURL = ServerURL
        End Sub

        Public ReadOnly Property ErrorDescription() As String
            Get
                ' The description is the text handed to the base constructor, so this returns the
                ' inherited sText.
                Return sText
            End Get
        End Property
        Public ReadOnly Property ServerURL() As String
            Get
                Return sServerURL
            End Get
        End Property

        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides ReadOnly Property Text() As String
            Get
                ' Replaces the base text with two lines, for example "Server URL = X" followed by
                ' "Error Description = Y".
                Return "Server URL = " & sServerURL & vbNewLine & _
                        "Error Description = " & sText
            End Get
        End Property
    End Class

End Namespace
