/*
 * Supplies the licensing metadata for components marked with UltraLicenseAttribute. A static
 * constructor builds a fixed table of product entries from the version text, and the
 * LicensedWithProducts override hands that table to the base attribute class. The type initializer
 * runs once, so every attribute instance shares the same table, and nothing in this class changes
 * the table afterwards.
 */
namespace Infragistics.WebUI.Shared
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// AttributeUsage restricts this attribute to classes. The constructor below is internal and
    /// passes the component name unchanged to the base constructor, so only code in this assembly
    /// can apply the attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    internal sealed class UltraLicenseAttribute : UltraLicenseAttributeBase
    {
        // Fields
        private static readonly UltraProductInfoBase[] products;

        // Methods
        static UltraLicenseAttribute()
        {
            // The version text is parsed at run time into its parts, and only Major (11) and Minor
            // (1) are used below.
            Version version = new Version("11.1.20111.2064");
            // The parts are narrowed to byte before being passed to each product entry; 11 and 1
            // both fit without loss.
            byte majorVersion = (byte) version.Major;
            byte minorVersion = (byte) version.Minor;
            // With Major 11 and Minor 1, this gives 11 * 3 + 1 = 34, then minus 0x1f (31) gives 3,
            // then plus 11 gives 14.
            int num2 = (((majorVersion * 3) + minorVersion) - 0x1f) + 11;
            // Format "00" pads to at least two digits, so 14 becomes "14" and a result of 7 would
            // become "07". This suffix goes after the first code prefix of each product pair.
            string str = num2.ToString("00");
            // The second suffix is three less than the first: 14 - 3 = 11, which formats as "11".
            num2 -= 3;
            string str2 = num2.ToString("00");
            // Every entry in the table gets this same product type, the same true flag and the
            // same two version bytes. Only the name, the path string, the code and the GUID differ
            // between entries.
            ProductType type = ProductType.Desktop;
            // There are 28 entries, grouped by product name. Each path and GUID pair appears
            // twice: once with a code made from one prefix plus str (for example "9111" + "14" =
            // "911114"), and once with a different prefix plus str2 (for example "5201" + "11" =
            // "520111"). Callers see the entries in the order they are listed here.
            products = new UltraProductInfoBase[] { new UltraProductInfo("NetAdvantage Ultimate", @"Infragistics\NetAdvantage\CLR2x", "9111" + str, new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Ultimate", @"Infragistics\NetAdvantage\CLR3x", "9111" + str, new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Ultimate", @"Infragistics\NetAdvantage\CLR4x", "9111" + str, new Guid("{FF3F5058-C056-4108-A51A-C46E7473A380}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Ultimate", @"Infragistics\NetAdvantage\CLR2x", "5201" + str2, new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Ultimate", @"Infragistics\NetAdvantage\CLR3x", "5201" + str2, new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Ultimate", @"Infragistics\NetAdvantage\CLR4x", "5201" + str2, new Guid("{FF3F5058-C056-4108-A51A-C46E7473A380}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for ASP.NET", @"Infragistics\NetAdvantage\Net\Self\ASP.NET\CLR2x", "4711" + str, new Guid("{DF412E84-7A79-4c9c-A778-D9A721DE2D2F}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for ASP.NET", @"Infragistics\NetAdvantage\Net\Self\ASP.NET\CLR3x", "4711" + str, new Guid("{2504C93F-93A5-49bb-812A-4F8C9E339616}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for ASP.NET", @"Infragistics\NetAdvantage\Net\Self\ASP.NET\CLR4x", "4711" + str, new Guid("{35F6F8BC-92E0-4FC2-93DA-1542E20F423F}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for ASP.NET", @"Infragistics\NetAdvantage\Net\Self\ASP.NET\CLR2x", "2611" + str2, new Guid("{DF412E84-7A79-4c9c-A778-D9A721DE2D2F}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for ASP.NET", @"Infragistics\NetAdvantage\Net\Self\ASP.NET\CLR3x", "2611" + str2, new Guid("{2504C93F-93A5-49bb-812A-4F8C9E339616}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for ASP.NET", @"Infragistics\NetAdvantage\Net\Self\ASP.NET\CLR4x", "2611" + str2, new Guid("{35F6F8BC-92E0-4FC2-93DA-1542E20F423F}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for .NET", @"Infragistics\NetAdvantage\Net\CLR2x", "9211" + str, new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for .NET", @"Infragistics\NetAdvantage\Net\CLR3x", "9211" + str, new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for .NET", @"Infragistics\NetAdvantage\Net\CLR2x", "5311" + str2, new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage for .NET", @"Infragistics\NetAdvantage\Net\CLR3x", "5311" + str2, new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Select", @"Infragistics\NetAdvantage\Net\Full\CLR2x", "9311" + str, new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Select", @"Infragistics\NetAdvantage\Net\Full\CLR3x", "9311" + str, new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Select", @"Infragistics\NetAdvantage\Net\Full\CLR4x", "9311" + str, new Guid("{0EAA6A3D-8E4F-40DA-9876-6BFAC3C9659D}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Select", @"Infragistics\NetAdvantage\Net\Full\CLR2x", "5411" + str2, new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Select", @"Infragistics\NetAdvantage\Net\Full\CLR3x", "5411" + str2, new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Select", @"Infragistics\NetAdvantage\Net\Full\CLR4x", "5411" + str2, new Guid("{0EAA6A3D-8E4F-40DA-9876-6BFAC3C9659D}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Web Client", @"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR2x", "9411" + str, new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Web Client", @"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR3x", "9411" + str, new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Web Client", @"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR4x", "9411" + str, new Guid("{A6864099-FAEB-4D9F-BE75-B88B4BF1423F}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Web Client", @"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR2x", "5511" + str2, new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Web Client", @"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR3x", "5511" + str2, new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"), true, type, majorVersion, minorVersion), new UltraProductInfo("NetAdvantage Web Client", @"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR4x", "5511" + str2, new Guid("{A6864099-FAEB-4D9F-BE75-B88B4BF1423F}"), true, type, majorVersion, minorVersion) };
        }

        // Constructors
        internal UltraLicenseAttribute(string componentName) : base(componentName)
        {
        }


        // Properties
        public override UltraProductInfoBase[] LicensedWithProducts
        {
            // The getter returns the static array itself rather than a copy, so every caller and
            // every attribute instance works with the same array object.
            get
            {
                return products;
            }
        }
    }
}
