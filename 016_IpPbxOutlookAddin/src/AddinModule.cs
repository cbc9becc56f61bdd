/*
 * Hosts the add-in inside Outlook: it builds the ribbon, command-bar and context-menu controls
 * that open a phone dialer, loads and saves settings through property pages, and runs a voicemail
 * player form in explorer and inspector windows. When loaded by Outlook, component setup waits
 * until the host reports its UI language, so resource captions resolve in that culture; in any
 * other process it runs at construction. Dialer clicks take the selected explorer item or the open
 * inspector item and route it by item type to a PhoneDialerForm constructor. Explorer, inspector
 * and forms-manager events all end in CheckMailItemForVoiceMailFile or the inspector checks. Those
 * methods share the fields selectedMailItemEntryId, lastFolderWasEmpty, lastSelectionWasMailItem
 * and lastExplorerFormWasNull to decide when the player must be shown again.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Globalization;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AddinExpress.MSO;
using AddinExpress.OL;
using IpPbx.Client.Plugin.Outlook.RegistrySettings;

using OfficeOutlook = Microsoft.Office.Interop.Outlook;
using OfficeCore = Microsoft.Office.Core;
using SWConfigDataSharedLib.Tracing;

namespace IpPbxOutlookAddin
{
    /// <summary>
    /// Represents an Outlook add-in module.
    /// </summary>
    [System.Runtime.InteropServices.Guid("9B4D0334-20B1-4C97-A1B1-B00DA6AFA213"), System.Runtime.InteropServices.ProgId("IpPbxOutlookAddin.AddinModule")]
    public class AddinModule : ADXAddinModule
    {
        /// <summary>
        /// Property pages handed to Outlook's options dialog; built on the first OptionPagesAdd and
        /// reused until ReleasePropertyPages sets the field to null, and walked by SaveSettings and
        /// SetDirty.
        /// </summary>
        private ADXOlPropertyPage[] propertyPages;

        /// <summary>
        /// True while a property page has unsaved edits; only SetDirty changes it, and SaveSettings
        /// clears it after saving.
        /// </summary>
        private bool dirty;

        /// <summary>
        /// Owner of every designer component created in InitializeComponent; Dispose releases the
        /// whole container when disposing is true.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private ImageList imageList16x16;
        private ImageList imageList32x32;
        private ADXRibbonTab adxRibbonTabMail;
        private ADXRibbonGroup adxRibbonGroupMail;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnMail;
        private ADXRibbonTab adxRibbonTabCalendar;
        private ADXRibbonGroup adxRibbonGroupCalendar;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnCalendar;
        private ADXRibbonTab adxRibbonTabContacts;
        private ADXRibbonGroup adxRibbonGroupContacts;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabContacts;
        private ADXRibbonTab adxRibbonTabTasks;
        private ADXRibbonGroup adxRibbonGroupTasks;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabTasks;
        private ADXRibbonTab adxRibbonTabReadMessage;
        private ADXRibbonGroup adxRibbonGroupReadMessage;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabReadMessage;
        private ADXRibbonTab adxRibbonTabAppointment;
        private ADXRibbonGroup adxRibbonGroupAppointment;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabAppointment;
        private ADXRibbonTab adxRibbonTabContact;
        private ADXRibbonGroup adxRibbonGroupContact;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabContact;
        private ADXRibbonTab adxRibbonTabTask;
        private ADXRibbonGroup adxRibbonGroupTask;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabTask;
        private ADXRibbonContextMenu adxRibbonContextMenuInitiateCall;
        private ADXRibbonMenuSeparator adxRibbonMenuSeparator;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnContextMenu;
        private ADXOlExplorerCommandBar adxOlExplorerCommandBar;
        private ADXCommandBarButton adxCommandBarButtonInitiateCall;
        private ADXOutlookAppEvents adxOutlookEvents;
        private ADXContextMenu adxContextMenu;
        private ADXCommandBarButton adxContextMenuButtonInitiateCall;
        private ADXRibbonTab adxRibbonTabJournal;
        private ADXRibbonGroup adxRibbonGroupJournal;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabJournal;
        private ADXRibbonTab adxRibbonTabJournals;
        private ADXRibbonGroup adxRibbonGroupJournals;
        private ADXRibbonButton adxRibbonButtonInitiateCallOnTabJournals;
        private ADXOlFormsManager adxOlFormsManager;
        private ADXOlFormsCollectionItem adxOlFormsCollectionItem;

        /// <summary>
        /// In the Outlook process the component setup is deferred to OnHostApplicationInitialized,
        /// which first switches the thread culture; any other host process runs the setup here at
        /// once, in the default culture.
        /// </summary>
        public AddinModule()
        {
            Application.EnableVisualStyles();
            // The process name is lower-cased before the substring test so the check is
            // case-insensitive, e.g. "OUTLOOK" becomes "outlook" and matches.
            var processName = Process.GetCurrentProcess().ProcessName.ToLower(CultureInfo.CurrentCulture);
            Log.TraceInfo("The AddIn is being loaded by " + processName);
            if (!processName.Contains("outlook"))
            {
                // Skipping this call in the Outlook process keeps InitializeComponent from running
                // twice, because SwitchLanguage calls DoComponentInitialization again once the
                // host is ready.
                DoComponentInitialization();
            }
        }

        /// <summary>
        /// Creates the container lazily if the framework asks before InitializeComponent has run;
        /// InitializeComponent then assigns a fresh container to the same field.
        /// </summary>
        public override System.ComponentModel.IContainer GetContainer()
        {
            if (components == null)
            {
                components = new System.ComponentModel.Container();
            }
            return components;
        }

        /// <summary>
        /// Called by COM registration (for example regasm) and delegates all registry work to the
        /// Add-in Express base class.
        /// </summary>
        [System.Runtime.InteropServices.ComRegisterFunction]
        public static void AddinRegister(Type t)
        {
            ADXAddinModule.ADXRegister(t);
        }

        /// <summary>
        /// Counterpart of AddinRegister, called when the assembly is unregistered from COM.
        /// </summary>
        [System.Runtime.InteropServices.ComUnregisterFunction]
        public static void AddinUnregister(Type t)
        {
            ADXAddinModule.ADXUnregister(t);
        }

        /// <summary>
        /// Gets the options interface containging the stored settings
        /// </summary>
        /// <value>the settings</value>
        public OutlookAddinOptions Options { get; private set; }

        /// <summary>
        /// (Re)loads all settings from the server. If reloading has not saved any settings it will try to load from outlook settings
        /// </summary>
        public void LoadSettings()
        {
            // The provider reports problems by appending to this collection instead of throwing,
            // so Options is assigned even when some values failed to load.
            var exceptions = new Collection<Exception>();
            Options = AddinOptionsProvider.LoadSettings(exceptions);

            // Each collected exception is logged with the optional "Extra" entry of its Data
            // dictionary, or "None" when that key is absent.
            if (exceptions.Count > 0)
            {
                foreach (var exception in exceptions)
                {
                    Log.TraceError(string.Format("---- Excepted while loading settings. ExtraInfo: {0}", exception.Data.Contains("Extra") ? exception.Data["Extra"] : "None"));
                    Log.TraceException(exception, true);
                }
            }
        }

        /// <summary>
        /// Saves all settings to the server.
        /// </summary>
        public void SaveSettings()
        {
            // Each page first writes its edited values into Options, so the save below sees the
            // user's changes; pages that are not IOutlookAddinPropertyPage are skipped by the
            // as-cast.
            if (propertyPages != null)
            {
                foreach (var page in propertyPages)
                {
                    // A failing page is logged and the loop continues, so one broken page does not
                    // keep the others or the server save from running.
                    try
                    {
                        (page as IOutlookAddinPropertyPage)?.UpdateSettings();
                    }
                    catch (Exception e)
                    {
                        Log.TraceException(e, true);
                    }
                }
            }

            var exceptions = new Collection<Exception>();
            // Errors during the save are collected, not thrown, and logged one by one below in the
            // same format as LoadSettings.
            AddinOptionsProvider.SaveSettings(Options, exceptions);

            if (exceptions.Count > 0)
            {
                foreach (var exception in exceptions)
                {
                    Log.TraceError(string.Format("---- Excepted while saving settings. ExtraInfo: {0}", exception.Data.Contains("Extra") ? exception.Data["Extra"] : "None"));
                    Log.TraceException(exception, true);
                }
            }

            // Clearing the flag goes through SetDirty so every page gets OnStatusChange after the
            // save, even when errors were logged.
            SetDirty(false);
        }

        /// <summary>
        /// Returns a value indicating whether one or more tabs has been dirtified (user modfication
        /// but not saved).
        /// </summary>
        public bool IsDirty
        {
            // Reflects only the field set by SetDirty; it says nothing about whether the server
            // copy matches.
            get { return dirty; }
        }

        /// <summary>
        /// Sets the dirty flag variable and notifies sub property pages in case of changes
        /// </summary>
        /// <param name="newDirty">the new dirty flag value to set</param>
        public void SetDirty(bool newDirty = true)
        {
            // The flag is stored before the pages are notified, so a page that reads IsDirty
            // inside OnStatusChange sees the new value.
            dirty = newDirty;

            if (propertyPages != null)
            {
                foreach (var page in propertyPages)
                {
                    try
                    {
                        // Null entries are skipped, and an exception from one page is logged
                        // without stopping notification of the rest.
                        page?.OnStatusChange();
                    }
                    catch (Exception e)
                    {
                        Log.TraceException(e, true);
                    }
                }
            }
        }

        /// <summary>
        /// Drops the cached pages, so the next OptionPagesAdd builds a new set of page objects.
        /// </summary>
        public void ReleasePropertyPages()
        {
            if (propertyPages != null)
            {
                Log.TraceVerbose("Letting property pages go");
            }
            propertyPages = null;
        }

        /// <summary>
        /// The base call runs first so HostApplication, and through it OutlookApp, is available;
        /// without a host application the deferred component setup never runs.
        /// </summary>
        protected override void OnHostApplicationInitialized()
        {
            base.OnHostApplicationInitialized();
            if (OutlookApp != null)
            {
                // The UI language ID of Office feeds SwitchLanguage, which then performs the
                // delayed DoComponentInitialization.
                SwitchLanguage(GetLanguageID(OutlookApp));
            }
        }

        /// <summary>
        /// Uses late binding on the application object; returns 0 when LanguageSettings is null or
        /// the lookup throws.
        /// </summary>
        private int GetLanguageID(dynamic app)
        {
            dynamic languageSettings = app.LanguageSettings;
            // Nothing was obtained, so there is no COM object to release on this path.
            if (languageSettings == null)
            {
                return 0;
            }

            try
            {
                // Only the UI language entry is read, not the install or help language, because
                // the thread UI culture should match Office's menus.
                return (int)languageSettings.LanguageID[OfficeCore.MsoAppLanguageID.msoLanguageIDUI];
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }
            finally
            {
                // Released in finally so the LanguageSettings COM reference is freed on success
                // and on failure alike.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(languageSettings);
            }

            return 0;
        }

        /// <summary>
        /// Sets both CurrentCulture and CurrentUICulture of the calling thread to the Office
        /// language and then builds the components.
        /// </summary>
        private void SwitchLanguage(int officeLanguageId)
        {
            Log.TraceInfo(string.Format("Switching CurrentThread's Language to LanguageId={0}", officeLanguageId));
            // Formatting culture and resource lookup culture are both set from the same ID, so
            // numbers and captions follow the same language.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(officeLanguageId);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(officeLanguageId);
            Log.TraceInfo("CurrentThread's UI Language is " + Thread.CurrentThread.CurrentUICulture.Name + " now");
            // Must come after the culture switch: every ResourceManager.GetString caption in
            // InitializeComponent resolves against CurrentUICulture at the moment it runs.
            DoComponentInitialization();
        }

        /// <summary>
        /// The order matters: icons are added to image lists that InitializeComponent creates, and
        /// LoadSettings fills Options, which VoicemailPlayerStartupComplete and the player checks
        /// read later.
        /// </summary>
        private void DoComponentInitialization()
        {
            InitializeComponent();
            TraceInfos();
            InitializePhoneDialerIcons();
            LoadSettings();
        }

        /// <summary>
        /// Bound to the buttons on explorer tabs, the Journals tab and the ribbon context menu;
        /// IRibbonControl is dropped because the handler works from the active explorer.
        /// </summary>
        private void adxRibbonExplorerButtonInitiateCall_OnClick(object sender, IRibbonControl control, bool pressed)
        {
            PhoneDialerRibbonExplorerButtonInitiateCall_OnClick(sender, pressed);
        }

        /// <summary>
        /// Bound to the buttons on item window tabs (read message, appointment, contact, task,
        /// journal); the dialer is fed from the active inspector's current item.
        /// </summary>
        private void adxRibbonInspectorButtonInitiateCall_OnClick(object sender, IRibbonControl control, bool pressed)
        {
            PhoneDialerRibbonInspectorButtonInitiateCall_OnClick(sender, pressed);
        }

        /// <summary>
        /// Handler for the explorer command-bar button created in InitializeComponent.
        /// </summary>
        private void adxCommandBarButtonInitiateCall_Click(object sender)
        {
            PhoneDialerCommandBarButtonInitiateCall_Click(sender);
        }

        /// <summary>
        /// Raises when someone requests pages to be added/removed
        /// </summary>
        /// <param name="sender">object that has raised the event</param>
        /// <param name="optionPages">collection of ADXAddinPropertyPage objects</param>
        private void adxOutlookEvents_OptionPagesAdd(object sender, object optionPages)
        {
            // Outlook raises this when its options dialog is built; each cached page is added to
            // the supplied collection.
            Log.TraceInfo("adxOutlookEvents_OptionPagesAdd");

            try
            {
                // A null or empty cache creates the two pages once; later dialogs reuse the same
                // page instances until ReleasePropertyPages clears them.
                if (propertyPages == null || propertyPages.Length < 1)
                {
                    Log.TraceVerbose("Generating a new set of property pages");
                    propertyPages = new ADXOlPropertyPage[]
                    {
                        new PropertyPageVelvodexIt(),
                        new PropertyPageNameResolution()
                    };
                }

                foreach (var page in propertyPages)
                {
                    // The collection arrives as a plain object, so its Add method is invoked by
                    // reflection with the page and its caption; pages without
                    // IOutlookAddinPropertyPage get an empty caption.
                    optionPages.GetType().
                        InvokeMember("Add", BindingFlags.InvokeMethod, null, optionPages, new object[] { page, (page as IOutlookAddinPropertyPage)?.PageCaption ?? string.Empty });
                }
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }
            finally
            {
                // The COM collection is released in every case, including after a failed Add, so
                // Outlook's reference is not kept alive by this handler.
                if (optionPages != null)
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(optionPages);
                }
            }

            Log.TraceInfo("adxOutlookEvents_OptionPagesAdd done");
        }


        /// <summary>
        /// Quitting Outlook runs the same shutdown path as AddinBeginShutdown, so both events lead
        /// to VoicemailPlayerBeginShutdown.
        /// </summary>
        private void adxOutlookEvents_Quit(object sender, EventArgs e)
        {
            Log.TraceInfo("adxOutlookEvents_Quit");
            AddinModule_AddinBeginShutdown(sender, e);
            Log.TraceInfo("adxOutlookEvents_Quit Done");
        }

        /// <summary>
        /// Handler for the legacy context-menu button; it ends in the explorer selection path like
        /// the ribbon explorer buttons.
        /// </summary>
        private void adxCommandButtonInitiateCall_Click(object sender)
        {
            PhoneDialerCommandButtonInitiateCall_Click(sender);
        }

        /// <summary>
        /// The forms-manager events below forward to the VoicemailPlayer_ handlers, which hold the
        /// logic.
        /// </summary>
        private void adxOlFormsManager_ADXBeforeFormInstanceCreate(object sender, BeforeFormInstanceCreateEventArgs args)
        {
            VoicemailPlayer_ADXBeforeFormInstanceCreate(sender, args);
        }

        private void adxOlFormsManager_ADXReadingPaneHide(object sender, ReadingPaneHideEventArgs args)
        {
            VoicemailPlayer_ADXReadingPaneHide(sender, args);
        }

        private void adxOlFormsManager_ADXReadingPaneMove(object sender, ReadingPaneMoveEventArgs args)
        {
            VoicemailPlayer_ADXReadingPaneMove(sender, args);
        }

        private void adxOlFormsManager_ADXReadingPaneShow(object sender, ReadingPaneShowEventArgs args)
        {
            VoicemailPlayer_ADXReadingPaneShow(sender, args);
        }

        /// <summary>
        /// Setting ShowForm to false stops the forms manager from showing the player by itself on a
        /// folder switch; visibility is decided by CheckMailItemForVoiceMailFile from the
        /// ExplorerFolderSwitch event instead.
        /// </summary>
        private void adxOlFormsManager_ADXFolderSwitch(object sender, FolderSwitchEventArgs args)
        {
            Log.TraceInfo("adxOlFormsManager_ADXFolderSwitch");
            if (args != null)
            {
                args.ShowForm = false;
            }
            Log.TraceInfo("adxOlFormsManager_ADXFolderSwitch done");
        }

        /// <summary>
        /// The Outlook application events in this group forward to the VoicemailPlayer_ handlers;
        /// InspectorClose and ExplorerClose drop their arguments because those handlers use none.
        /// </summary>
        private void adxOutlookEvents_ItemSend(object sender, ADXOlItemSendEventArgs e)
        {
            VoicemailPlayer_ItemSend(sender, e);
        }

        private void adxOutlookEvents_NewInspector(object sender, object inspector, string folderName)
        {
            VoicemailPlayer_NewInspector(inspector);
        }

        private void adxOutlookEvents_InspectorActivate(object sender, object inspector, string folderName)
        {
            VoicemailPlayer_InspectorActivate(inspector);
        }

        private void adxOutlookEvents_InspectorClose(object sender, object inspector, string folderName)
        {
            VoicemailPlayer_InspectorClose();
        }

        private void adxOutlookEvents_ExplorerActivate(object sender, object explorer)
        {
            VoicemailPlayer_ExplorerActivate(explorer);
        }

        private void adxOutlookEvents_ExplorerFolderSwitch(object sender, object explorer)
        {
            VoicemailPlayer_ExplorerFolderSwitch(explorer);
        }

        private void adxOutlookEvents_ExplorerClose(object sender, object explorer)
        {
            VoicemailPlayer_ExplorerClose();
        }

        private void adxOutlookEvents_ExplorerViewSwitch(object sender, object explorer)
        {
            VoicemailPlayer_ExplorerViewSwitch(explorer);
        }

        private void adxOutlookEvents_ExplorerSelectionChange(object sender, object explorer)
        {
            VoicemailPlayer_ExplorerSelectionChange(explorer);
        }

        /// <summary>
        /// The UseForRibbon switch runs here, where HostMajorVersion is known, before the audio
        /// device setup of the voicemail player.
        /// </summary>
        private void AddinModule_AddinInitialize(object sender, EventArgs e)
        {
            InitializeUseForRibbon();
            VoicemailPlayer_AddinInitialize(sender, e);
        }

        private void AddinModule_AddinStartupComplete(object sender, EventArgs e)
        {
            VoicemailPlayerStartupComplete();
        }

        private void AddinModule_AddinBeginShutdown(object sender, EventArgs e)
        {
            VoicemailPlayerBeginShutdown();
        }

        /// <summary>
        /// Rewrites the generated ribbon XML so every control carries visible="true" instead of a
        /// getVisible callback; controls are then always shown without Outlook calling back into
        /// the add-in.
        /// </summary>
        private void AddinModule_OnRibbonBeforeLoad(object sender, ADXRibbonBeforeLoadEventArgs e)
        {
            Log.TraceInfo("AddinModule_OnRibbonBeforeLoad: Replacing Ribbon XML markup");
            e.Xml = e.Xml.Replace("getVisible=\"getVisible_Callback\"", "visible=\"true\"");
            Log.TraceInfo("AddinModule_OnRibbonBeforeLoad done");
        }

        /// <summary>
        /// Writes product version, assembly name, version, location and culture to the trace log;
        /// any exception is logged only, so tracing cannot stop the startup sequence.
        /// </summary>
        private static void TraceInfos()
        {
            try
            {
                var assembly = Assembly.GetExecutingAssembly();
                var assemblyName = assembly.GetName();
                var versionInfo = FileVersionInfo.GetVersionInfo(assembly.Location);
                Log.Trace("ProductVersion: " + versionInfo.ProductVersion);
                Log.Trace("Assembly Name: " + assemblyName.Name);
                Log.Trace(string.Format("Assembly Version: {0}", assemblyName.Version));
                Log.Trace("Assembly Location: " + assembly.Location);
                Log.Trace("Culture Name: " + Application.CurrentCulture.Name);
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }
        }

        /// <summary>
        /// Releases the designer container, then the item-events object created at startup, before
        /// the base class disposes; outlookItemEvents is set to null so a second call does nothing
        /// with it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            if (outlookItemEvents != null)
            {
                outlookItemEvents.Dispose();
                outlookItemEvents = null;
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds every UI component and wires all handlers; it runs from
        /// DoComponentInitialization, so captions come from resources in the current UI culture.
        /// Tabs with an IdMso attach their group to that built-in Outlook tab rather than to a new
        /// tab. Explorer-side buttons and the ribbon context-menu button are bound to the explorer
        /// handler; item-window buttons are bound to the inspector handler. The forms collection
        /// item names the player form class by the string in FormClassName, so that string has to
        /// match the class's full name for the forms manager to create it.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(AddinModule));
            imageList16x16 = new ImageList(components);
            imageList32x32 = new ImageList(components);
            adxRibbonTabMail = new ADXRibbonTab(components);
            adxRibbonGroupMail = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnMail = new ADXRibbonButton(components);
            adxRibbonTabCalendar = new ADXRibbonTab(components);
            adxRibbonGroupCalendar = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnCalendar = new ADXRibbonButton(components);
            adxRibbonTabContacts = new ADXRibbonTab(components);
            adxRibbonGroupContacts = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabContacts = new ADXRibbonButton(components);
            adxRibbonTabTasks = new ADXRibbonTab(components);
            adxRibbonGroupTasks = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabTasks = new ADXRibbonButton(components);
            adxRibbonTabReadMessage = new ADXRibbonTab(components);
            adxRibbonGroupReadMessage = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabReadMessage = new ADXRibbonButton(components);
            adxRibbonTabAppointment = new ADXRibbonTab(components);
            adxRibbonGroupAppointment = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabAppointment = new ADXRibbonButton(components);
            adxRibbonTabContact = new ADXRibbonTab(components);
            adxRibbonGroupContact = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabContact = new ADXRibbonButton(components);
            adxRibbonTabTask = new ADXRibbonTab(components);
            adxRibbonGroupTask = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabTask = new ADXRibbonButton(components);
            adxRibbonContextMenuInitiateCall = new ADXRibbonContextMenu(components);
            adxRibbonMenuSeparator = new ADXRibbonMenuSeparator(components);
            adxRibbonButtonInitiateCallOnContextMenu = new ADXRibbonButton(components);
            adxOlExplorerCommandBar = new ADXOlExplorerCommandBar(components);
            adxCommandBarButtonInitiateCall = new ADXCommandBarButton(components);
            adxOutlookEvents = new ADXOutlookAppEvents(components);
            adxContextMenu = new ADXContextMenu(components);
            adxContextMenuButtonInitiateCall = new ADXCommandBarButton(components);
            adxRibbonTabJournal = new ADXRibbonTab(components);
            adxRibbonGroupJournal = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabJournal = new ADXRibbonButton(components);
            adxRibbonTabJournals = new ADXRibbonTab(components);
            adxRibbonGroupJournals = new ADXRibbonGroup(components);
            adxRibbonButtonInitiateCallOnTabJournals = new ADXRibbonButton(components);
            adxOlFormsManager = new ADXOlFormsManager(components);
            adxOlFormsCollectionItem = new ADXOlFormsCollectionItem(components);
            //
            // imageList16x16
            //
            imageList16x16.ColorDepth = ColorDepth.Depth32Bit;
            resources.ApplyResources(imageList16x16, "imageList16x16");
            imageList16x16.TransparentColor = System.Drawing.Color.Transparent;
            //
            // imageList32x32
            //
            imageList32x32.ColorDepth = ColorDepth.Depth32Bit;
            resources.ApplyResources(imageList32x32, "imageList32x32");
            imageList32x32.TransparentColor = System.Drawing.Color.Transparent;
            //
            // adxRibbonTabMail
            //
            resources.ApplyResources(adxRibbonTabMail, "adxRibbonTabMail");
            adxRibbonTabMail.Controls.Add(adxRibbonGroupMail);
            adxRibbonTabMail.Id = "adxRibbonTab_caa33446b2394377a08a5b4304db8530";
            adxRibbonTabMail.IdMso = "TabMail";
            adxRibbonTabMail.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonTabMail.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabMail.Caption");
            //
            // adxRibbonGroupMail
            //
            resources.ApplyResources(adxRibbonGroupMail, "adxRibbonGroupMail");
            adxRibbonGroupMail.Controls.Add(adxRibbonButtonInitiateCallOnMail);
            adxRibbonGroupMail.Id = "adxRibbonGroup_5b9d2479bd3c4ab5abf63adf309b83d3";
            adxRibbonGroupMail.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupMail.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonGroupMail.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupMail.Caption");
            //
            // adxRibbonButtonInitiateCallOnMail
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnMail, "adxRibbonButtonInitiateCallOnMail");
            adxRibbonButtonInitiateCallOnMail.Id = "adxRibbonButton_7bc90671f6c54f5cbf43aa434e39e07a";
            adxRibbonButtonInitiateCallOnMail.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnMail.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnMail.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonButtonInitiateCallOnMail.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnMail.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonExplorerButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnMail.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnMail.Caption");
            adxRibbonButtonInitiateCallOnMail.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnMail.ScreenTip");
            adxRibbonButtonInitiateCallOnMail.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnMail.SuperTip");
            //
            // adxRibbonTabCalendar
            //
            resources.ApplyResources(adxRibbonTabCalendar, "adxRibbonTabCalendar");
            adxRibbonTabCalendar.Controls.Add(adxRibbonGroupCalendar);
            adxRibbonTabCalendar.Id = "adxRibbonTab_ba2a33c7abce46be95299cc0c94677f9";
            adxRibbonTabCalendar.IdMso = "TabCalendar";
            adxRibbonTabCalendar.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonTabCalendar.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabCalendar.Caption");
            //
            // adxRibbonGroupCalendar
            //
            resources.ApplyResources(adxRibbonGroupCalendar, "adxRibbonGroupCalendar");
            adxRibbonGroupCalendar.Controls.Add(adxRibbonButtonInitiateCallOnCalendar);
            adxRibbonGroupCalendar.Id = "adxRibbonGroup_e740826bea3d4d678251efa497485c56";
            adxRibbonGroupCalendar.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupCalendar.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonGroupCalendar.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupCalendar.Caption");
            //
            // adxRibbonButtonInitiateCallOnCalendar
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnCalendar, "adxRibbonButtonInitiateCallOnCalendar");
            adxRibbonButtonInitiateCallOnCalendar.Id = "adxRibbonButton_03e01e3416054b55a1294b3adc7cdd9b";
            adxRibbonButtonInitiateCallOnCalendar.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnCalendar.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnCalendar.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonButtonInitiateCallOnCalendar.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnCalendar.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonExplorerButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnCalendar.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnCalendar.Caption");
            adxRibbonButtonInitiateCallOnCalendar.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnCalendar.ScreenTip");
            adxRibbonButtonInitiateCallOnCalendar.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnCalendar.SuperTip");
            //
            // adxRibbonTabContacts
            //
            resources.ApplyResources(adxRibbonTabContacts, "adxRibbonTabContacts");
            adxRibbonTabContacts.Controls.Add(adxRibbonGroupContacts);
            adxRibbonTabContacts.Id = "adxRibbonTab_e0e4c88eaaec46518e7bdf370ad10f0c";
            adxRibbonTabContacts.IdMso = "TabContacts";
            adxRibbonTabContacts.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonTabContacts.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabContacts.Caption");
            //
            // adxRibbonGroupContacts
            //
            resources.ApplyResources(adxRibbonGroupContacts, "adxRibbonGroupContacts");
            adxRibbonGroupContacts.Controls.Add(adxRibbonButtonInitiateCallOnTabContacts);
            adxRibbonGroupContacts.Id = "adxRibbonGroup_9b2293032e504aa093501f5ebadfc6fe";
            adxRibbonGroupContacts.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupContacts.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonGroupContacts.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupContacts.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabContacts
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabContacts, "adxRibbonButtonInitiateCallOnTabContacts");
            adxRibbonButtonInitiateCallOnTabContacts.Id = "adxRibbonButton_2182e8f3611641d0b2a2d152cfe687a7";
            adxRibbonButtonInitiateCallOnTabContacts.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabContacts.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabContacts.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonButtonInitiateCallOnTabContacts.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabContacts.ToggleButton = true;
            adxRibbonButtonInitiateCallOnTabContacts.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonExplorerButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabContacts.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabContacts.Caption");
            adxRibbonButtonInitiateCallOnTabContacts.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabContacts.ScreenTip");
            adxRibbonButtonInitiateCallOnTabContacts.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabContacts.SuperTip");
            //
            // adxRibbonTabTasks
            //
            resources.ApplyResources(adxRibbonTabTasks, "adxRibbonTabTasks");
            adxRibbonTabTasks.Controls.Add(adxRibbonGroupTasks);
            adxRibbonTabTasks.Id = "adxRibbonTab_a0a6af8e0c0b48b6baf61e4ca2ac50f8";
            adxRibbonTabTasks.IdMso = "TabTasks";
            adxRibbonTabTasks.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonTabTasks.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabTasks.Caption");
            //
            // adxRibbonGroupTasks
            //
            resources.ApplyResources(adxRibbonGroupTasks, "adxRibbonGroupTasks");
            adxRibbonGroupTasks.Controls.Add(adxRibbonButtonInitiateCallOnTabTasks);
            adxRibbonGroupTasks.Id = "adxRibbonGroup_be57d19a897b4c87afe03d8e52e76ec2";
            adxRibbonGroupTasks.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupTasks.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonGroupTasks.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupTasks.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabTasks
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabTasks, "adxRibbonButtonInitiateCallOnTabTasks");
            adxRibbonButtonInitiateCallOnTabTasks.Id = "adxRibbonButton_00ac9522a24d4433807990100c15aabe";
            adxRibbonButtonInitiateCallOnTabTasks.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabTasks.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabTasks.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonButtonInitiateCallOnTabTasks.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabTasks.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonExplorerButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabTasks.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabTasks.Caption");
            adxRibbonButtonInitiateCallOnTabTasks.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabTasks.ScreenTip");
            adxRibbonButtonInitiateCallOnTabTasks.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabTasks.SuperTip");
            //
            // adxRibbonTabReadMessage
            //
            resources.ApplyResources(adxRibbonTabReadMessage, "adxRibbonTabReadMessage");
            adxRibbonTabReadMessage.Controls.Add(adxRibbonGroupReadMessage);
            adxRibbonTabReadMessage.Id = "adxRibbonTab_70addb14825c4fca9d6a063eccc43850";
            adxRibbonTabReadMessage.IdMso = "TabReadMessage";
            adxRibbonTabReadMessage.Ribbons = ADXRibbons.msrOutlookMailRead | ADXRibbons.msrOutlookMeetingRequestRead | ADXRibbons.msrOutlookResponseRead;
            adxRibbonTabReadMessage.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabReadMessage.Caption");
            //
            // adxRibbonGroupReadMessage
            //
            resources.ApplyResources(adxRibbonGroupReadMessage, "adxRibbonGroupReadMessage");
            adxRibbonGroupReadMessage.Controls.Add(adxRibbonButtonInitiateCallOnTabReadMessage);
            adxRibbonGroupReadMessage.Id = "adxRibbonGroup_a20ca622c2184ba8be688f0bf6cf5130";
            adxRibbonGroupReadMessage.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupReadMessage.Ribbons = ADXRibbons.msrOutlookMailRead | ADXRibbons.msrOutlookMeetingRequestRead | ADXRibbons.msrOutlookResponseRead;
            adxRibbonGroupReadMessage.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupReadMessage.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabReadMessage
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabReadMessage, "adxRibbonButtonInitiateCallOnTabReadMessage");
            adxRibbonButtonInitiateCallOnTabReadMessage.Id = "adxRibbonButton_0fc5c95877084ef78892f30ac7825d05";
            adxRibbonButtonInitiateCallOnTabReadMessage.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabReadMessage.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabReadMessage.Ribbons = ADXRibbons.msrOutlookMailRead | ADXRibbons.msrOutlookMeetingRequestRead | ADXRibbons.msrOutlookResponseRead;
            adxRibbonButtonInitiateCallOnTabReadMessage.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabReadMessage.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonInspectorButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabReadMessage.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabReadMessage.Caption");
            adxRibbonButtonInitiateCallOnTabReadMessage.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabReadMessage.ScreenTip");
            adxRibbonButtonInitiateCallOnTabReadMessage.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabReadMessage.SuperTip");
            //
            // adxRibbonTabAppointment
            //
            resources.ApplyResources(adxRibbonTabAppointment, "adxRibbonTabAppointment");
            adxRibbonTabAppointment.Controls.Add(adxRibbonGroupAppointment);
            adxRibbonTabAppointment.Id = "adxRibbonTab_78560316ae444cc696d1b5d7c5a12065";
            adxRibbonTabAppointment.IdMso = "TabAppointment";
            adxRibbonTabAppointment.Ribbons = ADXRibbons.msrOutlookAppointment;
            adxRibbonTabAppointment.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabAppointment.Caption");
            //
            // adxRibbonGroupAppointment
            //
            resources.ApplyResources(adxRibbonGroupAppointment, "adxRibbonGroupAppointment");
            adxRibbonGroupAppointment.Controls.Add(adxRibbonButtonInitiateCallOnTabAppointment);
            adxRibbonGroupAppointment.Id = "adxRibbonGroup_7d442c18a5bf4f61b6560609de5ec1b7";
            adxRibbonGroupAppointment.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupAppointment.Ribbons = ADXRibbons.msrOutlookAppointment;
            adxRibbonGroupAppointment.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupAppointment.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabAppointment
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabAppointment, "adxRibbonButtonInitiateCallOnTabAppointment");
            adxRibbonButtonInitiateCallOnTabAppointment.Id = "adxRibbonButton_4321b94973c24db992f23d1e2560e58f";
            adxRibbonButtonInitiateCallOnTabAppointment.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabAppointment.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabAppointment.Ribbons = ADXRibbons.msrOutlookAppointment;
            adxRibbonButtonInitiateCallOnTabAppointment.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabAppointment.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonInspectorButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabAppointment.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabAppointment.Caption");
            adxRibbonButtonInitiateCallOnTabAppointment.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabAppointment.ScreenTip");
            adxRibbonButtonInitiateCallOnTabAppointment.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabAppointment.SuperTip");
            //
            // adxRibbonTabContact
            //
            resources.ApplyResources(adxRibbonTabContact, "adxRibbonTabContact");
            adxRibbonTabContact.Controls.Add(adxRibbonGroupContact);
            adxRibbonTabContact.Id = "adxRibbonTab_77560316ae444cc696d1b5d7c5a12065";
            adxRibbonTabContact.IdMso = "TabContact";
            adxRibbonTabContact.Ribbons = ADXRibbons.msrOutlookContact;
            adxRibbonTabContact.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabContact.Caption");
            //
            // adxRibbonGroupContact
            //
            resources.ApplyResources(adxRibbonGroupContact, "adxRibbonGroupContact");
            adxRibbonGroupContact.Controls.Add(adxRibbonButtonInitiateCallOnTabContact);
            adxRibbonGroupContact.Id = "adxRibbonGroup_7c442c18a5bf4f61b6560609de5ec1b7";
            adxRibbonGroupContact.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupContact.Ribbons = ADXRibbons.msrOutlookContact;
            adxRibbonGroupContact.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupContact.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabContact
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabContact, "adxRibbonButtonInitiateCallOnTabContact");
            adxRibbonButtonInitiateCallOnTabContact.Id = "adxRibbonButton_4221b94973c24db992f23d1e2560e58f";
            adxRibbonButtonInitiateCallOnTabContact.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabContact.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabContact.Ribbons = ADXRibbons.msrOutlookContact;
            adxRibbonButtonInitiateCallOnTabContact.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabContact.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonInspectorButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabContact.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabContact.Caption");
            adxRibbonButtonInitiateCallOnTabContact.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabContact.ScreenTip");
            adxRibbonButtonInitiateCallOnTabContact.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabContact.SuperTip");
            //
            // adxRibbonTabTask
            //
            resources.ApplyResources(adxRibbonTabTask, "adxRibbonTabTask");
            adxRibbonTabTask.Controls.Add(adxRibbonGroupTask);
            adxRibbonTabTask.Id = "adxRibbonTab_76560316ae444cc696d1b5d7c5a12065";
            adxRibbonTabTask.IdMso = "TabTask";
            adxRibbonTabTask.Ribbons = ADXRibbons.msrOutlookTask;
            adxRibbonTabTask.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabTask.Caption");
            //
            // adxRibbonGroupTask
            //
            resources.ApplyResources(adxRibbonGroupTask, "adxRibbonGroupTask");
            adxRibbonGroupTask.Controls.Add(adxRibbonButtonInitiateCallOnTabTask);
            adxRibbonGroupTask.Id = "adxRibbonGroup_7b442c18a5bf4f61b6560609de5ec1b7";
            adxRibbonGroupTask.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupTask.Ribbons = ADXRibbons.msrOutlookTask;
            adxRibbonGroupTask.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupTask.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabTask
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabTask, "adxRibbonButtonInitiateCallOnTabTask");
            adxRibbonButtonInitiateCallOnTabTask.Id = "adxRibbonButton_4121b94973c24db992f23d1e2560e58f";
            adxRibbonButtonInitiateCallOnTabTask.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabTask.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabTask.Ribbons = ADXRibbons.msrOutlookTask;
            adxRibbonButtonInitiateCallOnTabTask.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabTask.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonInspectorButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabTask.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabTask.Caption");
            adxRibbonButtonInitiateCallOnTabTask.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabTask.ScreenTip");
            adxRibbonButtonInitiateCallOnTabTask.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabTask.SuperTip");
            //
            // adxRibbonContextMenuInitiateCall
            //
            adxRibbonContextMenuInitiateCall.ContextMenuNames.AddRange(new string[]
            {
                "Outlook.Explorer.ContextMenuCalendarItem",
                "Outlook.Explorer.ContextMenuContactItem",
                "Outlook.Explorer.ContextMenuMailItem",
                "Outlook.Explorer.ContextMenuTaskItem",
                "Outlook.Appointment.ContextMenuCalendarMoreActions",
                "Outlook.Task.ContextMenuTasksMoreActions",
                "Outlook.Explorer.ContextMenuTasksMoreActions",
                "Outlook.Explorer.ContextMenuJournalItem"
            });
            adxRibbonContextMenuInitiateCall.Controls.Add(adxRibbonMenuSeparator);
            adxRibbonContextMenuInitiateCall.Controls.Add(adxRibbonButtonInitiateCallOnContextMenu);
            adxRibbonContextMenuInitiateCall.Ribbons = ADXRibbons.msrOutlookAppointment | ADXRibbons.msrOutlookContact | ADXRibbons.msrOutlookJournal | ADXRibbons.msrOutlookTask | ADXRibbons.msrOutlookExplorer;
            //
            // adxRibbonMenuSeparator
            //
            resources.ApplyResources(adxRibbonMenuSeparator, "adxRibbonMenuSeparator");
            adxRibbonMenuSeparator.Id = "adxRibbonMenuSeparator_ec882aa6c7b14ebab0dc37672425cffc";
            adxRibbonMenuSeparator.Ribbons = ADXRibbons.msrOutlookAppointment | ADXRibbons.msrOutlookContact | ADXRibbons.msrOutlookJournal | ADXRibbons.msrOutlookTask | ADXRibbons.msrOutlookExplorer;
            adxRibbonMenuSeparator.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonMenuSeparator.Caption");
            //
            // adxRibbonButtonInitiateCallOnContextMenu
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnContextMenu, "adxRibbonButtonInitiateCallOnContextMenu");
            adxRibbonButtonInitiateCallOnContextMenu.Id = "adxRibbonButton_813fddcdfd40455eaff00e20c1d0eb52";
            adxRibbonButtonInitiateCallOnContextMenu.ImageList = imageList16x16;
            adxRibbonButtonInitiateCallOnContextMenu.ImageTransparentColor = System.Drawing.Color.FromArgb(166, 115, 117);
            adxRibbonButtonInitiateCallOnContextMenu.Ribbons = ADXRibbons.msrOutlookAppointment | ADXRibbons.msrOutlookContact | ADXRibbons.msrOutlookJournal | ADXRibbons.msrOutlookTask | ADXRibbons.msrOutlookExplorer;
            adxRibbonButtonInitiateCallOnContextMenu.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonExplorerButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnContextMenu.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnContextMenu.Caption");
            //
            // adxOlExplorerCommandBar
            //
            resources.ApplyResources(adxOlExplorerCommandBar, "adxOlExplorerCommandBar");
            adxOlExplorerCommandBar.CommandBarTag = "f046a34a-7c0e-478b-8091-de20d3235564";
            adxOlExplorerCommandBar.Controls.Add(adxCommandBarButtonInitiateCall);
            adxOlExplorerCommandBar.Temporary = true;
            adxOlExplorerCommandBar.UpdateCounter = 18;
            adxOlExplorerCommandBar.CommandBarName = Properties.Resources.ResourceManager.GetString("adxOlExplorerCommandBar.CommandBarName");
            adxOlExplorerCommandBar.Description = Properties.Resources.ResourceManager.GetString("adxOlExplorerCommandBar.Description");
            //
            // adxCommandBarButtonInitiateCall
            //
            adxCommandBarButtonInitiateCall.BeginGroup = true;
            resources.ApplyResources(adxCommandBarButtonInitiateCall, "adxCommandBarButtonInitiateCall");
            adxCommandBarButtonInitiateCall.ControlTag = "7f9d4607-5a6d-4847-bae2-474468342f7f";
            adxCommandBarButtonInitiateCall.ImageList = imageList16x16;
            adxCommandBarButtonInitiateCall.ImageTransparentColor = System.Drawing.Color.FromArgb(166, 115, 117);
            adxCommandBarButtonInitiateCall.Style = ADXMsoButtonStyle.adxMsoButtonIconAndCaption;
            adxCommandBarButtonInitiateCall.Temporary = true;
            adxCommandBarButtonInitiateCall.UpdateCounter = 27;
            adxCommandBarButtonInitiateCall.Click += new ADXClick_EventHandler(adxCommandBarButtonInitiateCall_Click);
            adxCommandBarButtonInitiateCall.Caption = Properties.Resources.ResourceManager.GetString("adxCommandBarButtonInitiateCall.Caption");
            //
            // adxOutlookEvents
            //
            adxOutlookEvents.ItemSend += new ADXOlItemSend_EventHandler(adxOutlookEvents_ItemSend);
            adxOutlookEvents.OptionPagesAdd += new ADXOlOptionPages_EventHandler(adxOutlookEvents_OptionPagesAdd);
            adxOutlookEvents.Quit += new EventHandler(adxOutlookEvents_Quit);
            adxOutlookEvents.NewInspector += new ADXOlInspector_EventHandler(adxOutlookEvents_NewInspector);
            adxOutlookEvents.InspectorActivate += new ADXOlInspector_EventHandler(adxOutlookEvents_InspectorActivate);
            adxOutlookEvents.InspectorClose += new ADXOlInspector_EventHandler(adxOutlookEvents_InspectorClose);
            adxOutlookEvents.ExplorerActivate += new ADXOlExplorer_EventHandler(adxOutlookEvents_ExplorerActivate);
            adxOutlookEvents.ExplorerFolderSwitch += new ADXOlExplorer_EventHandler(adxOutlookEvents_ExplorerFolderSwitch);
            adxOutlookEvents.ExplorerClose += new ADXOlExplorer_EventHandler(adxOutlookEvents_ExplorerClose);
            adxOutlookEvents.ExplorerViewSwitch += new ADXOlExplorer_EventHandler(adxOutlookEvents_ExplorerViewSwitch);
            adxOutlookEvents.ExplorerSelectionChange += new ADXOlExplorer_EventHandler(adxOutlookEvents_ExplorerSelectionChange);
            //
            // adxContextMenu
            //
            resources.ApplyResources(adxContextMenu, "adxContextMenu");
            adxContextMenu.CommandBarTag = "32a64e1f-55da-49bd-892a-53d421e73554";
            adxContextMenu.Controls.Add(adxContextMenuButtonInitiateCall);
            adxContextMenu.SupportedApp = ADXOfficeHostApp.ohaOutlook;
            ((ADXCommandBar)adxContextMenu).SupportedApps = ADXOfficeHostApp.ohaOutlook;
            adxContextMenu.Temporary = true;
            adxContextMenu.UpdateCounter = 19;
            adxContextMenu.CommandBarName = Properties.Resources.ResourceManager.GetString("adxContextMenu.CommandBarName");
            //
            // adxContextMenuButtonInitiateCall
            //
            adxContextMenuButtonInitiateCall.BeginGroup = true;
            resources.ApplyResources(adxContextMenuButtonInitiateCall, "adxContextMenuButtonInitiateCall");
            adxContextMenuButtonInitiateCall.ControlTag = "c22987c0-3953-493c-8a2f-13ea279896a7";
            adxContextMenuButtonInitiateCall.ImageList = imageList16x16;
            adxContextMenuButtonInitiateCall.ImageTransparentColor = System.Drawing.Color.MidnightBlue;
            adxContextMenuButtonInitiateCall.OlExplorerItemTypes = AddinExpress.MSO.ADXOlExplorerItemTypes.olMailItem
                | AddinExpress.MSO.ADXOlExplorerItemTypes.olAppointmentItem
                | AddinExpress.MSO.ADXOlExplorerItemTypes.olContactItem
                | AddinExpress.MSO.ADXOlExplorerItemTypes.olTaskItem
                | AddinExpress.MSO.ADXOlExplorerItemTypes.olJournalItem;
            adxContextMenuButtonInitiateCall.OlInspectorItemTypes = 0;
            adxContextMenuButtonInitiateCall.OlItemTypeAction = (ADXOLItemTypeAction)1;
            adxContextMenuButtonInitiateCall.Style = ADXMsoButtonStyle.adxMsoButtonIconAndCaption;
            adxContextMenuButtonInitiateCall.Temporary = true;
            adxContextMenuButtonInitiateCall.UpdateCounter = 40;
            adxContextMenuButtonInitiateCall.Click += new ADXClick_EventHandler(adxCommandButtonInitiateCall_Click);
            adxContextMenuButtonInitiateCall.Caption = Properties.Resources.ResourceManager.GetString("adxContextMenuButtonInitiateCall.Caption");
            //
            // adxRibbonTabJournal
            //
            resources.ApplyResources(adxRibbonTabJournal, "adxRibbonTabJournal");
            adxRibbonTabJournal.Controls.Add(adxRibbonGroupJournal);
            adxRibbonTabJournal.Id = "adxRibbonTab_76560316ae444cc696d1b5d7c5a12067";
            adxRibbonTabJournal.IdMso = "TabJournal";
            adxRibbonTabJournal.Ribbons = ADXRibbons.msrOutlookJournal;
            adxRibbonTabJournal.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabJournal.Caption");
            //
            // adxRibbonGroupJournal
            //
            resources.ApplyResources(adxRibbonGroupJournal, "adxRibbonGroupJournal");
            adxRibbonGroupJournal.Controls.Add(adxRibbonButtonInitiateCallOnTabJournal);
            adxRibbonGroupJournal.Id = "adxRibbonGroup_7b442c18a5bf4f61b6560609de5ec1b9";
            adxRibbonGroupJournal.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupJournal.Ribbons = ADXRibbons.msrOutlookJournal;
            adxRibbonGroupJournal.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupJournal.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabJournal
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabJournal, "adxRibbonButtonInitiateCallOnTabJournal");
            adxRibbonButtonInitiateCallOnTabJournal.Id = "adxRibbonButton_4121b94973c24db992f23d1e2560e59f";
            adxRibbonButtonInitiateCallOnTabJournal.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabJournal.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabJournal.Ribbons = ADXRibbons.msrOutlookJournal;
            adxRibbonButtonInitiateCallOnTabJournal.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabJournal.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonInspectorButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabJournal.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabJournal.Caption");
            adxRibbonButtonInitiateCallOnTabJournal.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabJournal.ScreenTip");
            adxRibbonButtonInitiateCallOnTabJournal.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabJournal.SuperTip");
            //
            // adxRibbonTabJournals
            //
            resources.ApplyResources(adxRibbonTabJournals, "adxRibbonTabJournals");
            adxRibbonTabJournals.Controls.Add(adxRibbonGroupJournals);
            adxRibbonTabJournals.Id = "adxRibbonTab_a0a6af8e0c0b48b6baf61e4ca2ac50e8";
            adxRibbonTabJournals.IdMso = "TabJournals";
            adxRibbonTabJournals.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonTabJournals.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonTabJournals.Caption");
            //
            // adxRibbonGroupJournals
            //
            resources.ApplyResources(adxRibbonGroupJournals, "adxRibbonGroupJournals");
            adxRibbonGroupJournals.Controls.Add(adxRibbonButtonInitiateCallOnTabJournals);
            adxRibbonGroupJournals.Id = "adxRibbonGroup_be57d19a897b4c87afe03d8e52e76ed2";
            adxRibbonGroupJournals.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonGroupJournals.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonGroupJournals.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonGroupJournals.Caption");
            //
            // adxRibbonButtonInitiateCallOnTabJournals
            //
            resources.ApplyResources(adxRibbonButtonInitiateCallOnTabJournals, "adxRibbonButtonInitiateCallOnTabJournals");
            adxRibbonButtonInitiateCallOnTabJournals.Id = "adxRibbonButton_00ac9522a24d4433807990100c15aace";
            adxRibbonButtonInitiateCallOnTabJournals.ImageList = imageList32x32;
            adxRibbonButtonInitiateCallOnTabJournals.ImageTransparentColor = System.Drawing.Color.Transparent;
            adxRibbonButtonInitiateCallOnTabJournals.Ribbons = ADXRibbons.msrOutlookExplorer;
            adxRibbonButtonInitiateCallOnTabJournals.Size = ADXRibbonXControlSize.Large;
            adxRibbonButtonInitiateCallOnTabJournals.OnClick += new ADXRibbonOnAction_EventHandler(adxRibbonExplorerButtonInitiateCall_OnClick);
            adxRibbonButtonInitiateCallOnTabJournals.Caption = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabJournals.Caption");
            adxRibbonButtonInitiateCallOnTabJournals.ScreenTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabJournals.ScreenTip");
            adxRibbonButtonInitiateCallOnTabJournals.SuperTip = Properties.Resources.ResourceManager.GetString("adxRibbonButtonInitiateCallOnTabJournals.SuperTip");
            //
            // adxOlFormsManager
            //
            adxOlFormsManager.Items.Add(adxOlFormsCollectionItem);
            adxOlFormsManager.ADXFolderSwitch += new ADXOlFormsManager.FolderSwitch_EventHandler(adxOlFormsManager_ADXFolderSwitch);
            adxOlFormsManager.ADXBeforeFormInstanceCreate += new ADXOlFormsManager.BeforeFormInstanceCreate_EventHandler(adxOlFormsManager_ADXBeforeFormInstanceCreate);
            adxOlFormsManager.ADXReadingPaneHide += new ADXOlFormsManager.ReadingPaneHide_EventHandler(adxOlFormsManager_ADXReadingPaneHide);
            adxOlFormsManager.ADXReadingPaneShow += new ADXOlFormsManager.ReadingPaneShow_EventHandler(adxOlFormsManager_ADXReadingPaneShow);
            adxOlFormsManager.ADXReadingPaneMove += new ADXOlFormsManager.ReadingPaneMove_EventHandler(adxOlFormsManager_ADXReadingPaneMove);
            adxOlFormsManager.SetOwner(this);
            //
            // adxOlFormsCollectionItem
            //
            adxOlFormsCollectionItem.Cached = (ADXOlCachingStrategy)2;
            adxOlFormsCollectionItem.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olMailItem;
            adxOlFormsCollectionItem.ExplorerLayout = (ADXOlExplorerLayout)10;
            adxOlFormsCollectionItem.FormClassName = "IpPbxOutlookAddin.VoicemailPlayerForm";
            adxOlFormsCollectionItem.InspectorItemTypes = (AddinExpress.OL.ADXOlInspectorItemTypes)512;
            adxOlFormsCollectionItem.InspectorLayout = (ADXOlInspectorLayout)1;
            adxOlFormsCollectionItem.Splitter = 0;
            //
            // AddinModule
            //
            resources.ApplyResources(this, "$this");
            RegisterForAllUsers = true;
            SupportedApps = ADXOfficeHostApp.ohaOutlook;
            AddinInitialize += new ADXEvents_EventHandler(AddinModule_AddinInitialize);
            AddinStartupComplete += new ADXEvents_EventHandler(AddinModule_AddinStartupComplete);
            AddinBeginShutdown += new ADXEvents_EventHandler(AddinModule_AddinBeginShutdown);
            OnRibbonBeforeLoad += new ADXRibbonBeforeLoad_EventHandler(AddinModule_OnRibbonBeforeLoad);
        }

        /// <summary>
        /// HostMajorVersion 15 or higher picks the MultiTool ApplicationIcon pair, lower versions
        /// the 2007 pair; exceptions are logged and the buttons stay without images.
        /// </summary>
        private void InitializePhoneDialerIcons()
        {
            try
            {
                var isModernOutlook = HostMajorVersion >= 15;
                // One image is added to each list; large ribbon buttons use the 32x32 list and the
                // context-menu and command-bar buttons use the 16x16 list, as assigned in
                // InitializeComponent.
                imageList16x16.Images.Add(isModernOutlook ? MultiTool.SmallApplicationIcon : MultiTool.SmallApplicationIcon2007);
                imageList32x32.Images.Add(isModernOutlook ? MultiTool.ApplicationIcon : MultiTool.ApplicationIcon2007);
                // Every button points at image index 0 of its own list.
                adxRibbonButtonInitiateCallOnCalendar.Image = 0;
                adxRibbonButtonInitiateCallOnContextMenu.Image = 0;
                adxRibbonButtonInitiateCallOnMail.Image = 0;
                adxRibbonButtonInitiateCallOnTabAppointment.Image = 0;
                adxRibbonButtonInitiateCallOnTabContact.Image = 0;
                adxRibbonButtonInitiateCallOnTabContacts.Image = 0;
                adxRibbonButtonInitiateCallOnTabReadMessage.Image = 0;
                adxRibbonButtonInitiateCallOnTabTask.Image = 0;
                adxRibbonButtonInitiateCallOnTabTasks.Image = 0;
                adxRibbonButtonInitiateCallOnTabJournal.Image = 0;
                adxRibbonButtonInitiateCallOnTabJournals.Image = 0;
                adxCommandBarButtonInitiateCall.Image = 0;
                adxContextMenuButtonInitiateCall.Image = 0;
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }
        }

        /// <summary>
        /// Turns off UseForRibbon for the explorer command bar and the legacy context menu on any
        /// host major version other than 12, so those command-bar controls are not carried into the
        /// ribbon UI there; on version 12 the designer value stays.
        /// </summary>
        private void InitializeUseForRibbon()
        {
            try
            {
                Log.TraceInfo(string.Format("HostMajorVersion is {0} and UseForRibbon now is: CommandBar: {1}, ContextMenu: {2}", HostMajorVersion, adxOlExplorerCommandBar.UseForRibbon, adxContextMenu.UseForRibbon));
                // The values are logged before the change so the trace shows the setting the host
                // started with.
                if (HostMajorVersion != 12)
                {
                    Log.TraceInfo("Setting UseForRibbon to false, as it is not Outlook 2007");
                    adxOlExplorerCommandBar.UseForRibbon = false;
                    adxContextMenu.UseForRibbon = false;
                }
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }
        }

        /// <summary>
        /// Builds the dialer for a mail item: a voicemail notification prefills number and caller
        /// name from its headers, any other mail goes to the mail-item constructor.
        /// </summary>
        private PhoneDialerForm CreateFromMailItem(object item)
        {
            Log.TraceInfo("Item is Outlook.MailItem");
            var mailItem = (OfficeOutlook.MailItem)item;
            var isVoicemail = false;
            var mailHeaders = string.Empty;
            var senderNumber = string.Empty;
            var senderName = string.Empty;

            try
            {
                Log.TraceInfo("Getting Mail Header");
                // Reads the mail item's header text through PropertyAccessor; a COMException here
                // is caught below and the item is treated as ordinary mail.
                mailHeaders = mailItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E") as string;
                // Without header text isVoicemail stays false and the mail-item constructor is
                // used.
                if (!string.IsNullOrEmpty(mailHeaders))
                {
                    Log.TraceVerbose("OpenDialer", "mailHeaders = {0}", mailHeaders);
                    // Voicemail is decided by the substring alone, so a mail whose two regexes
                    // find nothing still opens the voicemail form, with empty number and name.
                    isVoicemail = mailHeaders.Contains("IpPbxVoicemailSender");

                    // Captures the quoted value after the canonical sender header, e.g.
                    // X-IpPbxVoicemailSenderCanonical: "+100" yields +100; an empty quote yields
                    // an empty string.
                    var senderNumberMatch = System.Text.RegularExpressions.Regex.Match(mailHeaders, "X-IpPbxVoicemailSenderCanonical: \"([^\"]*)\"");
                    if (senderNumberMatch.Success)
                    {
                        Log.TraceInfo("ipPbxVoicemailSenderNumberMatch");
                        senderNumber = senderNumberMatch.Groups[1].Value;
                        Log.TraceInfo("OpenDialer", "ipPbxVoicemailSenderNumber = {0}", senderNumber);
                        // The placeholder header value is turned into an empty number so the
                        // dialer gets no fake target.
                        if (senderNumber == UnknownNumberXHeader)
                        {
                            Log.TraceInfo("ipPbxVoicemailSenderNumber is unknown number");
                            senderNumber = string.Empty;
                        }
                        Log.TraceInfo("Item is Voicemail!");
                    }

                    // Group 2 is the quoted User value, e.g. Number:"5" User:"abc" yields abc,
                    // which is passed through DecodeMailHeaderString before use.
                    var senderNameMatch = System.Text.RegularExpressions.Regex.Match(mailHeaders, "X-IpPbxVoicemailSender: Number:\"([^\"]*)\" User:\"([^\"]*)\"");
                    if (senderNameMatch.Success)
                    {
                        Log.TraceInfo("ipPbxVoicemailSenderNameMatch");
                        senderName = MultiTool.DecodeMailHeaderString(senderNameMatch.Groups[2].Value);
                        Log.TraceInfo("OpenDialer", "ipPbxVoicemailSenderName = {0}", senderName);
                    }
                }
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                Log.TraceException(e, true);
            }

            // The voicemail path ignores the mail item itself and passes only the parsed sender
            // data.
            if (isVoicemail)
            {
                return new PhoneDialerForm(this, senderNumber, senderName);
            }

            return new PhoneDialerForm(this, mailItem);
        }

        /// <summary>
        /// The CreateFrom helpers below each cast to one concrete item type and pass it to the
        /// matching PhoneDialerForm constructor; OpenDialer calls each only after an is-check for
        /// that type, so the cast cannot fail there.
        /// </summary>
        private PhoneDialerForm CreateFromAppointmentItem(object item)
        {
            Log.TraceInfo("Item is Outlook.AppointmentItem");
            var appointmentItem = (OfficeOutlook.AppointmentItem)item;
            return new PhoneDialerForm(this, appointmentItem);
        }

        private PhoneDialerForm CreateFromMeetingItem(object item)
        {
            Log.TraceInfo("Item is Outlook.MeetingItem");
            var meetingItem = (OfficeOutlook.MeetingItem)item;
            return new PhoneDialerForm(this, meetingItem);
        }

        private PhoneDialerForm CreateFromContactItem(object item)
        {
            Log.TraceInfo("Item is Outlook.ContactItem");
            var contactItem = (OfficeOutlook.ContactItem)item;
            return new PhoneDialerForm(this, contactItem);
        }

        private PhoneDialerForm CreateFromTaskItem(object item)
        {
            Log.TraceInfo("Item is Outlook.TaskItem");
            var taskItem = (OfficeOutlook.TaskItem)item;
            return new PhoneDialerForm(this, taskItem);
        }

        private PhoneDialerForm CreateFromTaskRequestAcceptItem(object item)
        {
            Log.TraceInfo("Item is Outlook.TaskRequestAcceptItem");
            var taskRequestAcceptItem = (OfficeOutlook.TaskRequestAcceptItem)item;
            return new PhoneDialerForm(this, taskRequestAcceptItem);
        }

        private PhoneDialerForm CreateFromTaskRequestDeclineItem(object item)
        {
            Log.TraceInfo("Item is Outlook.TaskRequestDeclineItem");
            var taskRequestDeclineItem = (OfficeOutlook.TaskRequestDeclineItem)item;
            return new PhoneDialerForm(this, taskRequestDeclineItem);
        }

        private PhoneDialerForm CreateFromTaskRequestItem(object item)
        {
            Log.TraceInfo("Item is Outlook.TaskRequestItem");
            var taskRequestItem = (OfficeOutlook.TaskRequestItem)item;
            return new PhoneDialerForm(this, taskRequestItem);
        }

        private PhoneDialerForm CreateFromJournalItem(object item)
        {
            Log.TraceInfo("Item is Outlook.JournalItem");
            var journalItem = (OfficeOutlook.JournalItem)item;
            return new PhoneDialerForm(this, journalItem);
        }

        /// <summary>
        /// Picks the dialer constructor by the item's COM interface and shows the form modally;
        /// null or any other item type opens an empty dialer.
        /// </summary>
        private void OpenDialer(object item = null)
        {
            Log.TraceInfo("OpenDialer()");
            PhoneDialerForm phoneDialerForm = null;
            // There is no catch here: an exception from item creation or ShowDialog goes to the
            // caller after the form is disposed.
            try
            {
                // The checks run in a fixed order and the first matching interface wins.
                if (item is OfficeOutlook.MailItem)
                {
                    phoneDialerForm = CreateFromMailItem(item);
                }
                else if (item is OfficeOutlook.AppointmentItem)
                {
                    phoneDialerForm = CreateFromAppointmentItem(item);
                }
                else if (item is OfficeOutlook.MeetingItem)
                {
                    phoneDialerForm = CreateFromMeetingItem(item);
                }
                else if (item is OfficeOutlook.ContactItem)
                {
                    phoneDialerForm = CreateFromContactItem(item);
                }
                else if (item is OfficeOutlook.TaskItem)
                {
                    phoneDialerForm = CreateFromTaskItem(item);
                }
                else if (item is OfficeOutlook.TaskRequestAcceptItem)
                {
                    phoneDialerForm = CreateFromTaskRequestAcceptItem(item);
                }
                else if (item is OfficeOutlook.TaskRequestDeclineItem)
                {
                    phoneDialerForm = CreateFromTaskRequestDeclineItem(item);
                }
                else if (item is OfficeOutlook.TaskRequestItem)
                {
                    phoneDialerForm = CreateFromTaskRequestItem(item);
                }
                else if (item is OfficeOutlook.JournalItem)
                {
                    phoneDialerForm = CreateFromJournalItem(item);
                }
                else
                {
                    // Reached for null, which covers every call without an argument, and for item
                    // types such as notes or documents.
                    Log.TraceInfo("Item is unknown");
                    phoneDialerForm = new PhoneDialerForm(this);
                }

                Log.TraceInfo("phoneDialerForm.ShowDialog()");
                // ShowDialog blocks until the dialer closes, so the caller's COM references stay
                // valid until then and are released afterwards.
                phoneDialerForm.ShowDialog();
            }
            finally
            {
                // The null check covers a failure before the form was created.
                phoneDialerForm?.Dispose();
            }
            Log.TraceInfo("OpenDialer() Done");
        }

        /// <summary>
        /// Opens the dialer for the first selected explorer item, or an empty dialer when nothing
        /// is selected or a COM call fails.
        /// </summary>
        private void PhoneDialerRibbonExplorerButtonInitiateCall_OnClick(object sender, bool pressed)
        {
            Log.TraceInfo("PhoneDialerRibbonExplorerButtonInitiateCall_OnClick", "Pressed: {0}", pressed);
            object item = null;
            OfficeOutlook.Explorer explorer = null;
            OfficeOutlook.Selection selection = null;

            try
            {
                // ActiveExplorer can return null, for example when only an item window is open;
                // the null-conditional then leaves selection null and an empty dialer opens.
                explorer = OutlookApp.ActiveExplorer();
                // The selection is fetched once and released afterwards.
                selection = explorer?.Selection;
                // A zero count also covers views where the selection exists but holds nothing.
                if (selection == null || selection.Count == 0)
                {
                    Log.TraceInfo("PhoneDialerRibbonExplorerButtonInitiateCall_OnClick: No Selection");
                    OpenDialer();
                }
                else
                {
                    // Outlook collections are 1-based, so index 1 is the first item; with several
                    // items selected only that one is used.
                    item = selection[1];
                    Log.TraceInfo("PhoneDialerRibbonExplorerButtonInitiateCall_OnClick", "Explorer Caption = {0}", explorer.Caption);
                    OpenDialer(item);
                }
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                // Any COMException from the calls above falls back to an empty dialer instead of
                // reaching Outlook.
                Log.TraceException(e, true);
                OpenDialer();
            }
            finally
            {
                // Explorer, selection and item are each released once whether or not the dialer
                // opened, so no COM references outlive the click.
                if (explorer != null)
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(explorer);
                }
                if (selection != null)
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(selection);
                }
                if (item != null)
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(item);
                }
            }

            // Only ribbon buttons are reset; toggle-style buttons such as the Contacts one would
            // otherwise stay pressed after the dialer closes. Command-bar callers pass a sender
            // that is not an ADXRibbonButton, so the reset is skipped for them.
            var ribbonButton = sender as ADXRibbonButton;
            if (ribbonButton != null)
            {
                Log.TraceInfo("adxRibbonExplorerButtonInitiateCall_OnClick", "Setting ribbonButton.Pressed to false");
                // Done after the modal dialer returns, so the button looks pressed while the
                // dialer is open.
                ribbonButton.Pressed = false;
            }
            Log.TraceInfo("adxRibbonExplorerButtonInitiateCall_OnClick", "(object, IRibbonControl, {0}) done", pressed);
        }

        /// <summary>
        /// Opens the dialer for the item of the active item window; unlike the explorer path it has
        /// no COMException fallback, so COM errors reach the caller after cleanup.
        /// </summary>
        private void PhoneDialerRibbonInspectorButtonInitiateCall_OnClick(object sender, bool pressed)
        {
            Log.TraceInfo("PhoneDialerRibbonInspectorButtonInitiateCall_OnClick", "Pressed: {0})", pressed);
            object item = null;
            OfficeOutlook.Inspector inspector = null;

            try
            {
                // With no active inspector, inspector stays null and so does item, which leads to
                // the empty dialer.
                inspector = OutlookApp.ActiveInspector();
                // CurrentItem is read once. The inspector and the item are released in the
                // finally block.
                item = inspector?.CurrentItem;
                // A null CurrentItem opens an empty dialer instead of failing.
                if (item == null)
                {
                    Log.TraceInfo("No Item Found");
                    OpenDialer();
                }
                else
                {
                    Log.TraceInfo("PhoneDialerRibbonInspectorButtonInitiateCall_OnClick", "Inspector Caption = {0}", inspector.Caption);
                    OpenDialer(item);
                }
            }
            finally
            {
                if (inspector != null)
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(inspector);
                }
                if (item != null)
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(item);
                }
            }

            // Resets the ribbon button's pressed state the same way as the explorer handler.
            var ribbonButton = sender as ADXRibbonButton;
            if (ribbonButton != null)
            {
                Log.TraceInfo("Setting ribbonButton.Pressed to false");
                ribbonButton.Pressed = false;
            }
            Log.TraceInfo("adxRibbonInspectorButtonInitiateCall_OnClick() Done");
        }

        /// <summary>
        /// Both command-bar click handlers reuse the ribbon explorer path with pressed fixed to
        /// true; that value is only logged.
        /// </summary>
        private void PhoneDialerCommandBarButtonInitiateCall_Click(object sender)
        {
            Log.TraceInfo("PhoneDialerCommandBarButtonInitiateCall_Click()");
            PhoneDialerRibbonExplorerButtonInitiateCall_OnClick(sender, true);
            Log.TraceInfo("PhoneDialerCommandBarButtonInitiateCall_Click() Done");
        }

        private void PhoneDialerCommandButtonInitiateCall_Click(object sender)
        {
            Log.TraceInfo("PhoneDialerCommandButtonInitiateCall_Click()");
            PhoneDialerRibbonExplorerButtonInitiateCall_OnClick(sender, true);
            Log.TraceInfo("PhoneDialerCommandButtonInitiateCall_Click() Done");
        }

        /// <summary>
        /// Set to true by DisplayVoicemailPlayerForm whenever a voicemail is about to be shown;
        /// this class never clears it.
        /// </summary>
        public bool IsVoicemailMailItem { get; set; }

        /// <summary>
        /// When true, the next DisplayVoicemailPlayerForm request with display set to true is
        /// ignored once and the flag is cleared; VoicemailPlayer_ADXBeforeFormInstanceCreate also
        /// reads it.
        /// </summary>
        public bool IsFirstMailItem { get; set; }

        /// <summary>
        /// Runs on AddinStartupComplete; Options must already be loaded, because only
        /// OutOfMemoryException is caught here.
        /// </summary>
        public void VoicemailPlayerStartupComplete()
        {
            Log.TraceVerbose("VoicemailPlayerStartupComplete");
            try
            {
                // The delete worker is configured from the loaded options: whether deleting is on
                // and the delay before it starts.
                deleteWorker = new DeleteWorker(Options.VoiceMailDeletingEnabled, Options.VoiceMailDeleteStartDelay);
                Log.TraceVerbose("VoicemailPlayerStartupComplete", "Assigning new value to outlookItemEvents");
                // The item-events object is created only here; ConnectToSelectedItem and
                // VoicemailPlayer_InspectorActivate call it without a null check, so they depend
                // on this step having run.
                outlookItemEvents = new OutlookItemEventsClass(this);
            }
            catch (OutOfMemoryException e)
            {
                Log.TraceException(e, true);
            }
            Log.TraceVerbose("VoicemailPlayerStartupComplete", "Done");
        }

        /// <summary>
        /// Detaches item events and stores the audio device volumes in the registry; both Quit and
        /// AddinBeginShutdown invoke it.
        /// </summary>
        public void VoicemailPlayerBeginShutdown()
        {
            Log.TraceVerbose("VoicemailPlayerBeginShutdown", "Disconnecting outlookItemEvents");
            // The null check covers a shutdown before startup completed.
            outlookItemEvents?.RemoveConnection();
            CommonPlayerController.CurrentInstance.SaveDeviceVolumesToRegistry();
            Log.TraceVerbose("VoicemailPlayerBeginShutdown", "Done");
        }

        /// <summary>
        /// Gets the module's singleton instance.
        /// </summary>
        public static new AddinModule CurrentInstance
        {
            // Hides the base property with a typed version; it yields null if the base singleton
            // is not an AddinModule.
            get { return ADXAddinModule.CurrentInstance as AddinModule; }
        }

        /// <summary>
        /// Null when the host application object does not implement Outlook's _Application
        /// interface.
        /// </summary>
        public OfficeOutlook._Application OutlookApp
        {
            get { return HostApplication as OfficeOutlook._Application; }
        }

        /// <summary>
        /// Header value that stands for a missing caller number; CreateFromMailItem maps it to an
        /// empty number.
        /// </summary>
        private const string UnknownNumberXHeader = "<unknown number>";

        /// <summary>
        /// Static, so it is shared by all instances and usable from the static helpers
        /// IsMailItemContainingVoicemail and IsFolderEmpty.
        /// </summary>
        private static readonly STraceInfo Log = new STraceInfo(new TraceSwitch("TraceLevel", "TraceLevel", "2"), typeof(AddinModule), false);

        /// <summary>
        /// Tracks the mail item whose events are connected; created in
        /// VoicemailPlayerStartupComplete, detached on send, inspector close and shutdown, disposed
        /// in Dispose.
        /// </summary>
        private OutlookItemEventsClass outlookItemEvents;

        /// <summary>
        /// EntryID of the mail last shown by CheckMailItemForVoiceMailFile; null or empty forces
        /// the next single selection to be handled as new.
        /// </summary>
        private string selectedMailItemEntryId = string.Empty;
        private DeleteWorker deleteWorker;
        /// <summary>
        /// Result of the last CanConnectToMailItem check; VoicemailPlayer_InspectorActivate does
        /// nothing while it is false. It starts true, so inspectors are handled before any check
        /// has run.
        /// </summary>
        private bool canConnect = true;
        /// <summary>
        /// Set when an empty mail folder hid the player, so the next selection is shown again even
        /// if its EntryID matches the stored one.
        /// </summary>
        private bool lastFolderWasEmpty;

        /// <summary>
        /// Cleared when a non-mail item was selected, forcing a redisplay the next time a mail item
        /// is selected.
        /// </summary>
        private bool lastSelectionWasMailItem = true;
        /// <summary>
        /// Set by VoicemailPlayer_ADXBeforeFormInstanceCreate when the explorer has no usable
        /// player, and cleared once DisplayVoicemailPlayerForm shows a form; while true the next
        /// selection is redisplayed.
        /// </summary>
        private bool lastExplorerFormWasNull;

        /// <summary>
        /// Gets the current instance of the ActiveX Wrapper for the VoicemailPlayerForm.
        /// </summary>
        /// <returns>VoicemailPlayerForm from the current explorer or null, if there is no active explorer.</returns>
        public VoicemailPlayerForm ActiveExplorerForm
        {
            // The active explorer is wrapped so its COM reference is released on every return
            // path, including the early null return.
            get
            {
                using (var explorer = new DisposableCom<OfficeOutlook.Explorer>(AddinModule.CurrentInstance.OutlookApp.ActiveExplorer()))
                {
                    if (explorer.Unassigned)
                    {
                        return null;
                    }
                    // Yields null when no collection item exists or the explorer has no form of
                    // that type.
                    return adxOlFormsCollectionItem?.GetForm(explorer.Inner) as VoicemailPlayerForm;
                }
            }
        }

        /// <summary>
        /// A mail counts as voicemail only with at least one attachment and a header text matching
        /// "X-IpPbxVoicemailLength: ..:..". Each dot matches any one character, so a value such as
        /// 01:25 matches.
        /// </summary>
        public static bool IsMailItemContainingVoicemail(OfficeOutlook._MailItem mailItem)
        {
            Log.TraceVerbose("IsMailItemContainingVoicemail", "()");
            if (mailItem == null)
            {
                Log.TraceVerbose("IsMailItemContainingVoicemail", "MailItem is null");
                return false;
            }
            try
            {
                // Each COM object is wrapped so it is released when its using block ends, even on
                // the early returns.
                using (var attachments = new DisposableCom<OfficeOutlook.Attachments>(mailItem.Attachments))
                {
                    if (attachments.Unassigned)
                    {
                        Log.TraceVerbose("IsMailItemContainingVoicemail", $"MailItem has null attachments");
                        return false;
                    }
                    // Attachments are checked first because CheckMailItemForVoiceMailFile later
                    // reads attachment 1 for every mail this method accepts.
                    if (attachments.Inner.Count < 1)
                    {
                        Log.TraceVerbose("IsMailItemContainingVoicemail", $"MailItem has no attachments ({attachments.Inner.Count})");
                        return false;
                    }

                    // The PropertyAccessor reads the same header property that CreateFromMailItem
                    // parses.
                    using (var ipPbxVoiceMessageAttachment = new DisposableCom<OfficeOutlook.PropertyAccessor>(mailItem.PropertyAccessor))
                    {
                        if (ipPbxVoiceMessageAttachment.Unassigned)
                        {
                            Log.TraceVerbose("IsMailItemContainingVoicemail", "MailItem has null property accessor");
                            return false;
                        }
                        const string SenderProperyyTag = @"http://schemas.microsoft.com/mapi/proptag/0x007D001E";
                        var senderProperty = (string)ipPbxVoiceMessageAttachment.Inner.GetProperty(SenderProperyyTag);
                        // IsMatch searches anywhere in the header text, so the length line need
                        // not be the first header.
                        var regEx = new System.Text.RegularExpressions.Regex("X-IpPbxVoicemailLength: ..:..");
                        if (regEx.IsMatch(senderProperty))
                        {
                            Log.TraceVerbose("IsMailItemContainingVoicemail", "returns true");
                            return true;
                        }
                        Log.TraceVerbose("IsMailItemContainingVoicemail", "MailItem is missing a correct X-IpPbx header");
                    }
                }
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                Log.TraceException(e, true);
            }

            Log.TraceVerbose("IsMailItemContainingVoicemail", "returns false");
            return false;
        }

        /// <summary>
        /// Looks up the player form whose VoicemailFileName equals the name under the Voicemails
        /// folder of the temp path; returns null for a null name, for no match, for more than one
        /// match, or on any exception.
        /// </summary>
        public VoicemailPlayerForm GetVoicemailPlayerFormByFileName(string fullFileName)
        {
            Log.TraceVerbose("GetVoicemailPlayerFormByFileName", "(Filename: " + fullFileName + ")");
            // Checked before Path.Combine, which would throw on a null argument.
            if (fullFileName == null)
            {
                return null;
            }
            // Only a bare or relative name gives the temp-folder path; Path.Combine keeps a rooted
            // argument as it is, so an absolute name bypasses the folder.
            fullFileName = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Voicemails", fullFileName);

            VoicemailPlayerForm result = null;

            try
            {
                // FormInstances is iterated from index 0 while the index is below
                // FormInstanceCount.
                for (int i = 0; i < adxOlFormsCollectionItem.FormInstanceCount; i++)
                {
                    // Instances of other form types are skipped by the pattern test; the
                    // comparison is ordinal and case-sensitive.
                    if (adxOlFormsCollectionItem.FormInstances(i) is VoicemailPlayerForm form && fullFileName.Equals(form.VoicemailFileName))
                    {
                        // A second match makes the result ambiguous, so none is returned instead
                        // of picking one.
                        if (result != null)
                        {
                            Log.TraceWarning("GetVoicemailPlayerFormByFileName", $"Strange: more than one VoiceMailForm found for {fullFileName}");
                            return null;
                        }
                        result = form;
                    }
                }

                return result;
            }
            catch (System.Exception e)
            {
                Log.TraceException(e, true);
            }

            return null;
        }

        /// <summary>
        /// Only traces the case where no explorer player form exists; nothing is stopped here.
        /// </summary>
        public void StoppingVoicemailOnInspectorClose()
        {
            if (ActiveExplorerForm == null)
            {
                Log.TraceVerbose("Outlook was started without the reading pane");
            }
        }

        /// <summary>
        /// Both option checks return false while Options is still null, so the player stays off
        /// before settings have loaded.
        /// </summary>
        public bool IsVoicemailPlayerInInspectorUsed()
        {
            return Options != null && Options.UseVoiceMailPlayerInInspector;
        }

        public bool IsVoicemailPlayerInExplorerUsed()
        {
            return Options != null && Options.UseVoiceMailPlayerInExplorer;
        }

        /// <summary>
        /// Hides the explorer's player when display is false; otherwise shows it and loads the
        /// attachment into it, unless the one-time IsFirstMailItem skip applies.
        /// </summary>
        private void DisplayVoicemailPlayerForm(OfficeOutlook._Explorer currentExplorer, OfficeOutlook.Attachment attachment, bool display)
        {
            Log.TraceVerbose("DisplayVoicemailPlayerForm", $"(explorer={currentExplorer?.ToString() ?? "null"}, attachment={attachment?.ToString() ?? "null"}, display = {display})");
            // The form is looked up before the branch so the hide and the show paths act on the
            // same instance; it may be null.
            var form = adxOlFormsCollectionItem.GetForm(currentExplorer) as VoicemailPlayerForm;

            // Hiding deregisters from audio messages first, so a hidden form stops getting them.
            if (!display)
            {
                form?.DeregisterToAudioMessages();
                form?.HideForm();
                Log.TraceVerbose("DisplayVoicemailPlayerForm", "done hiding");
                return;
            }

            // The skip happens before IsVoicemailMailItem is set, so the ignored request leaves no
            // other state behind.
            if (IsFirstMailItem)
            {
                IsFirstMailItem = false;
                Log.TraceVerbose("DisplayVoicemailPlayerForm", "done ignoring first mail item");
                return;
            }

            // Set even when no form exists for this explorer.
            IsVoicemailMailItem = true;

            // The order is show, register for audio messages, then load the attachment, so the
            // form is visible and listening before it gets the file.
            if (form != null)
            {
                lastExplorerFormWasNull = false;
                form.ShowForm();
                form.RegisterToAudioMessages();
                form.InitFile(attachment);
            }
            Log.TraceVerbose("DisplayVoicemailPlayerForm", "done");
        }

        /// <summary>
        /// Connects item events to the explorer's selection only when exactly one item is selected
        /// and it is a mail item; any other case returns without changing the current connection.
        /// </summary>
        private void ConnectToSelectedItem(object explorer)
        {
            Log.TraceVerbose("ConnectToSelectedItem");
            // The explorer arrives as object, so a non-explorer argument simply returns.
            if (!(explorer is OfficeOutlook._Explorer outlookExplorer))
            {
                Log.TraceVerbose("ConnectToSelectedItem", "Explorer is not an OutlookExplorer");
                return;
            }

            try
            {
                using (var selection = new DisposableCom<OfficeOutlook.Selection>(outlookExplorer.Selection))
                {
                    // Guards Inner[1] below, which needs exactly one item; the count in the trace
                    // shows 0 when the selection is null.
                    if (selection.Unassigned || selection.Inner.Count != 1)
                    {
                        Log.TraceVerbose("ConnectToSelectedItem", $"Selection is {(selection.Unassigned ? "" : "not")} null, count={selection.Inner?.Count ?? 0}");
                        return;
                    }

                    // The selected item is wrapped so its reference is released after ConnectTo
                    // returns.
                    using (var disposableCom = new DisposableCom<object>(selection.Inner[1]))
                    {
                        if (!(disposableCom.Inner is OfficeOutlook._MailItem selectedMailItem))
                        {
                            Log.TraceVerbose("ConnectToSelectedItem", "Selection is not a mail item");
                            return;
                        }

                        Log.TraceVerbose("ConnectToSelectedItem", "Connecting outlookItemEvents");
                        outlookItemEvents.ConnectTo(selectedMailItem, true);
                    }
                }
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                Log.TraceException(e, true);
            }

            Log.TraceVerbose("ConnectToSelectedItem", "done");
        }

        /// <summary>
        /// Returns true for a null folder, for null Items, or for a count below 1, so callers treat
        /// an unreadable folder as empty.
        /// </summary>
        private static bool IsFolderEmpty(OfficeOutlook.MAPIFolder folder)
        {
            if (folder == null)
            {
                Log.TraceVerbose("IsFolderEmpty", "Folder is null");
                return true;
            }

            using (var items = new DisposableCom<OfficeOutlook.Items>(folder.Items))
            {
                Log.TraceVerbose("IsFolderEmpty", $"Folder's items are {(items.Unassigned ? "" : "not")} null, count={items?.Inner?.Count ?? 0}");
                // When Items is null the first operand already yields true, so the count is not
                // read.
                return items.Unassigned || items.Inner?.Count < 1;
            }
        }

        /// <summary>
        /// Entry point for explorer events: a non-explorer argument only logs, anything else goes
        /// to the typed overload.
        /// </summary>
        public void CheckMailItemForVoiceMailFile(object explorer)
        {
            // object parameter, because used as Delegate in Form-Manager
            Log.TraceVerbose($"CheckMailItemForVoiceMailFile({explorer})");

            if (!(explorer is OfficeOutlook._Explorer outlookExplorer))
            {
                Log.TraceVerbose("CheckMailItemForVoiceMailFile: Current explorer is null");
                return;
            }

            // The pattern variable has the _Explorer type, so this call binds to the typed
            // overload and does not recurse into this one.
            CheckMailItemForVoiceMailFile(outlookExplorer);
        }

        /// <summary>
        /// Decides whether the explorer's player shows the selected mail's voicemail. It passes a
        /// chain of gates (option, current folder, mail folder, not the outbox, folder not empty, a
        /// single mail item) and then redisplays only when the selection or the state flags
        /// changed. COM and other exceptions are logged and leave the form as it is.
        /// </summary>
        public void CheckMailItemForVoiceMailFile(OfficeOutlook._Explorer explorer)
        {
            Log.TraceVerbose("CheckMailItemForVoiceMailFile");
            if (explorer == null)
            {
                Log.TraceVerbose("CheckMailItemForVoiceMailFile", "Explorer is null");
                return;
            }

            // With the explorer option off, the player is hidden on every call, whatever is
            // selected.
            if (!IsVoicemailPlayerInExplorerUsed())
            {
                Log.TraceVerbose("CheckMailItemForVoiceMailFile", "UseVoiceMail option is set to false");
                DisplayVoicemailPlayerForm(explorer, null, false);
                return;
            }

            try
            {
                // The following early returns for no folder, non-mail folders and the outbox leave
                // the player's current visibility untouched.
                using (var currentFolder = new DisposableCom<OfficeOutlook.MAPIFolder>(explorer.CurrentFolder))
                {
                    if (currentFolder.Unassigned)
                    {
                        Log.TraceVerbose("CheckMailItemForVoiceMailFile", "current folder is null");
                        return;
                    }

                    var folderName = currentFolder.Inner.Name ?? string.Empty;

                    // Calendar, contact and other non-mail folders end the check here.
                    if (currentFolder.Inner.DefaultItemType != OfficeOutlook.OlItemType.olMailItem)
                    {
                        Log.TraceVerbose("CheckMailItemForVoiceMailFile", "current folder <" + folderName + "> is not a mail folder");
                        return;
                    }

                    // The outbox is matched by display name, so a different folder with the same
                    // name is skipped as well.
                    var outboxFolderName = CurrentInstance.OutlookApp.GetNamespace("MAPI").GetDefaultFolder(OfficeOutlook.OlDefaultFolders.olFolderOutbox).Name;
                    if (folderName.Equals(outboxFolderName))
                    {
                        // no voicemail player in the outbox: right after a voice mail is sent the player would play it with the wrong depths
                        Log.TraceVerbose("CheckMailItemForVoiceMailFile", "Skipped player in Outbox folder.");
                        return;
                    }

                    // An empty folder sets lastFolderWasEmpty, so the first mail selected
                    // afterwards is redisplayed even if it is the same EntryID as before.
                    if (IsFolderEmpty(currentFolder.Inner))
                    {
                        Log.TraceVerbose("CheckMailItemForVoiceMailFile", "current folder <" + folderName + "> is empty");
                        lastFolderWasEmpty = true;
                        DisplayVoicemailPlayerForm(explorer, null, false);
                        return;
                    }

                    // A null selection returns without changing the form.
                    using (var selection = new DisposableCom<OfficeOutlook.Selection>(explorer.Selection))
                    {
                        if (selection.Unassigned)
                        {
                            Log.TraceVerbose("CheckMailItemForVoiceMailFile", "No item selected");
                            return;
                        }

                        // For a multiple or empty selection the stored EntryID is cleared, so the
                        // next single selection counts as new. The form is shown once if its
                        // IsFirstItemVoicemail flag is set, which is consumed, and hidden
                        // otherwise.
                        if (selection.Inner.Count != 1)
                        {
                            Log.TraceVerbose("CheckMailItemForVoiceMailFile", $"Selection contains more that 1 item, skipping");
                            var form = adxOlFormsCollectionItem.GetForm(explorer) as VoicemailPlayerForm;
                            if (form == null)
                            {
                                return;
                            }

                            selectedMailItemEntryId = null;
                            if (form.IsFirstItemVoicemail)
                            {
                                form.IsFirstItemVoicemail = false;
                                form.ShowForm();
                            }
                            else
                            {
                                form.HideForm();
                            }
                            return;
                        }

                        // Index 1 is the first and only selected item after the count check above.
                        using (var firstItem = new DisposableCom<object>(selection.Inner[1]))
                        {
                            // A non-mail selection, such as a meeting request, hides the player
                            // and clears lastSelectionWasMailItem.
                            if (!(firstItem.Inner is OfficeOutlook.MailItem mailItem))
                            {
                                Log.TraceVerbose("CheckMailItemForVoiceMailFile", $"selection[1] is not a MailItem: {ComTypeInformation.GetTypeName(firstItem.Inner)}");
                                lastSelectionWasMailItem = false;
                                DisplayVoicemailPlayerForm(explorer, null, false);
                                return;
                            }

                            // Item events are connected on every call for a voicemail, even when
                            // the redisplay block below is skipped.
                            var isMailItemContainingVoicemail = IsMailItemContainingVoicemail(mailItem);
                            if (isMailItemContainingVoicemail)
                            {
                                CanConnectToMailItem();
                                ConnectToSelectedItem(explorer);
                            }

                            // Redisplay happens when no EntryID is stored, the EntryID differs, or
                            // one of the three flags says the form may be stale. Reselecting the
                            // same voicemail with all flags in their normal state does nothing.
                            if (string.IsNullOrEmpty(selectedMailItemEntryId)
                                || !mailItem.EntryID.Equals(selectedMailItemEntryId)
                                || lastFolderWasEmpty
                                || !lastSelectionWasMailItem
                                || lastExplorerFormWasNull)
                            {

                                // The flags are reset before the display so the next call with the
                                // same item skips the redisplay.
                                lastSelectionWasMailItem = true;
                                lastFolderWasEmpty = false;

                                // The EntryID is stored for voicemail and plain mail alike, so
                                // reselecting the same plain mail does not hide the player again.
                                selectedMailItemEntryId = mailItem.EntryID;
                                if (isMailItemContainingVoicemail)
                                {
                                    // Attachment 1 is the first attachment;
                                    // IsMailItemContainingVoicemail has already required at least
                                    // one.
                                    using (var attachments = new DisposableCom<OfficeOutlook.Attachments>(mailItem.Attachments))
                                    {
                                        using (var attachment = new DisposableCom<OfficeOutlook.Attachment>(attachments.Inner[1]))
                                        {
                                            DisplayVoicemailPlayerForm(explorer, attachment.Inner, true);
                                        }
                                    }
                                }
                                else
                                {
                                    Log.TraceVerbose("CheckMailItemForVoiceMailFile", "No voicemail here, so hiding the voicemail player.");
                                    DisplayVoicemailPlayerForm(explorer, null, false);
                                }
                            }
                        }
                    }
                }
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                Log.TraceException(e, true);
            }
            catch (System.Exception e)
            {
                Log.TraceException(e, true);
            }
            Log.TraceVerbose("CheckMailItemForVoiceMailFile", "done");
        }

        /// <summary>
        /// canConnect becomes true only when Outlook has at least one explorer; if the explorers
        /// cannot be read, the previous value is kept and the exception is logged.
        /// </summary>
        private void CanConnectToMailItem()
        {
            Log.TraceVerbose("CanConnectToMailItem", "()");
            try
            {
                using (var explorers = new DisposableCom<OfficeOutlook._Explorers>(CurrentInstance.OutlookApp?.Explorers))
                {
                    // A null OutlookApp leaves the wrapper unassigned, so canConnect becomes
                    // false.
                    canConnect = !explorers.Unassigned && explorers.Inner.Count > 0;
                }
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                Log.TraceException(e, true);
            }
            catch (Exception e)
            {
                Log.TraceExceptionVerbose(e, true);
            }
            Log.TraceVerbose("CanConnectToMailItem", $"done: canConnect={canConnect}");
        }

        /// <summary>
        /// Audio devices are configured during AddinInitialize, before any player form is shown.
        /// </summary>
        private void VoicemailPlayer_AddinInitialize(object sender, EventArgs e)
        {
            CommonPlayerController.CurrentInstance.InitializeAudioDeviceConfiguration();
        }

        /// <summary>
        /// A folder switch runs the full check, so the player follows the selection in the new
        /// folder.
        /// </summary>
        private void VoicemailPlayer_ExplorerFolderSwitch(object explorer)
        {
            Log.TraceVerbose("VoicemailPlayer_ExplorerFolderSwitch");
            CheckMailItemForVoiceMailFile(explorer);
            Log.TraceVerbose("VoicemailPlayer_ExplorerFolderSwitch Done");
        }

        /// <summary>
        /// After an explorer closes, canConnect is recomputed, so inspector activation stops
        /// connecting once no explorer is left.
        /// </summary>
        private void VoicemailPlayer_ExplorerClose()
        {
            Log.TraceVerbose("AdxOutlookEvents_ExplorerClose");
            CanConnectToMailItem();
            Log.TraceVerbose("AdxOutlookEvents_ExplorerClose Done");
        }

        /// <summary>
        /// Shows the inspector's player only for a voicemail mail with the inspector option on, and
        /// connects item events to that mail; any other mail hides the form.
        /// </summary>
        private void VoicemailPlayer_InspectorActivate(object inspector)
        {
            if (!canConnect)
            {
                // If we can not connect, then we do not need to check emails.
                return;
            }

            try
            {
                if (!(inspector is OfficeOutlook._Inspector outlookInspector))
                {
                    return;
                }

                // A form exists only where VoicemailPlayer_ADXBeforeFormInstanceCreate did not
                // cancel its creation; without one there is nothing to show or hide.
                var form = adxOlFormsCollectionItem.GetForm(outlookInspector) as VoicemailPlayerForm;
                if (form == null)
                {
                    return;
                }

                // The current item is wrapped so its reference is released after the checks.
                using (var d = new DisposableCom<object>(outlookInspector.CurrentItem))
                {
                    if (!(d.Inner is OfficeOutlook._MailItem mailItem))
                    {
                        return;
                    }

                    // With the inspector option off the form is hidden, whatever the mail
                    // contains.
                    if (IsVoicemailPlayerInInspectorUsed())
                    {
                        if (IsMailItemContainingVoicemail(mailItem))
                        {
                            Log.TraceVerbose("VoicemailPlayer_InspectorActivate", "Connecting outlookItemEvents");
                            outlookItemEvents.ConnectTo(mailItem, true);
                            form.ShowForm();
                        }
                        else
                        {
                            form.HideForm();
                        }
                    }
                    else
                    {
                        form.HideForm();
                    }
                }
            }
            catch (System.Runtime.InteropServices.InvalidComObjectException e)
            {
                Log.TraceExceptionVerbose(e, true);
            }
        }

        /// <summary>
        /// A send ends the item-events connection; the null check covers sends before startup
        /// completed.
        /// </summary>
        private void VoicemailPlayer_ItemSend(object sender, ADXOlItemSendEventArgs e)
        {
            Log.TraceVerbose("VoicemailPlayer_ItemSend", "Disconnecting outlookItemEvents");
            outlookItemEvents?.RemoveConnection();
            Log.TraceVerbose("VoicemailPlayer_ItemSend", "Done");
        }

        /// <summary>
        /// Vetoes inspector player forms for items that are not voicemail mails; for explorers it
        /// never cancels and only records whether the explorer's player is usable.
        /// </summary>
        private void VoicemailPlayer_ADXBeforeFormInstanceCreate(object sender, BeforeFormInstanceCreateEventArgs args)
        {
            Log.TraceVerbose("VoicemailPlayer_ADXBeforeFormInstanceCreate", "()");
            try
            {
                // InspectorObj is null for explorer forms, which selects the explorer branch.
                var inspector = args.InspectorObj as OfficeOutlook._Inspector;
                if (inspector == null)
                {
                    var form = ActiveExplorerForm;
                    // No form, or a form with no voicemail file outside the first-item case, sets
                    // lastExplorerFormWasNull so the next selection check redisplays.
                    if (form == null || (string.IsNullOrEmpty(form.VoicemailFileName) && !IsFirstMailItem))
                    {
                        lastExplorerFormWasNull = true;
                    }
                    return;
                }
                else
                {
                    using (var newItem = new DisposableCom<object>(inspector.CurrentItem))
                    {
                        // Non-mail items cast to null, and IsMailItemContainingVoicemail returns
                        // false for null, so they are cancelled too.
                        if (!(IsMailItemContainingVoicemail(newItem.Inner as OfficeOutlook._MailItem)))
                        {
                            Log.TraceVerbose("VoicemailPlayer_ADXBeforeFormInstanceCreate", "args.Cancel = true");
                            args.Cancel = true;
                        }
                    }
                }
            }
            catch (System.Runtime.InteropServices.InvalidComObjectException e)
            {
                Log.TraceExceptionVerbose(e, true);
                // A COM object that has become invalid also cancels creation, so no form is built
                // for it.
                args.Cancel = true;
            }

            Log.TraceVerbose("VoicemailPlayer_ADXBeforeFormInstanceCreate", "Done");
        }

        /// <summary>
        /// Only traced; hiding the reading pane changes no player state.
        /// </summary>
        private void VoicemailPlayer_ADXReadingPaneHide(object sender, ReadingPaneHideEventArgs args)
        {
            Log.TraceVerbose("VoicemailPlayer_ADXReadingPaneHide called");
        }

        /// <summary>
        /// Refreshes the active explorer's visible player after the reading pane moves.
        /// </summary>
        private void VoicemailPlayer_ADXReadingPaneMove(object sender, ReadingPaneMoveEventArgs args)
        {
            Log.TraceVerbose("VoicemailPlayer_ADXReadingPaneMove");

            // If there is no active explorer, Inner is null and RefreshExplorerForm does nothing.
            using (var explorer = new DisposableCom<OfficeOutlook.Explorer>(AddinModule.CurrentInstance.OutlookApp.ActiveExplorer()))
            {
                RefreshExplorerForm(explorer.Inner);
            }

            Log.TraceVerbose("VoicemailPlayer_ADXReadingPaneMove Done");
        }

        /// <summary>
        /// The selection check runs before the refresh so the form shows the right state before it
        /// is repainted.
        /// </summary>
        private void VoicemailPlayer_ADXReadingPaneShow(object sender, ReadingPaneShowEventArgs args)
        {
            Log.TraceVerbose("adxOlFormsManager_ADXReadingPaneShow");

            using (var explorer = new DisposableCom<OfficeOutlook.Explorer>(AddinModule.CurrentInstance.OutlookApp.ActiveExplorer()))
            {
                // A null explorer casts to null and the typed overload returns at once.
                CheckMailItemForVoiceMailFile((OfficeOutlook._Explorer)explorer.Inner);
                RefreshExplorerForm(explorer.Inner);
            }

            Log.TraceVerbose("adxOlFormsManager_ADXReadingPaneShow Done");
        }

        /// <summary>
        /// Only stores the new inspector in NewInspector; the player is not touched here.
        /// </summary>
        private void VoicemailPlayer_NewInspector(object inspector)
        {
            Log.TraceVerbose("VoicemailPlayer_NewInspector");
            // Non-inspector arguments store null.
            NewInspector = inspector as OfficeOutlook._Inspector;
            Log.TraceVerbose("VoicemailPlayer_NewInspector Done");
        }

        /// <summary>
        /// Last inspector reported by NewInspector, or null when the argument was not an inspector.
        /// </summary>
        public OfficeOutlook._Inspector NewInspector { get; set; }

        /// <summary>
        /// Closing any inspector detaches the item events, including a connection made for an
        /// explorer selection.
        /// </summary>
        private void VoicemailPlayer_InspectorClose()
        {
            Log.TraceVerbose("VoicemailPlayer_InspectorClose", "Disconnecting outlookItemEvents");
            outlookItemEvents?.RemoveConnection();
            Log.TraceVerbose("VoicemailPlayer_InspectorClose", "Done");
        }

        /// <summary>
        /// Activating an explorer reruns the check, so its player matches its current selection.
        /// </summary>
        private void VoicemailPlayer_ExplorerActivate(object explorer)
        {
            Log.TraceVerbose("VoicemailPlayer_ExplorerActivate");
            CheckMailItemForVoiceMailFile(explorer);
            Log.TraceVerbose("VoicemailPlayer_ExplorerActivate Done");
        }

        /// <summary>
        /// Each selection change runs the full voicemail check.
        /// </summary>
        private void VoicemailPlayer_ExplorerSelectionChange(object explorer)
        {
            Log.TraceVerbose("VoicemailPlayer_ExplorerSelectionChange");
            CheckMailItemForVoiceMailFile(explorer);
            Log.TraceVerbose("VoicemailPlayer_ExplorerSelectionChange Done");
        }


        private void VoicemailPlayer_ExplorerViewSwitch(object explorer)
        {
            // only occurs on switching between mail and e.g. calendar
            Log.TraceVerbose("VoicemailPlayer_ExplorerViewSwitch");
            CheckMailItemForVoiceMailFile(explorer);
            // The refresh follows the check so the repaint shows the visibility just decided.
            RefreshExplorerForm(explorer);
            Log.TraceVerbose("VoicemailPlayer_ExplorerViewSwitch Done");
        }

        /// <summary>
        /// Repaints the given explorer's form, but only when a form instance exists and that form
        /// is visible.
        /// </summary>
        private void RefreshExplorerForm(object explorer)
        {
            // The instance count check avoids calling GetForm while the forms manager has created
            // no form.
            if (explorer != null && adxOlFormsCollectionItem != null && adxOlFormsCollectionItem.FormInstanceCount >= 1)
            {
                var form = adxOlFormsCollectionItem.GetForm(explorer);
                if (form != null && form.Visible)
                {
                    form.Refresh();
                }
            }
        }
    }
}
