Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace iLinkProjectActivate

    ''' <summary>
    ''' The list of licences that could not be activated, as the service's reply carries it.
    ''' </summary>
    <System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfCiNotFreeLicense", [Namespace]:="http://www.talnotec.fi/", ItemName:="ciNotFreeLicense"),
     System.SerializableAttribute()>
    Public Class ArrayOfCiNotFreeLicense
        Inherits System.Collections.Generic.List(Of ciNotFreeLicense)
    End Class

    ''' <summary>
    ''' Message-wrapped request of ReturnActivationCode: the body element is named after the operation.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class ReturnActivationCodeRequest

        ''' <summary>
        ''' With IsWrapped False, no wrapper element is added, and this member's Name supplies the
        ''' body element named after the operation. As the only member it is serialized at Order 0.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ReturnActivationCode", [Namespace]:="http://www.talnotec.fi/", Order:=0)>
        Public Body As ReturnActivationCodeRequestBody

        ''' <summary>
        ''' Leaves Body as Nothing; the serializer sets it when a message is read.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ReturnActivationCodeRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' Message-wrapped reply of ReturnActivationCode.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class ReturnActivationCodeResponse

        ''' <summary>
        ''' The reply body element is named ReturnActivationCodeResponse, in the same namespace as
        ''' the request.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ReturnActivationCodeResponse", [Namespace]:="http://www.talnotec.fi/", Order:=0)>
        Public Body As ReturnActivationCodeResponseBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ReturnActivationCodeResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://www.talnotec.fi/")>
    Public Class ReturnActivationCodeResponseBody

        ''' <summary>
        ''' EmitDefaultValue False leaves a Nothing result out of the serialized body instead of
        ''' writing it as nil, so a reader gets Nothing when the element is absent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public ReturnActivationCodeResult As ReturnActivationCodeResult

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal ReturnActivationCodeResult As ReturnActivationCodeResult)
            MyBase.New
            Me.ReturnActivationCodeResult = ReturnActivationCodeResult
        End Sub
    End Class

End Namespace
