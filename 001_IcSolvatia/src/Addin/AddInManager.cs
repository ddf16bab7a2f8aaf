using IcSolvatia.Addin.Configuration;
using IcSolvatia.Addin.Custom;
using IcSolvatia.Addin.Properties;
using IcSolvatia.Custom;
using interop.ICApiIronCAD;
using Microsoft.Win32;
using OKEQuery;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Application = System.Windows.Forms.Application;

namespace IcSolvatia.Addin
{
    /// <summary>
    /// COM registration identity for the host. The GUID and ProgId are what the host stores to find
    /// this add-in, so changing either one makes it a different add-in.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("7EF3E52C-A529-4C61-82CE-B997471770DD")]
    [ClassInterface(ClassInterfaceType.None)]
    [ProgId("IcSolvaTia.Addin.AddInManager")]
    [ComVisible(true)]
    public class AddInManager : IZAddinServer
    {
        private ZAddinSite zAddinSite;
        private IZBaseApp m_IronCADApp;
        private ZCommandHandler addOnButtonPanelManager;
        private ZCommandHandler addOnButtonConvertToPanel;
        private ZCommandHandler addOnButtonLibrary;
        private ZCommandHandler addOnButtonApplyDrill;
        private ZCommandHandler addOnButtonRemoveDrill;
        private ZCommandHandler addOnButtonUpdatePatterns;
        private ZCommandHandler addOnButtonCamExport;
        private ZCommandHandler addOnButtonHWDrill;
        private ZCommandHandler addOnComboCadTool;
        private IZRibbonComboBox izRibbonCadTool1;
        private bool m_ValidSolvatiaIntegration = true;
        private int m_CadToolSelected = 1;
        private bool m_IncludeAssembly = true;
        private int m_ApplicationVersion;
        private IcSolvatia.Addin.Configuration.ConfigurationLocation m_ConfigurationLocation;
        private IcSolvatia.Addin.Configuration.IcSolvatiaConfiguration m_IcSolvatiaConfiguration;
        private IcSolvatia.Addin.Configuration.CadToolConfiguration m_CadToolConfiguration;

        /// <summary>
        /// Reads the location configuration first, because both the Solvatia and the CAD tool
        /// configurations are built from that location object.
        /// </summary>
        public AddInManager()
        {
            try
            {
                // Any failure while reading the three files is reported in a native message box
                // and the constructor still returns, so the configuration fields that were not
                // reached stay null.
                m_ConfigurationLocation = new ConfigurationLocation();
                m_ConfigurationLocation.ReadConfigurationFile();
                m_IcSolvatiaConfiguration = new IcSolvatiaConfiguration(m_ConfigurationLocation);
                m_IcSolvatiaConfiguration.ReadConfigurationFile();             
                m_CadToolConfiguration = new CadToolConfiguration(m_ConfigurationLocation);
                m_CadToolConfiguration.ReadConfigurationFile();
                m_ValidSolvatiaIntegration = true;              
            }
            catch (Exception exc)
            {
                string message = string.Format(CultureInfo.CurrentCulture, Resources.UnknownError, exc.Message);

                // IntPtr.Zero gives the box no owner window, because no host frame is known yet at
                // construction time.
                NativeMethods.MessageBox(IntPtr.Zero, message, ToString(), 0x52030);
            }
        }

