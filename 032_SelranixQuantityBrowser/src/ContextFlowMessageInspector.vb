' Adds the current session and, when they are set, the current project and letter library as HTTP
' headers on every outgoing WCF client request. The values come from the shared module variables
' CurrentSessionID, CurrentProjectID and CurrentLetterLibraryID. They are read at send time, so
' whatever is set before a call goes out with that call. The interface members only forward to
' public wrappers that hold the logic, and the reply hook does nothing.
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Dispatcher

Public Class ContextFlowMessageInspector
    Implements IClientMessageInspector
#Region "IClientMessageInspector Members"

    Public Function xIClientMessageInspector_BeforeSendRequest(ByRef request As System.ServiceModel.Channels.Message, ByVal channel As System.ServiceModel.IClientChannel) As Object
        ' Requires the outgoing message to already carry an HttpRequestMessageProperty, because
        ' its Headers collection is written directly.
        Dim reqProp As HttpRequestMessageProperty = CType(request.Properties(HttpRequestMessageProperty.Name), HttpRequestMessageProperty)
        ' The session header is written on every request, even while CurrentSessionID is still
        ' Nothing.
        reqProp.Headers("SessionID") = CurrentSessionID
        ' Optional IDs are sent only when present; CStr gives plain decimal text, so a project ID
        ' of 42 becomes the header value "42".
        If CurrentProjectID IsNot Nothing Then
            reqProp.Headers("ProjectID") = CStr(CurrentProjectID.Value)
        End If
        If CurrentLetterLibraryID IsNot Nothing Then
            reqProp.Headers("LetterLibraryID") = CStr(CurrentLetterLibraryID.Value)
        End If

        ' No correlation state is needed, so AfterReceiveReply receives Nothing.
        Return Nothing
    End Function

    Private Function System_ServiceModel_Dispatcher_IClientMessageInspector_BeforeSendRequest(ByRef request As System.ServiceModel.Channels.Message, ByVal channel As System.ServiceModel.IClientChannel) As Object Implements System.ServiceModel.Dispatcher.IClientMessageInspector.BeforeSendRequest
        Return xIClientMessageInspector_BeforeSendRequest(request, channel)
    End Function


    Public Sub xIClientMessageInspector_AfterReceiveReply(ByRef reply As System.ServiceModel.Channels.Message, ByVal correlationState As Object)
    End Sub

    Private Sub System_ServiceModel_Dispatcher_IClientMessageInspector_AfterReceiveReply(ByRef reply As System.ServiceModel.Channels.Message, ByVal correlationState As Object) Implements System.ServiceModel.Dispatcher.IClientMessageInspector.AfterReceiveReply
        xIClientMessageInspector_AfterReceiveReply(reply, correlationState)
    End Sub

#End Region

End Class
