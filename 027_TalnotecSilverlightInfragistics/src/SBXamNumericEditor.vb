' Subclasses the Infragistics numeric editor and adds no members or overrides; its constructor
' only calls the base constructor, so it behaves as the base editor does.
Imports Infragistics.Controls.Editors

Public Class SBXamNumericEditor
    Inherits XamNumericEditor

#Region " Constants "

#End Region

#Region " Attributes "

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Properties "
#End Region

#Region " Methods "
#End Region

#Region " Support Methods "

#End Region

End Class