        /// <summary>
        /// Prefers the application reached through the add-in site, falls back to a stored
        /// application reference, and returns null when neither is set.
        /// </summary>
        public IZBaseApp IronCADApp
        {
            get
            {
                if(zAddinSite != null)
                {
                    return zAddinSite.Application;
                }
                else if(m_IronCADApp != null)
                {
                    return m_IronCADApp;
                }
                else
                {
                    return null;
                }
            }
        }
        /// <summary>
        /// Checks the host version against a last-run stamp in the registry and shows one message
        /// box whenever the resulting code is positive.
        /// </summary>
        public int VersionValidation()
        {
            int nCheckValidVersion = -1;
            CultureInfo enUS = new CultureInfo("en-GB");
            long dateBuild = -1;

            // This local hides the field of the same name, so the field is not changed by this
            // method.
            int m_ApplicationVersion = 0;

            // Parses with en-GB number rules so group separators are read the same way on every
            // machine, whatever its culture. For example "24" gives 24.
            if (int.TryParse(IronCADApp.ApplicationVersion,
                NumberStyles.Number, enUS, out m_ApplicationVersion))
            {
                // The current UTC time as a file time. It is written back as the new stamp when
                // the check moves forward.
                long fileDate = DateTime.UtcNow.ToFileTimeUtc();
                // The stamp is kept per user and per host major version. For example, version 24
                // reads the key under "IRONCAD 24.0".
                string versionRegName = string.Format(CultureInfo.CurrentCulture, @"HKEY_CURRENT_USER\SOFTWARE\IronCAD\IRONCAD {0}.0\Applications\{1}", m_ApplicationVersion, "Solvatia");

                try
                {
                    // The default covers the case where the value is missing. The catch covers a
                    // value that cannot be unboxed as a long, such as one stored with a different
                    // registry kind.
                    dateBuild = (long)Registry.GetValue(versionRegName,
                        "Version", (long)116444736000000000L);
                }
                catch (Exception)
                {
                    dateBuild = 116444736000000000L;
                }

                // A zero stamp is treated the same as a missing one.
                if (dateBuild == 0)
                {
                    dateBuild = 116444736000000000L;
                }

                DateTime secure = new DateTime(fileDate);
                DateTime fileVersion = new DateTime(dateBuild);
                // The checks run only when the stored stamp is earlier than now. A stamp at or
                // after the current time yields code 1.
                if (secure > fileVersion)
                {
                    // The stamp is saved as a QWORD so that the next read unboxes to long.
                    Registry.SetValue(versionRegName, "Version", fileDate, RegistryValueKind.QWord);
                    DateTime today = DateTime.Parse(DateTime.Now.ToString(), CultureInfo.CurrentCulture);
                    DateTime endSupport23 = DateTime.ParseExact("30-09-2022 23:59:59", "dd-MM-yyyy HH:mm:ss", CultureInfo.InvariantCulture);
                    DateTime endSupport24 = DateTime.ParseExact("30-09-2023 23:59:59", "dd-MM-yyyy HH:mm:ss", CultureInfo.InvariantCulture);
                    if (m_ApplicationVersion == 23)
                    {
                        // The warning shows only during the last 30 days before the end date, and
                        // also after it, because the day difference is then negative. Math.Floor
                        // turns 12.7 days into 12.
                        if ((endSupport23 - today).TotalDays < 30)
                        {
                            MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Resources.EndOfsupport, Math.Floor((endSupport23 - today).TotalDays)),
                                "Calronia Solvatia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }
                    }
                    else if (m_ApplicationVersion == 24)
                    {
                        if ((endSupport24 - today).TotalDays < 30)
                        {
                            MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Resources.EndOfsupport, Math.Floor((endSupport24 - today).TotalDays)),
                               "Calronia Solvatia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }
                    }

                    // These branches are exclusive. Versions 23 and 24 that are still within their
                    // support window leave the code at -1, so no error box is shown.
                    if (m_ApplicationVersion < 23)
                    {
                        nCheckValidVersion = 4;
                    }
                    else if (m_ApplicationVersion == 23 && today > endSupport23)
                    {
                        nCheckValidVersion = 2;
                    }
                    else if (m_ApplicationVersion == 24 && today > endSupport24)
                    {
                        nCheckValidVersion = 3;
                    }
                    else if (m_ApplicationVersion > 24)
                    {
                        nCheckValidVersion = 4;
                    }
                }
                else
                {
                    nCheckValidVersion = 1;
                }
            }
            else
            {
                nCheckValidVersion = 5;
            }

            if (nCheckValidVersion > 0)
            {
                MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Resources.UnsupportedVersion, nCheckValidVersion), 
                    "Calronia IC Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return m_ApplicationVersion;
        }

