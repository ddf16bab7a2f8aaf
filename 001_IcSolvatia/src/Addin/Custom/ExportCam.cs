/*
 * Writes one CAM .ini file for each selected CNC part of a CAD scene into the configured output
 * folder, and reports the result in a message box. Export filters the elements and picks a
 * subfolder for each one from the document name and product label. It optionally clears each
 * subfolder once, then calls ExportCamfile, which builds the file name and path and asks
 * CreatWoodLabCAMIni for the content. CreatWoodLabCAMIni temporarily changes the part's names,
 * remarks, BOM fields and border data so the OKEQuery instance produces the ini text, then
 * restores them in a finally block. The CNC sequence list filled by Export is read by
 * ExportCamfile to number file names.
 */
using IcSolvatia.Addin.Configuration;
using interop.ICApiIronCAD;
using OKEQuery;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using static IcSolvatia.Addin.Configuration.Serializer;

namespace IcSolvatia.Addin.Custom
{
    public partial class ExportCam
    {
        private string m_DialogTilteVersion;
        private IcSolvatiaConfiguration m_IcSolvatiaConfiguration;
        /// <summary>
        /// DialogTitle shows the file version and MinorRevision, the low 16 bits of the assembly
        /// revision; for example, revision 65541 gives build 5. m_CncSequenceList starts empty so
        /// ExportCamfile can read it even when numbering is off.
        /// </summary>
        public ExportCam(IcSolvatiaConfiguration icSolvatiaConfiguration)
        {
            m_OKEQuery = new OKEQuery.OKEQuery();

            m_IcSolvatiaConfiguration = icSolvatiaConfiguration;
            string fileversion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion;
            string buildversion = Assembly.GetExecutingAssembly().GetName().Version.MinorRevision.ToString();
            m_DialogTilteVersion = "[v" + fileversion + " build " + buildversion + "]";
            m_CncSequenceList = new List<IZElement>();
        }

