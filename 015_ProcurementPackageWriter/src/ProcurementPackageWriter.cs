/*
 * Adapts ProcurementPackageFileBuilder to the host's plug-in and file-writer interfaces. The host
 * first calls GenerateProjectModelOutput to store the model and Connect to store the file name,
 * then calls Write, which passes both to the builder. Write reads whatever the fields hold at that
 * moment, so calling it before the other two hands nulls to the builder. Most plug-in properties
 * return fixed values, and Active is the only setting that can be changed.
 */
using System;
using System.Drawing;
using System.Text;
using Altalin.Models;
using Altalin.Models.Connection;
using Altalin.Models.Project;

namespace ProcurementPackageWriter
{
    public class ProcurementPackageWriter : Altalin.Interfaces.IAdvancedFileWriter, Altalin.WriterAdapter.Interfaces.Content.IProjectModelWriter, Altalin.WriterAdapter.Interfaces.Configuration.IProcurementPackageWriter
    {
        /// <summary>
        /// Assigned only by GenerateProjectModelOutput and read by Write.
        /// </summary>
        private ProjectModel oProjectModel;
        /// <summary>
        /// Assigned by Connect before the name is validated, so a failed Connect with an empty name
        /// still replaces an earlier value.
        /// </summary>
        private string sFileName;
        /// <summary>
        /// Backing field for Active; starts as true.
        /// </summary>
        private bool bActive_ProcurementPackageWriter = true;

        #region " Constants "
        private const string SOURCE = "Procurement Package 1.0 Writer";
        #endregion

        #region " IProjectModelWriter Implemetation "
        /// <summary>
        /// Only keeps the model reference for Write and does no conversion here, so the returned
        /// Result is always a fresh one.
        /// </summary>
        public Altalin.Models.Result GenerateProjectModelOutput(ref ProjectModel TheModel)
        {
            oProjectModel = TheModel;
            return new Altalin.Models.Result();
        }
        #endregion

        #region " IPlugInContent Implemetation "
        public Type TypeObject
        {
            get
            {
                return GetType();
            }
        }

        public bool Enabled
        {
            get
            {
                return true;
            }
        }

        public string GUID
        {
            get
            {
                return "8930F59A-35D4-4A38-B578-B89793C1E299";
            }
        }

        public string ProductName
        {
            get
            {
                return SOURCE;
            }
        }

        public string DeveloperKey
        {
            get
            {
                return "DEVELOPER_KEY_PLACEHOLDER";
            }
        }

        public string Name(string Locale)
        {
            return "XML";
        }

        public string Description(string Locale)
        {
            return "Writes procurement packages into Altalin xml file format.";
        }

        public Icon Icon
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Activation depends only on whether the license grants the AdvancedFileWriter option. The
        /// enum value is cast to int because the license looks options up by right number.
        /// </summary>
        public bool Activate(ref Altalin.Configuration.License MainLicense)
        {
            return MainLicense.GetLicenseOptionByRightNumber((int)Altalin.Configuration.License.OptionRights.AdvancedFileWriter);
        }

        /// <summary>
        /// Runs the full Connect, so testing also stores the file name as a side effect; only the
        /// result fields are copied across.
        /// </summary>
        public TestConnectionResult TestConnection(ref ConnectionBase TheConnection)
        {
            TestConnectionResult vReturn = new TestConnectionResult();
            ConnectionResult vConnectionResult = Connect(ref TheConnection);

            vReturn.ResultType = vConnectionResult.ResultType;
            vReturn.ErrorDescription = vConnectionResult.ErrorDescription;
            vReturn.ErrorDetails = vConnectionResult.ErrorDetails;
            vReturn.ErrorNumber = vConnectionResult.ErrorNumber;
            vReturn.ErrorSource = vConnectionResult.ErrorSource;

            return vReturn;
        }

        public ConnectionResult Connect(ref ConnectionBase TheConnection)
        {
            ConnectionResult vReturn = new ConnectionResult();

            // A null connection also fails this type test and gets the incorrect-type error.
            if (!(TheConnection is FileConnection))
            {
                //Estaria mal, la conexion suministrada no es correcta.
                vReturn.ResultType = Altalin.Enumerations.ResultType.Failed;
                vReturn.ErrorSource = SOURCE;
                vReturn.ErrorDescription = "Incorrect connection type";
            }
            else
            {
                //Correcta, comprueba restantes.
                sFileName = ((FileConnection)TheConnection).FileName;
                if (string.IsNullOrEmpty(sFileName))
                {
                    vReturn.ResultType = Altalin.Enumerations.ResultType.Failed;
                    vReturn.ErrorSource = SOURCE;
                    vReturn.ErrorDescription = "Missing file name";
                }
                else
                {
                    //No se comprueban restantes
                    vReturn.ResultType = Altalin.Enumerations.ResultType.OK;
                }
            }

            return vReturn;
        }

        /// <summary>
        /// Any exception from the builder, such as one from a null model, becomes a Failed Result
        /// tagged with SOURCE. Results the builder returns without throwing keep their own fields.
        /// </summary>
        public Altalin.Models.Result Write()
        {
            Altalin.Models.Result vReturn = new Altalin.Models.Result();
            ProcurementPackageFileBuilder vWriter = new ProcurementPackageFileBuilder();

            try
            {
                vReturn = vWriter.WriteProcurementPackageFile(oProjectModel, sFileName);
            }
            catch (Exception ex)
            {
                vReturn.ResultType = Altalin.Enumerations.ResultType.Failed;
                vReturn.ErrorSource = SOURCE;
                vReturn.SetException(ref ex);
            }

            return vReturn;
        }

        public Altalin.Models.Result Disconnect()
        {
            // Nothing is held open, because SerializeToXml closes its writer itself, so
            // disconnecting always reports OK.
            return new ConnectionResult() { ResultType = Altalin.Enumerations.ResultType.OK };
        }

        public bool FileAskOverwrite
        {
            get
            {
                return true;
            }
        }

        public string FileDefaultExtension
        {
            get
            {
                return "xml";
            }
        }

        public string get_FileTypeFilter(string Locale)
        {
            return "(*.xml)|*.xml";
        }

        /// <summary>
        /// The builder does not read this property; it writes with its own UTF-8 encoding and no
        /// byte order mark.
        /// </summary>
        public Encoding FileEncondig
        {
            get
            {
                return Encoding.UTF8;
            }
        }
        #endregion

        /// <summary>
        /// Settable by the host; nothing else in this class reads the flag.
        /// </summary>
        public bool Active
        {
            get
            {
                return bActive_ProcurementPackageWriter;
            }
            set
            {
                bActive_ProcurementPackageWriter = value;
            }
        }

        public bool IsOption
        {
            get
            {
                return true;
            }
        }
    }
}