        /// <summary>
        /// Probes the first element of the active scene through OKEQuery. Any exception is taken to
        /// mean the integration cannot run, and the flag is cleared.
        /// </summary>
        private void ValidateSolvatiaIntegration()
        {
            // The flag is reset to true first, so each probe decides the flag again on its own.
            m_ValidSolvatiaIntegration = true;
            try
            {
                IZSceneDoc activeScene = (IZSceneDoc)IronCADApp.ActiveDoc;
                // An empty scene skips the probe and keeps the integration marked valid.
                if (activeScene != null && activeScene.GetChildrenElementsCount() > 0)
                {
                    IZElement enumChild = activeScene.GetFirstChild();       
                    OKEQuery.OKEQuery feCheck = new OKEQuery.OKEQuery();
                    // Only whether the call throws matters here. Its result is not used.
                    string feResult = feCheck.getJalsarioElementType(enumChild).ToString();
                }
            }
            catch(Exception)
            {
                MessageBox.Show("Solvatia integration requires one single IronCAD instance\r\r\nPlease close all running IronCAD instances and start one instance of IronCAD to enable Solvatia intergration.",
                    "Solvatia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                m_ValidSolvatiaIntegration = false;
            }
        }
        /// <summary>
        /// Called by the host when it loads the add-in: takes the host version, makes the ribbon
        /// commands through the site and attaches their handlers.
        /// </summary>
        public void InitSelf(ZAddinSite piAddinSite)
        {
            zAddinSite = piAddinSite;
            m_ApplicationVersion = VersionValidation();

            IZRibbonBar ribbonBar = IronCADApp.EnvironmentMgr.get_Environment(eZEnvType.Z_ENV_SCENE).GetRibbonBar(Resources.SolvaTia);
            addOnButtonPanelManager = AddButton(ribbonBar, "PanelManager", Resources.OpenPanelManager, Resources.PanelManager);
            addOnButtonPanelManager.OnClick += AddOnButtonPanelManager_OnClick;
            addOnButtonPanelManager.OnUpdate += AddOnButtonPanelManager_OnUpdate;
            addOnButtonConvertToPanel = AddButton(ribbonBar, "ConvertToPanel", "Convert to Panel", Resources.ConvertToPanel);
            addOnButtonConvertToPanel.OnClick += AddOnButtonConvertToPanel_OnClick;
            addOnButtonConvertToPanel.OnUpdate += AddOnButtonConvertToPanel_OnUpdate;
            addOnButtonLibrary = AddButton(ribbonBar, "Library", Resources.OpenLibraryManager, Resources.Library);
            addOnButtonLibrary.OnClick += AddOnButtonLibrary_OnClick;
            addOnButtonLibrary.OnUpdate += AddOnButtonLibrary_OnUpdate;
            addOnButtonApplyDrill = AddButton(ribbonBar, "ApplyDrill", Resources.ApplyDrill, Resources.Drill);
            addOnButtonApplyDrill.OnClick += AddOnButtonApplyDrill_OnClick;
            addOnButtonApplyDrill.OnUpdate += AddOnButtonApplyDrill_OnUpdate;
            addOnButtonRemoveDrill = AddButton(ribbonBar, "RemoveDrill", Resources.RemoveDrill, Resources.DrillDelete);
            addOnButtonRemoveDrill.OnClick += AddOnButtonRemoveDrill_OnClick;
            addOnButtonRemoveDrill.OnUpdate += AddOnButtonRemoveDrill_OnUpdate;
            addOnButtonUpdatePatterns = AddButton(ribbonBar, "UpdatePatterns", "Update Patterns", Resources.UpdatePatterns);
            addOnButtonUpdatePatterns.OnClick += AddOnButtonUpdatePatterns_OnClick;
            addOnButtonUpdatePatterns.OnUpdate += AddOnButtonUpdatePatterns_OnUpdate;
            if (m_IcSolvatiaConfiguration.ShowSolvaTiaExportButtons)
            {
                addOnButtonCamExport = AddButton(ribbonBar, "CamExport", Resources.ExportCAM, Resources.CamExport);
                addOnButtonCamExport.OnClick += AddOnButtonCamExport_OnClick;
                addOnButtonCamExport.OnUpdate += AddOnButtonCamExport_OnUpdate;
                addOnButtonHWDrill = AddButton(ribbonBar, "HWDrill", "HW Drill", Resources.HWDrill);
                addOnButtonHWDrill.OnClick += AddOnButtonHWDrill_OnClick;
                addOnButtonHWDrill.OnUpdate += AddOnButtonHWDrill_OnUpdate;
            }

            addOnComboCadTool = zAddinSite.CreateCommandHandler("CadTool", "CAD Tool", "CAD Tool", "CAD Tool", null, null);
            izRibbonCadTool1 = ribbonBar.AddComboBox(addOnComboCadTool.ControlDescriptor, m_IcSolvatiaConfiguration.CADToolsWidth);
            addOnComboCadTool.OnUpdate += AddOnComboCadTool_OnUpdate;
            addOnComboCadTool.OnComboBoxSelectItem += AddOnComboCadTool_OnComboBoxSelectItem;
        }

        /// <summary>
        /// Called by the host when it unloads the add-in: releases the commands.
        /// </summary>
        public void DeInitSelf()
        {
            addOnButtonPanelManager = null;
            addOnButtonConvertToPanel = null;
            addOnButtonLibrary = null;
            addOnButtonApplyDrill = null;
            addOnButtonRemoveDrill = null;
            addOnButtonUpdatePatterns = null;
            addOnButtonCamExport = null;
            addOnButtonHWDrill = null;
            addOnComboCadTool = null;
            izRibbonCadTool1 = null;
            zAddinSite = null;
        }

        private ZCommandHandler AddButton(IZRibbonBar ribbonBar, string name, string caption, System.Drawing.Bitmap image)
        {
            object picture = null;
            try
            {
                picture = NativeMethods.ConvertImage.ImageToPictureDisp(image);
            }
            catch (Exception)
            {
                // Runtimes without AxHost cannot convert the picture: the button is made without it.
            }

            ZCommandHandler handler = zAddinSite.CreateCommandHandler(name, caption, caption, caption, picture, picture);
            ribbonBar.AddButton2(handler.ControlDescriptor, true);
            return handler;
        }

        #region Properties

        public string AssemblyVersion
        {
            get
            {
                string fileVersion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion;
                string buildNumber = Assembly.GetExecutingAssembly().GetName().Version.MinorRevision.ToString();

                return "[v" + fileVersion + " build " + buildNumber + "]";
            }
        }

        #endregion Properties

        #region Methods

        /// <summary>
        /// Each OnUpdate handler enables its ribbon command only while the integration flag is
        /// true. Each OnClick handler runs its command only when the matching handler object
        /// exists.
        /// </summary>
        private void AddOnButtonPanelManager_OnUpdate()
        {
            if (addOnButtonPanelManager != null)
            {
                addOnButtonPanelManager.Enabled = m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonPanelManager_OnClick()
        {
            if (addOnButtonPanelManager != null)
            {
                OpenPanelManager();
            }
        }

        private void AddOnButtonConvertToPanel_OnUpdate()
        {
            if (addOnButtonConvertToPanel != null)
            {
                addOnButtonConvertToPanel.Enabled = m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonConvertToPanel_OnClick()
        {
            if (addOnButtonConvertToPanel != null)
            {
                ConvertToPanel();
            }
        }

        private void AddOnButtonLibrary_OnUpdate()
        {
            if (addOnButtonLibrary != null)
            {
                addOnButtonLibrary.Enabled = m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonLibrary_OnClick()
        {
            if (addOnButtonLibrary != null)
            {
                OpenLibrary();
            }
        }

        private void AddOnButtonApplyDrill_OnUpdate()
        {
            if (addOnButtonApplyDrill != null)
            {
                addOnButtonApplyDrill.Enabled = m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonApplyDrill_OnClick()
        {
            if (addOnButtonApplyDrill != null)
            {
                ApplyDrill();
            }
        }

        private void AddOnButtonRemoveDrill_OnUpdate()
        {
            if (addOnButtonApplyDrill != null)
            {
                addOnButtonRemoveDrill.Enabled = m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonRemoveDrill_OnClick()
        {
            if (addOnButtonRemoveDrill != null)
            {
                RemoveDrill();
            }
        }

        private void AddOnButtonUpdatePatterns_OnUpdate()
        {
            if (addOnButtonUpdatePatterns != null)
            {
                // Pattern update also needs a host version of at least 24, read from the field.
                addOnButtonUpdatePatterns.Enabled = (m_ApplicationVersion >= 24) && m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonUpdatePatterns_OnClick()
        {
            if (addOnButtonUpdatePatterns != null)
            {
                UpdatePatterns();
            }
        }

        private void AddOnButtonCamExport_OnUpdate()
        {
            if (addOnButtonCamExport != null)
            {
                addOnButtonCamExport.Enabled = m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonCamExport_OnClick()
        {
            if (addOnButtonCamExport != null)
            {
                ExportCam();
            }
        }

        private void AddOnButtonHWDrill_OnUpdate()
        {
            if (addOnButtonHWDrill != null)
            {
                addOnButtonHWDrill.Enabled = m_ValidSolvatiaIntegration;
            }
        }

        private void AddOnButtonHWDrill_OnClick()
        {
            if (addOnButtonCamExport != null)
            {
                SetHWDrill();
            }
        }

        /// <summary>
        /// The combo is filled lazily on the first update after it becomes empty.
        /// </summary>
        private void AddOnComboCadTool_OnUpdate()
        {
            if (addOnComboCadTool != null)
            {
                addOnComboCadTool.Enabled = m_ValidSolvatiaIntegration;
                if (izRibbonCadTool1.Count == 0)
                {
                    PopulateCadTool();
                }
            }
        }

        /// <summary>
        /// Tags every feature element with the chosen CAD tool by adding "|code" to its name.
        /// Position 0 only removes an existing tag, and a negative position changes nothing.
        /// </summary>
        private void AddOnComboCadTool_OnComboBoxSelectItem(int pos, string bstrItem, out bool pvbOverride)
        {
            // Set before the try block so the out parameter is always assigned, even when an
            // exception is caught.
            pvbOverride = false;
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                // A window handle object is created from the host frame, or from the desktop when
                // the frame has no handle.
                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (pos < 0)
                {
                    return;
                }

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }
                IZSceneDoc izSceneDoc = (IZSceneDoc)IronCADApp.ActiveDoc;
                List<IZElement> izElementList = Utilities.GetElementListForFeatures(izSceneDoc);
                if ((izElementList == null) || (izElementList.Count == 0))
                {
                    Application.UseWaitCursor = false;
                    Cursor.Current = Cursors.Default;
                    MessageBox.Show(Resources.SelectHWDrillFeature,
                        Resources.DialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                foreach (IZElement izElement in izElementList)
                {
                    string nResult = Utilities.GetCadToolFromElementName(izElement.Name);
                    string cadToolCAM = Utilities.GetCadToolFromComboList(bstrItem);

                    // Everything from the first '|' onward is cut off before a new tag is added,
                    // so tags never stack. For example "Side|T01" becomes "Side" and then
                    // "Side|T02".
                    if (izElement.Name.ToLower().Contains("|"))
                    {
                        izElement.Name = izElement.Name.Substring(0, izElement.Name.IndexOf("|"));
                    }

                    if (pos > 0)
                    {
                        izElement.Name = izElement.Name + "|" + cadToolCAM;
                    }
                    // The browser, model and graphics are refreshed once for each element, so the
                    // cost grows with the length of the selection.
                    izSceneDoc.UpdateBrowser(0);
                    izSceneDoc.Update();
                    izSceneDoc.UpdateGraphics(0);
                }
                Application.UseWaitCursor = false;
            }
            catch(Exception ex)
            {
                // Errors go only to the console, so the user sees no message when tagging fails.
                Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// Walks assemblies and parts depth first and appends each unsuppressed part, sheet metal
        /// part or assembly child to the list. Other element types, and everything beneath them,
        /// are skipped.
        /// </summary>
        internal void CallRecursiveElement(IZElement izElement, List<IZElement> izElementList)
        {
            if (izElement == null)
            {
                return;
            }

            if (izElement.Type != eZElementType.Z_ELEMENT_ASSEMBLY &&
               (izElement.Type != eZElementType.Z_ELEMENT_PART && izElement.Type != eZElementType.Z_ELEMENT_SHEETMETAL_PART))
            {
                return;
            }

            if(izElement.GetChildrenCount() > 0)
            {
                int childrenCount = 0;
                object tempObject;
                IZElement childItem;
                
                ZArray childElements = izElement.GetChildrenZArray();
                childElements.Count(out childrenCount);

                for (int i = 0; i < childrenCount; i++)
                {
                    childElements.Get(i, out tempObject);
                    childItem = tempObject as IZElement;

                    // Suppressed children are skipped together with their whole subtree.
                    if (childItem.GetStateStatus(eZElementState.Z_SUPPRESSED))
                    {
                        continue;
                    }

                    if (childItem.Type == eZElementType.Z_ELEMENT_ASSEMBLY ||
                       (childItem.Type == eZElementType.Z_ELEMENT_PART || childItem.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART))
                    {
                        IZSceneElement childSceneElement = (IZSceneElement)childItem;
                        bool foundDuplicateLine = false;
                        
                        // When a child has internal links, it is left out if a different element
                        // linked to it is already in the list. This keeps linked copies from being
                        // listed twice. The child is still walked recursively either way.
                        int linkedElementCnt = childSceneElement.GetInternallyLinkedElementsCount() > 1
                            ? childSceneElement.GetInternallyLinkedElementsCount() : 1;

                        if (linkedElementCnt > 1)
                        {
                            foreach (IZElement elemLink in (object[])childSceneElement.GetInternallyLinkedElements())
                            {
                                for (int linkCnt = 0; linkCnt < izElementList.Count; linkCnt++)
                                {
                                    if (izElementList[linkCnt].Id == elemLink.Id && childItem.Id != elemLink.Id)
                                    {
                                        foundDuplicateLine = true;
                                        break;
                                    }
                                }
                                if (foundDuplicateLine)
                                {
                                    break;
                                }
                            }
                        }

                        if (!foundDuplicateLine)
                        {
                            izElementList.Add(childItem);
                        }

                        CallRecursiveElement(childItem, izElementList);
                    }
                }
            }
        }

        /// <summary>
        /// Combo entries have the form "[NN] code - description", indexed from 00. The combo is
        /// filled only when both export options are enabled. Otherwise it stays empty and is asked
        /// to fill again on every update.
        /// </summary>
        internal void PopulateCadTool()
        {
            try
            {
                if (m_IcSolvatiaConfiguration.ShowSolvaTiaExportButtons && m_IcSolvatiaConfiguration.ShowSolvaTiaExportCADTools)
                {
                    for (int i = 0; i < m_CadToolConfiguration.CadToolItems.Count; i++)
                    {
                        izRibbonCadTool1.InsertItem(i, string.Format("[{0:00}] {1} - {2}", i,
                            m_CadToolConfiguration.CadToolItems[i].Code,
                            m_CadToolConfiguration.CadToolItems[i].Discription));
                    }
                    // Selects the first entry once the list is filled.
                    izRibbonCadTool1.CurSel = 0;
                }
            }
            catch(Exception)
            {
                throw;
            }
        }

        ///<summary>
		/// Export the CAD data as currently configured.
		///</summary>
		public void ExportCam()
        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                // The integration is probed again only while it is still marked valid. Once the
                // flag is cleared, it is never probed again and stays false.
                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }

                IZSceneDoc activeScene = (IZSceneDoc)IronCADApp.ActiveDoc;
                List<IZElement> izElementList = Utilities.GetSelectedElementList(activeScene, m_IncludeAssembly);

                // The wait cursor is switched on before the export and off after it. An exception
                // skips the reset, and only the error box is shown.
                Cursor.Current = Cursors.WaitCursor;
                Application.UseWaitCursor = true;

                Custom.ExportCam exportCam = new ExportCam(m_IcSolvatiaConfiguration);                
                if (izElementList != null)
                {
                    exportCam.Export(izElementList);
                }
                else
                {
                    MessageBox.Show(Resources.SelectElementsToExport, 
                        Resources.ExportCAM, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                Application.UseWaitCursor = false;

                exportCam = null;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.ExportCAM,MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Refreshes the scene before collecting the hardware drill selection, so that the
        /// selection reflects the current model. A null selection stops the command with a warning.
        /// </summary>
        public void ApplyDrill()
        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }

                IZSceneDoc dynamicSceneDoc = (IZSceneDoc)IronCADApp.ActiveDoc;
                dynamicSceneDoc.Update();
                List<IZElement> selectedElementList = Utilities.GetSelectedElementListForHWDrill(dynamicSceneDoc);
                if (selectedElementList == null)
                {
                    Application.UseWaitCursor = false;
                    Cursor.Current = Cursors.Default;
                    MessageBox.Show(Resources.SelectPartOrAssembly,
                        Resources.DialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                
                Cursor.Current = Cursors.WaitCursor;
                Application.UseWaitCursor = true;

                Drilling drilling = new Drilling(m_IcSolvatiaConfiguration);
                drilling.ApplyDrill(selectedElementList);                  

                Application.UseWaitCursor = false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.ApplyDrill, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Same sequence as ApplyDrill, except that a null selection is passed through to
        /// RemoveDrill without any warning.
        /// </summary>
        public void RemoveDrill()
        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }

                IZSceneDoc dynamicSceneDoc = (IZSceneDoc)IronCADApp.ActiveDoc;
                dynamicSceneDoc.Update();
                List<IZElement> selectedElementList = Utilities.GetSelectedElementListForHWDrill(dynamicSceneDoc);

                Cursor.Current = Cursors.WaitCursor;
                Application.UseWaitCursor = true;

                Drilling drilling = new Drilling(m_IcSolvatiaConfiguration);
                drilling.RemoveDrill(selectedElementList);

                Application.UseWaitCursor = false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.RemoveDrill, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Opens the material library without checking the selection or the window handle.
        /// </summary>
        public void OpenLibrary()
        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                Custom.Library libraryManager = new Custom.Library();
                libraryManager.OpenLibraryMaterial();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.OpenLibraryManager, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Needs exactly one selected element. Both an empty selection and a selection of several
        /// elements show the same information message.
        /// </summary>
        public void OpenPanelManager()

        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }

                IZSceneDoc izSceneDoc = (IZSceneDoc)IronCADApp.ActiveDoc;
                List<IZElement> izElementList = Utilities.GetSelectedElementList(izSceneDoc, m_IncludeAssembly);
                if (izElementList == null || izElementList.Count != 1)
                {
                    MessageBox.Show(Resources.SelectOnePanel,
                        Resources.OpenPanelManager ,MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    Custom.PanelManager panelManager = new PanelManager();
                    panelManager.OpenPanelManager(izElementList);
                }                             
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.OpenPanelManager, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Like the panel manager, converts only when exactly one element is selected.
        /// </summary>
        public void ConvertToPanel()
        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }

                IZSceneDoc izSceneDoc = (IZSceneDoc)IronCADApp.ActiveDoc;
                List<IZElement> izElementList = Utilities.GetSelectedElementList(izSceneDoc, m_IncludeAssembly);
                if (izElementList == null || izElementList.Count != 1)
                {
                    MessageBox.Show(Resources.SelectOnePanel,
                        Resources.SelectOneConvertPanel, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    Custom.ConvertToPanel convertToPanel = new ConvertToPanel();
                    convertToPanel.Convert(izElementList);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.OpenPanelManager, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Collects the selection without assemblies, then hands it to UpdatePatterns together with
        /// the scene document.
        /// </summary>
        public void UpdatePatterns()
        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }

                IZSceneDoc dynamicSceneDoc = (IZSceneDoc)IronCADApp.ActiveDoc;
                List<IZElement> selectedElementList = Utilities.GetSelectedElementList(dynamicSceneDoc, false);

                if (selectedElementList == null)
                {
                    Application.UseWaitCursor = false;
                    Cursor.Current = Cursors.Default;
                    MessageBox.Show(Resources.SelectPartOrAssembly,
                        Resources.DialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                
                Cursor.Current = Cursors.WaitCursor;
                Application.UseWaitCursor = true;

                UpdatePatterns updatePatterns = new UpdatePatterns(m_IcSolvatiaConfiguration);
                updatePatterns.ApplyUpdatePatterns(selectedElementList, dynamicSceneDoc);

                Application.UseWaitCursor = false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.ApplyDrill, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Works on feature elements rather than parts. A null or empty list stops the command with
        /// a warning.
        /// </summary>
        public void SetHWDrill()
        {
            try
            {
                if (IronCADApp == null) throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "izBaseApp"));

                if (m_ValidSolvatiaIntegration)
                {
                    ValidateSolvatiaIntegration();
                }

                IntPtr desktopHwnd = NativeMethods.GetDesktopWindow();
                IZFrame frame = IronCADApp.Frame;
                IntPtr hwnd = IntPtr.Zero;
                if (frame != null)
                    hwnd = (IntPtr)frame.HWND;

                if (hwnd == IntPtr.Zero)
                {
                    new NativeMethods.WindowHandle(desktopHwnd);
                }
                else
                {
                    new NativeMethods.WindowHandle(hwnd);
                }

                IZSceneDoc izSceneDoc = (IZSceneDoc)IronCADApp.ActiveDoc;
                List<IZElement> izElementList = Utilities.GetElementListForFeatures(izSceneDoc);

                if ((izElementList == null) || (izElementList.Count == 0))
                {
                    Application.UseWaitCursor = false;
                    Cursor.Current = Cursors.Default;
                    MessageBox.Show(Resources.SelectHWDrillFeature,
                        Resources.DialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }

                Cursor.Current = Cursors.WaitCursor;
                Application.UseWaitCursor = true;

                Custom.HWDrilling hwDrilling = new HWDrilling(m_IcSolvatiaConfiguration);
                hwDrilling.ApplyHWDrill(izElementList, izSceneDoc);

                Application.UseWaitCursor = false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.ApplyDrill, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion Methods
    }
}