        public string DialogTitle
        {
            get { return IcSolvatia.Addin.Properties.Resources.SolvaTia + " " + m_DialogTilteVersion; }
        }
        /// <summary>
        /// elementList[0] is read before the try block, so an empty list throws to the caller
        /// instead of showing a message box. iFolderNameKeep holds the document file name without
        /// extension, for example Kitchen for Kitchen.ics. iFolderName is reassigned per element
        /// and carries its value over to the next element.
        /// </summary>
        public void Export(List<IZElement> elementList)
        {
            bool exportSucces = true;
            int exportCounter = 0;
            int exportCounterError = 0;
            StringBuilder exportPathFiles = new StringBuilder();

            FileInfo camFile = null;
            MessageBoxIcon messageBoxIcon = MessageBoxIcon.None;
            FileInfo fileInfo = new FileInfo(elementList[0].OwningDoc.Name);
            String iFolderName = fileInfo.Name.Substring(0, fileInfo.Name.Length - fileInfo.Extension.Length);
            String iFolderNameKeep = iFolderName;
            try
            {
                // When numbering is on, the sequence list is rebuilt from the document of the
                // first element; ExportCamfile numbers each file by its position in this list.
                if (m_IcSolvatiaConfiguration.CncSequenceNumber)
                {
                    m_CncSequenceList.Clear();
                    m_CncSequenceList = Utilities.CreateGetCncSequneceNumberList((IZSceneDoc)elementList[0].OwningDoc, m_IcSolvatiaConfiguration.CalroniaCncIds);
                }
                List<string> exportedDirectory = new List<string>();
                foreach (IZElement element in elementList)
                {
                    if (element.Type == eZElementType.Z_ELEMENT_PART || element.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                    {
                        bool isCncElement = Utilities.IsCalroniaCncElement(element, m_IcSolvatiaConfiguration.CalroniaCncIds);
                        OKEQuery.OKEQuery.JalsarioElementType jalsarioElementType = m_OKEQuery.getJalsarioElementType(element);
                        // An element is exported only if it is a CNC element by the configured
                        // ids; when ExportSmartPanelsOnly is set, it must also have the CNC
                        // operation or CNC edge banding operation type.
                        if (((jalsarioElementType == OKEQuery.OKEQuery.JalsarioElementType.CNC_OPERATION || jalsarioElementType == OKEQuery.OKEQuery.JalsarioElementType.CNC_EDGEBANDING_OPERATION) && m_IcSolvatiaConfiguration.ExportSmartPanelsOnly) && isCncElement
                            || !m_IcSolvatiaConfiguration.ExportSmartPanelsOnly && isCncElement)
                        {
                            string productLabel = String.Empty;
                            int productId = Utilities.GetParentProductId(element);
                            productLabel = Utilities.GetParentProductLabel(element);
                            // A product with no label but a positive id gets the label id_1 and
                            // that label as its folder, e.g. id 12 gives 12_1, whatever the
                            // subfolder settings. Otherwise the two flags choose: both on gives
                            // document\label while the current folder name is non-empty, else the
                            // document name; only CreateSubfolders gives the document name; only
                            // CreateProductLabelSubfolders gives the label; neither gives no
                            // subfolder.
                            if (String.IsNullOrEmpty(productLabel) && productId > 0)
                            {
                                productLabel = string.Format("{0}_1", productId);
                                iFolderName = Utilities.ReplaceInvalidfileCharacters(productLabel) ?? "";
                            }
                            else if (m_IcSolvatiaConfiguration.CreateSubfolders && m_IcSolvatiaConfiguration.CreateProductLabelSubfolders && !String.IsNullOrEmpty(iFolderName))//i.
                            {
                                iFolderName = iFolderNameKeep + "\\" + Utilities.ReplaceInvalidfileCharacters(productLabel);
                            }
                            else if (m_IcSolvatiaConfiguration.CreateSubfolders && m_IcSolvatiaConfiguration.CreateProductLabelSubfolders && String.IsNullOrEmpty(iFolderName)) //ii.
                            {
                                iFolderName = (iFolderNameKeep ?? "");
                            }
                            else if (m_IcSolvatiaConfiguration.CreateSubfolders && !m_IcSolvatiaConfiguration.CreateProductLabelSubfolders)//iii.
                            {
                                iFolderName = (iFolderNameKeep ?? "");
                            }
                            else if (!m_IcSolvatiaConfiguration.CreateSubfolders && m_IcSolvatiaConfiguration.CreateProductLabelSubfolders)//iv.
                            {
                                iFolderName = Utilities.ReplaceInvalidfileCharacters(productLabel) ?? "";
                            }
                            else if (!m_IcSolvatiaConfiguration.CreateSubfolders && !m_IcSolvatiaConfiguration.CreateProductLabelSubfolders) //v.
                            {

                                iFolderName = String.Empty;
                            }

                            if (m_IcSolvatiaConfiguration.ClearExportDirecory && !String.IsNullOrEmpty(iFolderName))
                            {
                                // Clear each output subfolder only once, so files exported into it before are kept.
                                string outputDirectory = string.Format(CultureInfo.CurrentCulture, "{0}\\{1}\\", m_IcSolvatiaConfiguration.IniOutputPath, iFolderName);
                                if (!exportedDirectory.Exists(x => x == outputDirectory))
                                {
                                    Utilities.ClearExportDirectory(outputDirectory);
                                    exportedDirectory.Add(outputDirectory);
                                }
                            }

                            // ExportCamfile returns null on any failure, which counts as an error.
                            // A success adds the path relative to IniOutputPath: with output path
                            // D:\Out, the file D:\Out\Kitchen\Door.ini is listed as
                            // \Kitchen\Door.ini.
                            camFile = ExportCamfile(element, iFolderName, productLabel, m_IcSolvatiaConfiguration);
                            if (camFile != null)
                            {
                                exportCounter++;
                                exportPathFiles.AppendLine(camFile.FullName.Substring(m_IcSolvatiaConfiguration.IniOutputPath.Length, camFile.FullName.Length - m_IcSolvatiaConfiguration.IniOutputPath.Length));
                            }
                            else
                            {
                                exportSucces = false;
                                exportCounterError++;
                            }
                        }
                    }
                }
                System.Windows.Forms.Application.UseWaitCursor = false;
                string dialogMessage = string.Empty;
                // A single failed element switches the report to the error message with the error
                // count; the success message lists the count, the output path and the relative
                // file list.
                if (exportSucces)
                {
                    dialogMessage = string.Format(IcSolvatia.Addin.Properties.Resources.ExportSuccesfully, exportCounter, "\r\n" + m_IcSolvatiaConfiguration.IniOutputPath + "\\", exportPathFiles.ToString());
                    messageBoxIcon = MessageBoxIcon.Information;


                }
                else
                {
                    dialogMessage = string.Format(IcSolvatia.Addin.Properties.Resources.ExportCAMError, exportCounterError);
                    messageBoxIcon = MessageBoxIcon.Exclamation;
                }
                MessageBox.Show(dialogMessage, DialogTitle, MessageBoxButtons.OK, messageBoxIcon);

            }
            catch (Exception ex)
            {
                // messageBoxIcon is still None unless the exception comes after it was set.
                MessageBox.Show(ex.Message, DialogTitle, MessageBoxButtons.OK, messageBoxIcon);
            }
        }
        List<IZElement> m_CncSequenceList;

        /// <summary>
        /// Copys and update element for WoodLab properties depending on condition fulfillment
        /// Writes CAM ini file into memory
        /// </summary>
        /// <param name="izElement">IZElement</param>
        /// <returns>StringBuilder</returns>
        private StringBuilder CreatWoodLabCAMIni(IZElement izElement)
        {
            // fixToolSequences maps a child's Id to its name before renaming, so the finally block
            // can put the name back.
            StringBuilder CamContent = null;
            System.Collections.Generic.Dictionary<int, string> fixToolSequences = new System.Collections.Generic.Dictionary<int, string>();

            try
            {
                IZPart izPart = (IZPart)izElement;

                // The BOM number and description are saved here because the child loop overwrites
                // them; the finally block restores them.
                var defPartNumber = izPart.BOMPartNumber;
                var defDescription = izPart.BOMDescription;

                // Reset the OKE ids so that the item gets updated.
                Utilities.SetCustomParameter(izElement, "OKE_ID", String.Empty);
                Utilities.SetCustomParameter(izElement, "OKE_IDCODE", String.Empty);
                Utilities.SetOkeNOTForExport(izElement, m_IcSolvatiaConfiguration);

                // PanelInfo reads the panel's edge and border data; the category, materials and
                // thicknesses saved below are written back as border info after an overdimensioned
                // export.
                PanelInfo panelInfo = new PanelInfo(izElement, m_OKEQuery);

                string[] edgeBandCodes = new string[4];
                for (int i = 0; i < panelInfo.EdgeBandCodes.Length; i++)
                {
                    if (i < 4)
                    {
                        edgeBandCodes[i] = panelInfo.EdgeBandCodes[i];
                    }
                }
                string[] edgeBandMaterials = new string[4];
                for (int i = 0; i < panelInfo.EdgeBandMaterials.Length; i++)
                {
                    if (i < 4)
                    {
                        edgeBandCodes[i] = panelInfo.EdgeBandMaterials[i];
                    }
                }

                string edgeBandCategorie = panelInfo.EdgeBandCategorie;
                string[] edgeBandMaterialsTemp = new string[4];
                edgeBandMaterialsTemp = panelInfo.EdgeBandMaterials;
                double[] edgeBandThicknessenTemp = new double[4];
                edgeBandThicknessenTemp = panelInfo.EdgeBandThicknesses;

                //Overdimension 
                bool isOverdimensioned = false;
                int childCount = 0;
                string[] strings_SmartRemarks = new string[5];
                string izelementName = izElement.Name;
                try
                {
                    // An overdimensioned panel gets its border info cleared with empty four-entry
                    // arrays for the export, and the flag makes the finally block write the saved
                    // values back. Other panels get OKE_IDCODE from CreateEdgeCode instead.
                    if (panelInfo.OverDimensionLength > 0 || panelInfo.OverDimensionWidth > 0)
                    {
                        string[] stringArrayOverdimensionCode = new string[4];
                        double[] doubleArrayOverdimensionCode = new double[4];
                        m_OKEQuery.setJalsarioPanelBorderInfo(izElement, string.Empty, stringArrayOverdimensionCode, stringArrayOverdimensionCode, doubleArrayOverdimensionCode, panelInfo.BorderReferenceSide);
                        isOverdimensioned = true;
                    }
                    else
                    {
                        string edgeCode = Utilities.CreateEdgeCode(izElement);
                        Utilities.SetCustomParameter(izElement, "OKE_IDCODE", edgeCode);

                    }

                    // childCount is kept so the finally block walks the same range of children; it
                    // stays 0 when there are no children.
                    if (izElement.GetChildrenCount() > 0)
                    {
                        object basicElement;
                        IZElement child;
                        ZArray zArry = izElement.GetChildrenZArray();
                        zArry.Count(out childCount);

                        for (int i_child = 0; i_child < childCount; i_child++)
                        {
                            zArry.Get(i_child, out basicElement);
                            child = basicElement as IZElement;
                            string name = child.Name;

                            string mat = string.Empty;
                            // The BOM description and part number are set to the material name and
                            // element name on every pass, so after the loop they hold the same
                            // values however many children there are.
                            izElement.GetMaterialNameProperty(out mat);
                            izPart.BOMDescription = mat;
                            izPart.BOMPartNumber = izElement.Name;

                            // Subtracting extrudes whose name starts with "|" are exported as drills
                            if (child.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE
                               && child.Name.StartsWith("|")
                               && ((IZFeature)child).OperationType == eZOperationType.Z_SUBTRACT
                                )
                            {
                                child.Name = "HWDrill" + child.Name;
                            }


                            // Remove the fixed tool sequence code from the name to avoid duplicated operations;
                            // the original name is restored after the ini content is created
                                if (child.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE
                                && child.Name.ToLower().Contains("|"+m_IcSolvatiaConfiguration.FixToolSequensCode.ToLower() + "_")
                                && ((IZFeature)child).OperationType == eZOperationType.Z_SUBTRACT)
                            {
                      
                                // Stores the child's name as it stands at this point under its Id.
                                // The rename keeps the text before the first |, drops that | and
                                // the four characters after it, then adds | back; for example
                                // Slot|ABCD_Cut becomes Slot|_Cut.
                                fixToolSequences.Add(child.Id, child.Name);
                                int index = child.Name.IndexOf("|");
                                string temp = child.Name.Substring(0, index);
                                temp += "|" + child.Name.Substring(index + 5, child.Name.Length - index - 5);
                                child.Name = temp;
                                // ProcessOKE_IDCODE is called with the fix tool sequence code once
                                // for each renamed child.
                                Utilities.ProcessOKE_IDCODE(izElement, m_IcSolvatiaConfiguration.FixToolSequensCode);
                            }
                        }
                    }

                    // Line breaks in the remarks break the link between the CAM file and the stock panel,
                    // so they are removed while the ini content is created
                    strings_SmartRemarks[0] = Utilities.GetCustomParameter(izElement, "ictb_CuttingRemarks");
                    strings_SmartRemarks[1] = Utilities.GetCustomParameter(izElement, "ictb_EdgingRemarks");
                    strings_SmartRemarks[2] = Utilities.GetCustomParameter(izElement, "ictb_CncRemarks");
                    if (!String.IsNullOrEmpty(strings_SmartRemarks[0]))
                        Utilities.SetCustomParameter(izElement, "ictb_CuttingRemarks", strings_SmartRemarks[0].Replace("\r\n", String.Empty));

                    if (!String.IsNullOrEmpty(strings_SmartRemarks[1]))
                        Utilities.SetCustomParameter(izElement, "ictb_EdgingRemarks", strings_SmartRemarks[1].Replace("\r\n", String.Empty));

                    if (!String.IsNullOrEmpty(strings_SmartRemarks[2]))
                        Utilities.SetCustomParameter(izElement, "ictb_CncRemarks", strings_SmartRemarks[2].Replace("\r\n", String.Empty));

                    // Remove invalid characters to avoid problems
                    izElement.Name = Utilities.ReplaceInvalidfileCharacters(izelementName);

                    // The element name was cleaned of invalid file characters just above only for
                    // this call; the finally block puts the saved name back.
                    CamContent = m_OKEQuery.CreateIniContent(izElement);
                }
                finally
                {
                    // Runs even when CreateIniContent throws. It restores the element name, the
                    // BOM fields, the renamed fixed-sequence children, the non-empty remarks and,
                    // for overdimensioned panels, the border info.
                    izElement.Name = izelementName;

                    izPart.BOMDescription = defDescription;
                    izPart.BOMPartNumber = defPartNumber;

                    if (fixToolSequences.Count > 0)
                    {
                        // Children are fetched again by index and matched by Id against the
                        // dictionary, so each renamed child gets back the name stored for it.
                        for (int i_child = 0; i_child < childCount; i_child++)
                        {
                            object temp;
                            izElement.GetChildrenZArray().Get(i_child, out temp);
                            IZElement child = temp as IZElement;

                            foreach (System.Collections.Generic.KeyValuePair<int, string> keyValue in fixToolSequences)
                            {
                                if (keyValue.Key == child.Id)
                                {
                                    child.Name = keyValue.Value;
                                    break;
                                }
                            }
                        }
                    }

                    // Only remarks that were non-empty were changed, so only those are written
                    // back.
                    if (!String.IsNullOrEmpty(strings_SmartRemarks[0]))
                        Utilities.SetCustomParameter(izElement, "ictb_CuttingRemarks", strings_SmartRemarks[0]);

                    if (!String.IsNullOrEmpty(strings_SmartRemarks[1]))
                        Utilities.SetCustomParameter(izElement, "ictb_EdgingRemarks", strings_SmartRemarks[1]);

                    if (!String.IsNullOrEmpty(strings_SmartRemarks[2]))
                        Utilities.SetCustomParameter(izElement, "ictb_CncRemarks", strings_SmartRemarks[2]);

                    if (isOverdimensioned)
                    {
                        m_OKEQuery.setJalsarioPanelBorderInfo(izElement, edgeBandCategorie, edgeBandMaterialsTemp, edgeBandMaterialsTemp, edgeBandThicknessenTemp, panelInfo.BorderReferenceSide);
                    }
                }

                fixToolSequences.Clear();

                return CamContent;
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one. It returns CamContent,
                // which is still null if CreateIniContent was not reached.
                MessageBox.Show((ex.InnerException ?? ex).Message);
                return CamContent;
            }
        }

        private static void AddText(FileStream fileStream, string value)
        {
            if (fileStream == null)
            {
                throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, IcSolvatia.Addin.Properties.Resources.FileNotFound, fileStream.Name.ToString(CultureInfo.CurrentCulture)));
            }
            // Tabs become four spaces. GetBytes writes no byte-order mark even though the encoding
            // is created with one, so the file starts directly with the text.
            string newValue = value.Replace("\t", "    ");
            byte[] info = new UTF8Encoding(true).GetBytes(newValue);
            fileStream.Write(info, 0, info.Length);
        }

