' Declares the SOAP contract for a single activation-code operation, along with a set of result
' codes. A caller passes a ReturnActivationCodeRequest to ReturnActivationCode and gets a
' ReturnActivationCodeResponse back in one synchronous call. pniResult is a data-contract enum
' that serializers map by member name within the service namespace.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace iLinkProjectActivate
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://www.talnotec.fi/", ConfigurationName:="iLinkProjectActivate.iLinkProjectActivateSoap")>  _
    Public Interface iLinkProjectActivateSoap
        
        ''' <summary>
        ''' The service dispatches requests by matching this Action string, so it must stay
        ''' identical to the action of the service's operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.talnotec.fi/ReturnActivationCode", ReplyAction:="*")>  _
        Function ReturnActivationCode(ByVal request As GalteDor.iLinkProjectActivate.ReturnActivationCodeRequest) As GalteDor.iLinkProjectActivate.ReturnActivationCodeResponse
    End Interface
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="pniResult", [Namespace]:="http://www.talnotec.fi/")>  _
    Public Enum pniResult As Integer
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        eniOK = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        eniCompanyOrLicenseWrong = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        enuNotEnoughFreeLicenses = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        enuServerError = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        eniNoProgramsSelected = 4
    End Enum
End Namespace
