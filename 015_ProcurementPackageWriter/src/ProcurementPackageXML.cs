/*
 * Defines the classes that XmlSerializer maps to the procurement package XML, with no namespace.
 * The root element holds repeated ProcurementTask elements and one VersionInfo, while VersionInfo
 * and ProcurementTaskSchedule each wrap values typed as object. Each property only reads or writes
 * its backing field, with no checks, so whatever a caller assigns is serialized as it is.
 */
using System.Xml.Serialization;

// The root and the two small element classes of the procurement package XML, in the style of the xsd
// output in ProcurementPackageXML.Designer.cs (which holds ProcurementTask and ProcurementTaskRow).

namespace ProcurementPackageWriter
{
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class dsProcumentTasksXML {

        /// <summary>
        /// Each entry is written as its own ProcurementTask element directly under the root, with
        /// no wrapping array element.
        /// </summary>
        private ProcurementTask[] procurementTaskField;

        /// <summary>
        /// Written as a VersionInfo child element named after the property, and left out of the
        /// output when null.
        /// </summary>
        private VersionInfo versionInfoField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("ProcurementTask")]
        public ProcurementTask[] ProcurementTask {
            get {
                return this.procurementTaskField;
            }
            set {
                this.procurementTaskField = value;
            }
        }

        /// <remarks/>
        public VersionInfo VersionInfo {
            get {
                return this.versionInfoField;
            }
            set {
                this.versionInfoField = value;
            }
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class VersionInfo {

        /// <summary>
        /// Typed as object, so XmlSerializer writes an xsi:type attribute naming the runtime type
        /// of the value, and callers must cast what they read back.
        /// </summary>
        private object procurementTasksXMLVersionField;

        /// <remarks/>
        public object ProcurementTasksXMLVersion {
            get {
                return this.procurementTasksXMLVersionField;
            }
            set {
                this.procurementTasksXMLVersionField = value;
            }
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class ProcurementTaskSchedule {

        /// <summary>
        /// Both dates are typed as object like the version value, so each takes whatever runtime
        /// type the writer assigns.
        /// </summary>
        private object constructionStartDateField;

        private object constructionEndDateField;

        /// <remarks/>
        public object ConstructionStartDate {
            get {
                return this.constructionStartDateField;
            }
            set {
                this.constructionStartDateField = value;
            }
        }

        /// <remarks/>
        public object ConstructionEndDate {
            get {
                return this.constructionEndDateField;
            }
            set {
                this.constructionEndDateField = value;
            }
        }
    }
}