        /// <summary>
        /// Returns the written file or null. Null comes from rejected content or from any
        /// exception, which is first shown in a message box.
        /// </summary>
        private FileInfo ExportCamfile(IZElement izElement, string productSubFolder, string productLabel, IcSolvatiaConfiguration icSolvatiaConfiguration)
        {
            FileInfo camFile = null;
            try
            {
                string camPathFile = string.Empty;
                string camFileExtention = ".ini";
                FileInfo icadDocumentFileInfo = new FileInfo(izElement.OwningDoc.Name);

                string camFilePath = string.Empty;
                // An empty subfolder writes straight into IniOutputPath. Otherwise spaces and
                // invalid MPR characters in the subfolder are replaced first, with the same
                // settings as the file name below. Export passes the field's configuration object,
                // so the parameter and m_IcSolvatiaConfiguration agree there.
                if (string.IsNullOrEmpty(productSubFolder))
                {
                    camFilePath = string.Format(CultureInfo.CurrentCulture, "{0}\\", icSolvatiaConfiguration.IniOutputPath);
                }
                else
                {


                    if (!string.IsNullOrEmpty(icSolvatiaConfiguration.ReplaceWhiteSpaceChar))
                    {
                        productSubFolder = productSubFolder.Replace(" ", icSolvatiaConfiguration.ReplaceWhiteSpaceChar);
                    }

                    if (!string.IsNullOrEmpty(m_IcSolvatiaConfiguration.ReplaceInvalidMprChar))
                    {
                        productSubFolder = Utilities.StripInvalidMprCharactersFileName(productSubFolder, m_IcSolvatiaConfiguration.ReplaceInvalidMprChar);
                    }

                    camFilePath = string.Format(CultureInfo.CurrentCulture, "{0}\\{1}\\", icSolvatiaConfiguration.IniOutputPath, productSubFolder);
                }

                if (!Directory.Exists(camFilePath))
                {
                    Directory.CreateDirectory(camFilePath);
                }

                // The file is named and filled from the master linked element, not the selected
                // one; the sequence number is still looked up by the selected element's Id.
                IZElement masterNestedElement = Utilities.GetMasterLinkedElement(izElement);
                string camFileName = masterNestedElement.Name;


                if (icSolvatiaConfiguration.UseProductLabel && !string.IsNullOrEmpty(productLabel))
                {
                    camFileName = productLabel + "_" + camFileName;
                }

                camFileName = Utilities.ReplaceInvalidfileCharacters(camFileName);

                if (!string.IsNullOrEmpty(icSolvatiaConfiguration.ReplaceWhiteSpaceChar))
                {
                    camFileName = camFileName.Replace(" ", icSolvatiaConfiguration.ReplaceWhiteSpaceChar);
                }

                if (!string.IsNullOrEmpty(m_IcSolvatiaConfiguration.ReplaceInvalidMprChar))
                {
                    camFileName = Utilities.StripInvalidMprCharactersFileName(camFileName, m_IcSolvatiaConfiguration.ReplaceInvalidMprChar);
                }

                StringBuilder camFileSb = null;
                // The number is the one-based position in m_CncSequenceList, padded to at least
                // two digits: the third entry gives 03_Door. An element not in the list gets 00.
                if (m_IcSolvatiaConfiguration.CncSequenceNumber)
                {
                    int itemCounter = 0;
                    for (int iCounter = 0; iCounter < m_CncSequenceList.Count; iCounter++)
                    {
                        if (m_CncSequenceList[iCounter].Id == izElement.Id)
                        {
                            itemCounter = iCounter + 1;
                            break;
                        }
                    }
                    camFileName = string.Format("{0:00}" + "_{1}", itemCounter, camFileName);
                }


                // UseCadId adds the master element's Id, e.g. Door_4711.ini instead of Door.ini.
                if (m_IcSolvatiaConfiguration.UseCadId)
                {
                    camPathFile = string.Format(CultureInfo.CurrentCulture, "{0}{1}_{2}{3}", camFilePath, camFileName, masterNestedElement.Id, camFileExtention);
                }
                else
                {
                    camPathFile = string.Format(CultureInfo.CurrentCulture, "{0}{1}{2}", camFilePath, camFileName, camFileExtention);
                }

                // An existing file is deleted before the content is built, so a failed build
                // leaves no old file behind.
                if (File.Exists(camPathFile))
                {
                    File.Delete(camPathFile);
                }


                camFileSb = CreatWoodLabCAMIni(masterNestedElement);

                // Content is rejected when it is null or when its lower-cased text contains the
                // LicenseNotFound resource string; no file is created then.
                if (camFileSb == null || camFileSb.ToString().ToLower().Contains(IcSolvatia.Addin.Properties.Resources.LicenseNotFound))
                {
                    camFile = null;
                }
                else
                {
                    using (FileStream fileStream = File.Create(camPathFile))
                    {
                        if (camFileSb != null)
                        {
                            AddText(fileStream, camFileSb.ToString());
                        }
                    }

                    camFile = new FileInfo(camPathFile);
                }
            }
            catch (IOException ex)
            {
                MessageBox.Show(ex.Message);
                return null;

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return null;
            }
            return camFile;
        }
    }
}
