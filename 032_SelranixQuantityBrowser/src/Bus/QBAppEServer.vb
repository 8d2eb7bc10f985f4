' Adds a SessionStateChanged event to the framework's event server, fired by calling
' OnSessionStateChanged. The navigator goes straight to the base class.
Namespace Bus

Public Class QBAppEServer(Of MyNavigatorType)
    Inherits Talnotec.AppFramework.Silverlight.SBAppEServer(Of MyNavigatorType)

#Region "events"

    Public Event SessionStateChanged()

#End Region

    Public Sub New(ByVal voNavigator As MyNavigatorType)
        MyBase.New(voNavigator)
    End Sub

    Public Sub OnSessionStateChanged()
        RaiseEvent SessionStateChanged()
    End Sub

End Class
End Namespace
