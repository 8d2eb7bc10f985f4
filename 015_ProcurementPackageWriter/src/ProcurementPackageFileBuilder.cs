/*
 * Converts the procurement tasks of a project model into a serializable XML object model and
 * writes it to a file. WriteProcurementPackageFile first has FillProcurementTasks copy every task
 * and its rows into a dsProcumentTasksXML, then stamps a version and hands the result to
 * SerializeToXml. Serialization failures and bad arguments come back inside a Result through
 * SetException rather than as thrown exceptions. The fill step has no try block, so a null in the
 * model surfaces as an exception to the caller, which ProcurementPackageWriter.Write catches.
 */
using System;
using System.Xml;
using System.Xml.Serialization;

namespace ProcurementPackageWriter
{
    public class ProcurementPackageFileBuilder
    {
        private const string ProcurementTaskRowTypeComponent = "COMPONENT";
        /// <summary>
        /// Compared against each row's Type in FillProcurementTasks; only rows whose Type equals
        /// this value get their sales quantity and sales unit copied.
        /// </summary>
        private const string ProcurementTaskRowTypeItem = "ITEM";

        public ProcurementPackageFileBuilder()
        {
        }

        /// <summary>
        /// Needs a model whose ServerConnection.Project and ProcurementTaskDictionary are
        /// populated. Returns the fill Result when it is not OK, otherwise the serialization
        /// Result.
        /// </summary>
        public Altalin.Models.Result WriteProcurementPackageFile(Altalin.Models.Project.ProjectModel projectModel, string fileName)
        {
            Altalin.Models.Result vReturn = new Altalin.Models.Result();
            dsProcumentTasksXML procurementTasks = new dsProcumentTasksXML();
            //fill procurement tasks in xml model
            vReturn = FillProcurementTasks(projectModel, ref procurementTasks);
            // The version is stamped and the file written only when filling reports OK, so a
            // failed fill leaves no file on disk.
            if (vReturn.ResultType == Altalin.Enumerations.ResultType.OK)
            {
                procurementTasks.VersionInfo = new VersionInfo();
                // The format version written into every file is fixed at 1.
                procurementTasks.VersionInfo.ProcurementTasksXMLVersion = 1;
                vReturn = SerializeToXml(procurementTasks, fileName);
            }
            return vReturn;
        }

