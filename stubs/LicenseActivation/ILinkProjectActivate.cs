// Stand-in for the licence activation web service: it always refuses.
// The admin site's licences page (029 ctfLicenses) sends company, licence key, user name and a request code to
// ReturnActivationCode and saves a licence only when Result is eniOK. This stand-in holds no licences: it answers
// eniCompanyOrLicenseWrong when the company or key is missing and enuNotEnoughFreeLicenses otherwise, never with
// an activation code. Namespace, SOAPAction (namespace + operation name, document/literal) and the reply element
// order (Result, NotActivatedList, ActivationCode) are those the 029 proxy (iLinkProjectActivate/Reference*.vb)
// expects.
using System.Collections.Generic;
using System.Web.Services;

namespace LicenseActivation
{
    public enum pniResult
    {
        eniOK = 0,
        eniCompanyOrLicenseWrong = 1,
        enuNotEnoughFreeLicenses = 2,
        enuServerError = 3,
        eniNoProgramsSelected = 4
    }

    public class ciNotFreeLicense
    {
        public string Program;
        public int Right;
    }

    public class ReturnActivationCodeResult
    {
        public pniResult Result;
        public List<ciNotFreeLicense> NotActivatedList;
        public string ActivationCode;
    }

    [WebService(Namespace = "http://www.talnotec.fi/")]
    [WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
    public class ILinkProjectActivate : WebService
    {
        [WebMethod]
        public ReturnActivationCodeResult ReturnActivationCode(string vCompany, string vLicenseKey, string vUserName, string vCode)
        {
            var oResult = new ReturnActivationCodeResult();
            if (string.IsNullOrWhiteSpace(vCompany) || string.IsNullOrWhiteSpace(vLicenseKey))
                oResult.Result = pniResult.eniCompanyOrLicenseWrong;
            else
                // No licence is held here, so none is free for any program.
                oResult.Result = pniResult.enuNotEnoughFreeLicenses;
            return oResult;
        }
    }
}