        private Altalin.Models.Result FillProcurementTasks(Altalin.Models.Project.ProjectModel projectModel, ref dsProcumentTasksXML procurementTasks)
        {
            Altalin.Models.Result vReturn = new Altalin.Models.Result();
            // The currency is read once from the project's calculation currency and stamped on
            // every task, because the tasks carry no currency of their own.
            string vCurrency = projectModel.ServerConnection.Project.CalculationCurrency.ToString();
            int i = 0;

            // The array is sized to the dictionary count and i advances once per value, so output
            // order follows the dictionary's enumeration order. An empty dictionary gives a
            // zero-length array, and a file with no tasks is still written.
            procurementTasks.ProcurementTask = new ProcurementTask[projectModel.ProcurementTaskDictionary.Count];
            foreach (Altalin.Models.Project.ProcurementTask procurementTask in projectModel.ProcurementTaskDictionary.Values)
            {
                procurementTasks.ProcurementTask[i] = new ProcurementTask();
                procurementTasks.ProcurementTask[i].ProcurementTaskType = procurementTask.Type;
                procurementTasks.ProcurementTask[i].ProcurementTaskCode = procurementTask.Code;
                procurementTasks.ProcurementTask[i].ProcurementTaskName = procurementTask.Name;
                procurementTasks.ProcurementTask[i].ProcurementTaskDescription = procurementTask.Description;
                procurementTasks.ProcurementTask[i].ProcurementTaskQuantity = procurementTask.Quantity;
                procurementTasks.ProcurementTask[i].ProcurementTaskUnit = procurementTask.UnitDefinition.UnitCode;
                // Only Total_Cost is copied from the estimated and planned price objects; no other
                // cost parts reach the file.
                procurementTasks.ProcurementTask[i].ProcurementTaskEstimatedPrice = procurementTask.EstimatedPrice.Total_Cost;
                procurementTasks.ProcurementTask[i].ProcurementTaskPlannedPrice = procurementTask.PlannedPrice.Total_Cost;
                procurementTasks.ProcurementTask[i].ProcurementTaskCurrency = vCurrency;
                procurementTasks.ProcurementTask[i].ProcurementTaskSchedule = new ProcurementTaskSchedule();
                procurementTasks.ProcurementTask[i].ProcurementTaskSchedule.ConstructionStartDate = procurementTask.ConstructionStartDate;
                procurementTasks.ProcurementTask[i].ProcurementTaskSchedule.ConstructionEndDate = procurementTask.ConstructionEndDate;

                // Sized to TaskRows.Count and filled by rowIndex in the same enumeration, so every
                // slot is assigned.
                procurementTasks.ProcurementTask[i].ProcurementTaskRows = new ProcurementTaskRow[procurementTask.TaskRows.Count];

                int rowIndex = 0;
                foreach (Altalin.Models.Project.ProcurementTaskRow taskRow in procurementTask.TaskRows.Values)
                {
                    procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex] = new ProcurementTaskRow();
                    procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowType = taskRow.Type;
                    procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowCode = taskRow.Code;
                    procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowName = taskRow.Name;
                    procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowQuantity = taskRow.Quantity;
                    procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowUnit = taskRow.UnitDefinition.UnitCode;
                    procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowPricePerUnit = taskRow.CostPerUnit.CostPerUnit;

                    // This is an ordinal, case-sensitive string comparison, so a row typed "item"
                    // does not match and its sales fields are left unassigned.
                    if (taskRow.Type == ProcurementTaskRowTypeItem)
                    {
                        procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowSalesQuantity = taskRow.SalesQuantity;
                        procurementTasks.ProcurementTask[i].ProcurementTaskRows[rowIndex].ProcurementTaskRowSalesUnit = taskRow.SalesUnitDefinition;
                    }

                    rowIndex += 1;
                }
                i += 1;
            }

            // The Result is returned as constructed, so errors in this method show up only as
            // exceptions, not through the Result.
            return vReturn;
        }

        /// <summary>
        /// Serializes any object by its runtime type. A null object, or a null or empty file name,
        /// is reported as an exception in the Result and no file is opened.
        /// </summary>
        private Altalin.Models.Result SerializeToXml(object @object, string vFileName)
        {
            Altalin.Models.Result vReturn = new Altalin.Models.Result();

            if (@object != null)
            {
                if (!string.IsNullOrEmpty(vFileName))
                {
                    try
                    {
                        // UTF8Encoding(false) writes UTF-8 without a byte order mark. A file
                        // already at the path is overwritten, and the using block disposes the
                        // writer even when serialization throws.
                        using (XmlTextWriter vXmlTextWriter = new XmlTextWriter(vFileName, new System.Text.UTF8Encoding(false)))
                        {
                            // The serializer is built from the runtime type, so the XML element
                            // names come from the dsProcumentTasksXML model classes.
                            XmlSerializer vXmlSerializer = new XmlSerializer(@object.GetType());
                            vXmlSerializer.Serialize(vXmlTextWriter, @object);
                            vXmlTextWriter.Flush();
                            vXmlTextWriter.Close();
                        }
                        // OK is set only after the writer has closed, so any exception above skips
                        // it.
                        vReturn.ResultType = Altalin.Enumerations.ResultType.OK;
                    }
                    catch (Exception ex)
                    {
                        // The exception is stored in the Result instead of being rethrown.
                        vReturn.SetException(ref ex);
                    }
                }
                else
                {
                    // Reached when the file name is null or empty.
                    Exception vException = new ArgumentNullException("object can't be null in Serialize");
                    vReturn.SetException(ref vException);
                }
            }
            else
            {
                // Reached when the object to serialize is null.
                Exception vException = new ArgumentNullException("object can't be null in Serialize");
                vReturn.SetException(ref vException);
            }

            return vReturn;
        }
    }
}
