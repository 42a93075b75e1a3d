using System;
using System.Diagnostics;

namespace evrilix.cRM.COM {
    /// <summary>
    /// The evrilix Relationship Manager Application-Object represents the 
    /// application itself.
    /// </summary>
    /// <remarks>
    /// As the Application-Variable is available within script, the constructor can not 
    /// be used to retrieve a reference to the COM-Object. The constructor will, however, be 
    /// used to connect different instances of cRMApplication-Instances while cRM 
    /// maintains the link between COM-Objects and the script-application object
    /// </remarks>
    public class cRMApplication : IDisposable {
        private string progID = "cRM.Application";
        private object application;
        private Finalizer finalizer;
        #region Constructors/Destructor

        /// <summary>
        /// Retrieve a new instance of the cRM-OLE-Object
        /// </summary>
        public cRMApplication(EApplicationStartType eStartFlag) {
            try {
                switch(eStartFlag) {
                    case EApplicationStartType.DoNotCreateNewInstance:
                        application = System.Runtime.InteropServices.Marshal.GetActiveObject(progID);
                        break;

                    case EApplicationStartType.CreateAlwaysNewInstance:
                        application = System.Activator.CreateInstance(System.Type.GetTypeFromProgID(progID));
                        break;
                    default:
                        throw new System.ArgumentNullException("no valid startflag used!"); 

                }
            }
            catch(ArgumentNullException) {
                throw;
            }
            catch(Exception) {
                application = null;
            }

            if(application == null) {
                throw new System.ArgumentNullException("Unable to create COM-Instance for evrilix Relationship Manager! Please verifiy that the cRM-OLE-Object has been correctly registered on your system.");
            }
            finalizer = new Finalizer(application);
            ObjectRefList.Instance.Add(this);
           #if TRACE
               Trace.WriteLine(@">>>>>>>>>>> Creating cRMApplication!");
           #endif
        }

        /// <summary>
        /// Retrieve a new instance of the cRMApplication object with application as interface-pointer
        /// </summary>
        private cRMApplication(object olecRMApp) {
            if(olecRMApp == null) {
                throw new System.ArgumentNullException("Unable to create COM-Instance for evrilix Relationship Manager");
            }
            application = olecRMApp;
            finalizer = new Finalizer(application);
            ObjectRefList.Instance.Add(this);
           #if TRACE
               Trace.WriteLine(@">>>>>>>>>>> Creating cRMApplication!");
           #endif
        }

        /// <summary>
        /// Retrieve a cRM application object of a specific process instance. In case that no application object can be found, 
        /// the running instance (if any) is returned.
        /// </summary> 
        /// <remarks>
        /// If no running evrilix Relationship Manager can be found, an ArgumentNullException will be thrown 
        /// </remarks>
        public cRMApplication(uint processID, bool alwaysReturnInstance) {
            object cRMApp = null;
            if(processID > 0) {
                // get some cRM-Application
                try {
                    cRMApp = System.Runtime.InteropServices.Marshal.GetActiveObject(progID);
                }
                catch(System.Runtime.InteropServices.COMException) {
                    cRMApp = null;
                }

                if(cRMApp != null) {
                    Object[] parameter = new object[] { processID };
                    object curApp = cRMApp.GetType().InvokeMember("GetcRMByProcessID", System.Reflection.BindingFlags.InvokeMethod, null, cRMApp, parameter);
                    if(curApp != null) {
                        application = curApp;
                        finalizer = new Finalizer(application);
                    } else {
                        if(alwaysReturnInstance == true) {
                            application = cRMApp;
                            finalizer = new Finalizer(application);
                        } else {
                            finalizer = new Finalizer(cRMApp);
                            application = null;
                            throw new System.ArgumentNullException(string.Format("Unable to find COM-Instance for evrilix Relationship Manager with process id '{0}'", processID));
                        }
                    }
                } else {
                    throw new System.ArgumentNullException("Unable to find any COM-Instance for evrilix Relationship Manager");
                }
            } else {
                throw new System.ArgumentNullException("Invalid process id (> 0)");
            }
            ObjectRefList.Instance.Add(this);
            #if TRACE
            Trace.WriteLine(@">>>>>>>>>>> Creating cRMApplication!");
            #endif
        }

        ~cRMApplication() {
            Dispose();
        }

        /// <summary>
        /// Disposes the "managed" object
        /// </summary>
        /// <remarks>
        /// <para>
        /// This method can be called explicitly or will be im-/explicitly called via garbage collection once
        /// the current scope is not accessible anymore. The managed object will dispose all other managed objects
        /// of it's child-nodes, but will leave the "garbage colletion" peacefully to release the unmanaged objects
        /// </para>
        /// <para>
        /// WARNING! If you do dispose an object of the cRM object-model e.g. with a projectform from the dialog-form
        /// you may not call the form's end-method, otherwise you will run into an exception while
        /// releasing the unmanaged objects (e.g. if one close CODE the application via object-variables)
        /// </para>
        /// </remarks>
        public void Dispose() {
           #if TRACE
               Trace.WriteLine(@">>>>>>>>>>> Disposing (by Dispose) cRMApplication!");
           #endif
            if(finalizer != null) {
                finalizer.Dispose();
            }
        }

        /// <summary>
        /// Returns whether no COM-Object is attached
        /// </summary>
        public bool IsNull() {
            return (application == null);
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returns the application directory.
        /// </summary>
        /// <remarks>
        /// RemoteApplication will return the workstation dependent application directory.
        /// </remarks>
        public string AppDir {
            get {
                object nRet = application.GetType().InvokeMember("AppDir", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return nRet.ToString();
            }
        }

        /// <summary>
        /// Returns the server application directory
        /// </summary>
        public string ServerAppDir {
            get {
                object nRet = application.GetType().InvokeMember("ServerDir", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return nRet.ToString();
            }
        }

        /// <summary>
        /// Returns the application's title of the current application.
        /// </summary>
        public string AppTitle {
            get {
                object nRet = application.GetType().InvokeMember("AppTitle", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return nRet.ToString();
            }
        }

        /// <summary>
        /// Returns the instance of the current project.
        /// </summary>
        /// <remarks>
        /// If no project is loaded <strong>null</strong> will be returned.
        /// </remarks>
        public Project CurrentProject {
            get {
                object ret = application.GetType().InvokeMember("CurrentProject", System.Reflection.BindingFlags.InvokeMethod, null, application, null);
                if(ret == null) {
                    return null;
                }
                return new Project(ret);
            }
        }

        /// <summary>
        /// Returns the name of the database server on which the project is installed.
        /// </summary>
        public string DBServerName {
            get {
                object ret = application.GetType().InvokeMember("DBServerName", System.Reflection.BindingFlags.GetProperty, null, application, null).ToString();
                return ret.ToString();
            }
        }

        /// <summary>
        /// Returns the instance of the common DialogForm object.
        /// </summary>
        public DialogForm DialogForm {
            get {
                object ret = application.GetType().InvokeMember("DialogForm", System.Reflection.BindingFlags.GetProperty, null, application, null);
                if(ret == null) {
                    return null;
                }
                return new DialogForm(ret);
            }
        }

        /// <summary>
        /// Returns the application edition
        /// </summary>
        /// <remarks>
        /// <para>The returned value can be any bitwise combination of the constants listed below</para>
        /// <para>
        /// The constants are defined in the enumerator <see cref="T:evrilix.cRM.COM.ERunTimeModeFlags"/>
        /// <list type="bullet">
        /// <item>StandardApplication</item>
        /// <item>ProjectCentreApplication</item>
        /// <item>ProjectCentreRuntimeApplication</item>
        /// <item>RemoteApplication</item>
        /// <item>MainInstance</item>
        /// <item>RemoteApplicationClient</item>
        /// <item>ServerApplication</item>
        /// <item>SMSApplication</item>
        /// <item>DomainApplication</item>
        /// <item>SynchronizationApplication</item>
        /// <item>PhonetoolApplication</item> 
        /// </list>
        /// </para>
        /// </remarks>
        public long Edition {
            get {
                object ret = application.GetType().InvokeMember("Edition", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return long.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Returns the version of the attached file.
        /// </summary>
        public long FileVersion {
            get {
                object ret = application.GetType().InvokeMember("FileVersion", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return long.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Returns the handle of the application's main window.
        /// </summary>
        public long MainWindowHandle {
            get {
                object ret = application.GetType().InvokeMember("MainWindowHandle", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return long.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Returns the instance of the telephony manager
        /// </summary>
        public PhoneManager PhoneManager {
            get {
                object ret = application.GetType().InvokeMember("phonemanager", System.Reflection.BindingFlags.GetProperty, null, application, null);
                if(ret != null) {
                    return new PhoneManager(ret);
                }
                return null;
            }
        }

        /// <summary>
        /// Returns the application's current process id
        /// </summary>
        public uint ProcessID {
            get {
                object ret = application.GetType().InvokeMember("ProcessID", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return uint.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Returns the version of the attached product.
        /// </summary>
        public long ProductVersion {
            get {
                object ret = application.GetType().InvokeMember("ProductVersion", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return long.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Returns the serial number.
        /// </summary>
        /// <remarks>
        /// RemoteApplication will return the serial number of the application itself and not of the server
        /// </remarks>
        public string SerialNumber {
            get {
                object ret = application.GetType().InvokeMember("SerialNumber", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return ret.ToString();
            }
        }

        /// <summary>
        /// Returns the temp directory.
        /// </summary>
        public string TempDir {
            get {
                return application.GetType().InvokeMember("TempDir", System.Reflection.BindingFlags.GetProperty, null, application, null).ToString();
            }
        }

        /// <summary>
        /// Returns the time management mode
        /// </summary>
        /// <remarks>
        /// The value returnd can contain one of the the following values
        /// <list type="bullet">
        /// <item>TimeMgrTypeNone</item> 
        /// <item>TimeMgrTypecRM</item> 
        /// <item>TimeMgrTypeOutlook</item> 
        /// <item>TimeMgrTypecRMOutlook</item> 
        /// </list>
        /// </remarks>
        public long TimeManagerType {
            get {
                object ret = application.GetType().InvokeMember("timemanagerType", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return long.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// <strong>True</strong> if the attached application is a trial version. This property returns 
        /// always <strong>False </strong>if the application, has been established as a remote client.
        /// </summary>
        public bool TrialVersion {
            get {
                object ret = application.GetType().InvokeMember("TrialVersion", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return Boolean.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Returns the ID of the language of the user interface. 
        /// </summary>
        public int UILanguageID {
            get {
                object ret = application.GetType().InvokeMember("UILanguageID", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return int.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Returns the version of the application.
        /// </summary>
        public long Version {
            get {
                object ret = application.GetType().InvokeMember("Version", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return long.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// Defines whether the application(s' mainwindow) is visible (or activated).
        /// </summary>
        /// <remarks>
        /// If activating the attached application you can not deactivate it anymore. You will need to switch Visible into 
        /// 0 before for being able to deactivate it.
        /// </remarks>
        public bool Visible {
            get {
                object ret = application.GetType().InvokeMember("Visible", System.Reflection.BindingFlags.GetProperty, null, application, null);
                return Boolean.Parse(ret.ToString());
            }
            set {
                Object[] parameter = new Object[] { value };
                application.GetType().InvokeMember("Visible", System.Reflection.BindingFlags.SetProperty, null, application, parameter);
            }
        }

        #endregion
        #region Methods

        /// <summary>
        /// Verifies whether the progress dialog box has been canceled by the user.
        /// </summary>
        public bool CheckAbortedWaitDlg() {
            object ret = application.GetType().InvokeMember("CheckAbortedWaitDlg", System.Reflection.BindingFlags.InvokeMethod, null, application, null);
            return Boolean.Parse(ret.ToString());
        }

        /// <summary>
        /// Converts a HTML-formatted string to plain text
        /// </summary>
        public string ConvertHTML2PlainText(string input) {
            object[] parameter = new object[] { input };
            object ret = application.GetType().InvokeMember("ConvertHTML2PlainText", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Converts a local date-time value to UTC time
        /// </summary>
        /// <param name="localDateTime">The local date/time value to convert</param>
        public DateTime ConvertLocalToUTCDateTime(DateTime localDateTime) {
            object[] parameter = new object[] { localDateTime };
            object ret = application.GetType().InvokeMember("ConvertLocalToUTCDateTime", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return DateTime.Parse(ret.ToString());
        }

        /// <summary>
        /// Converts a plain text string to HTML formatted text 
        /// </summary>
        public string ConvertPlainText2HTML(string input) {
            object[] parameter = new object[] { input };
            object ret = application.GetType().InvokeMember("ConvertPlainText2HTML", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Converts a UTC date-time string to local time
        /// </summary>
        /// <param name="UTCDateTime">The UTC date/time value to convert</param>
        public DateTime ConvertUTCToLocalDateTime(DateTime UTCDateTime) {
            object[] parameter = new object[] { UTCDateTime };
            object ret = application.GetType().InvokeMember("ConvertUTCToLocalDateTime", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return DateTime.Parse(ret.ToString());
        }

        /// <summary>
        /// Creates an unique temporary file inside the temporary directory
        /// </summary>
        /// <param name="sPrefix">A prefix to append to the temporary file name</param>
        /// <param name="sFileExtension">An extension to append to the temporary file name</param>
        /// <param name="bAutoRemove">Defines whether the temporary file should be removed  when the project is closed</param>
        public string CreateTempFile(string sPrefix, string sFileExtension, bool bAutoRemove) {
            object[] parameter = new object[] { sPrefix, sFileExtension, bAutoRemove };
            object ret = application.GetType().InvokeMember("CreateTempFile", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Writes a debug message
        /// </summary>
        public void DebugOutput(string output) {
            object[] parameter = new object[] { output };
            object ret = application.GetType().InvokeMember("DebugOutput", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
        }

        /// <summary>
        /// Decrypts a string using DES 3-Key 3DES
        /// </summary>
        /// <param name="input">The string to decrypt written in HEX</param>
        /// <param name="key">The key for the 3DES encryption</param>
        public string Decrypt(string input, string key) {
            object[] parameter = new object[] { input, key };
            object ret = application.GetType().InvokeMember("Decrypt", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Used to interact with the Windows' folder selection dialog
        /// </summary>
        /// <param name="sTitle">The directory dialog title</param>
        /// <param name="bOpenFileDlg">Should use the 'classic file-open-dialog' to show the directory selection</param>
        /// <param name="sInitialPath">The path to select when opening the dialog</param>
        /// <param name="dwFlags">A combination of bitwise values of the enumeration <see cref="T:evrilix.cRM.COM.EDialogSelectDirFlags"/> </param>
        public string DialogSelectDir(string sTitle, bool bOpenFileDlg, string sInitialPath, long dwFlags) {
            object[] parameter = new object[] { sTitle, bOpenFileDlg, sInitialPath, dwFlags };
            object ret = application.GetType().InvokeMember("DialogSelectDir", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Used to interact with the Windows' file selection dialog
        /// </summary>
        /// <remarks>
        /// The string sFileFilter is made up by filter pairs; a pair consists of a filter name and a filter value,
        /// e. g. sFilter=Comma separated (*.csv)|*.csv|HTML (*.htm; *.html)|*.htm; *.html|All files (*.*)|*.*
        /// </remarks>
        /// <param name="sTitle">The dialog title</param>
        /// <param name="bOpenFileDlg">Should use the 'classic file-open-dialog'</param>
        /// <param name="sInitialPath">The path to select when opening the dialog</param>
        /// <param name="sFileFilter">Defines the file filters</param>
        /// <param name="dwFlags">A combination of bitwise values of the enumeration <see cref="T:evrilix.cRM.COM.EWin32DialogFlags"/></param>
        public string DialogSelectFile(string sTitle, bool bOpenFileDlg, string sInitialPath, string sFileFilter, long dwFlags) {
            object[] parameter = new object[] { sTitle, bOpenFileDlg, sInitialPath, sFileFilter, dwFlags };
            object ret = application.GetType().InvokeMember("DialogSelectFile", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Encrypts a string using DES 3-Key 3DES
        /// </summary>
        /// <param name="input">The string to encrypt</param>
        /// <param name="key">The key for the 3DES encryption, no key is used if omitted</param>
        public string Encrypt(string input, string key) {
            object[] parameter = new object[] { input, key };
            object ret = application.GetType().InvokeMember("Encrypt", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Closes a wait dialog
        /// </summary>
        public void EndWaitDlg() {
            object ret = application.GetType().InvokeMember("EndWaitDlg", System.Reflection.BindingFlags.InvokeMethod, null, application, null);
        }

        /// <summary>
        /// Returns a running instance of the cRM-Application of a specified process-id
        /// </summary>
        /// <remarks>
        /// This is present in the interface to allow for remote programming from outside the evrilix Relationship Manager!
        /// </remarks>
        public cRMApplication GetcRMByProcessID(uint processID) {
            object[] parameter = new object[] { processID };
            object ret = application.GetType().InvokeMember("GetcRMByProcessID", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            if(ret != null) {
                return new cRMApplication(ret);
            }
            return null;
        }

        /// <summary>
        /// Returns a value from an ini-file
        /// </summary> 
        /// <remarks>
        /// If the ini-file ('iniFile') is not defined you can only rely on the two settings from the CODE-section of the evrilix Relationship Manager registry settings: 
        ///     HKEY_CURRENT_USER\Software\evrilix\cRM\CODE 
        /// You should also remember that evrilix Relationship Manager hardly uses any ini-files anymore
        /// </remarks>
        /// <param name="section">The ini-file's section</param>
        /// <param name="property">A valid property</param>
        /// <param name="defaultValue">The default value to return in case the specified property could not be found</param>
        /// <param name="iniFile">The path of the ini-file</param>
        public string GetIniProfileString(string section, string property, string defaultValue, string iniFile) {
            object[] parameter = new object[] { section, property, defaultValue, iniFile};
            object ret = application.GetType().InvokeMember("GetIniProfileString", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return ret.ToString();
        }

        /// <summary>
        /// Returns a string representation of evrilix Relationship Manager's general option-settings
        /// </summary>
        /// <remarks>
        /// <para>The option settings are represented as a bitmask and the following global settings are available:</para>
        /// <para>afxChecked, afxIndeterminate, afxUnchecked</para>
        /// <para>biDisabled, biEnabled, biIndeterminate</para>
        /// <para>unloadLast, unloadOnPassivate</para>
        /// <para>showConsole, hideConsole</para>
        /// <para>globalSettingsTypeDonotSave, globalSettingsTypeSaveComm, globalSettingsTypeSaveLocal</para>
        /// <para>MemoTypePlainText, MemoTypeHTML, MemoTypeStructuredHTML, MemoTypeOutlook</para>
        /// <para>bMailClientFixedLine, bMailClientCC, bMailClientMAPI, bMailClientSMTP</para>
        /// <para>aotcRMStandard, aotPhoneToolDials, aotOutlookCalls</para>
        /// <para>aommRemote, aommLocal, aomfCreateNew, aomwApplyToAll</para>
        /// </remarks>
        public string GetOptionString() {
            object ret = application.GetType().InvokeMember("GetOptionString", System.Reflection.BindingFlags.InvokeMethod, null, application, null);
            return ret.ToString();
        }

        /// <summary>
        /// Returns the number of milliseconds that have elapsed since the system was last started.
        /// </summary>
        public uint GetTickCount() {
            object ret = application.GetType().InvokeMember("GetTickCount", System.Reflection.BindingFlags.InvokeMethod, null, application, null);
            return uint.Parse(ret.ToString());
        }

        /// <summary>
        /// Returns a time stamp
        /// </summary>
        public string GetTimeStamp() {
            object ret = application.GetType().InvokeMember("GetTimeStamp", System.Reflection.BindingFlags.InvokeMethod, null, application, null);
            return ret.ToString();
        }

        /// <summary>
        /// Used to mimic the functionality behind a menu-entry
        /// </summary>
        /// <remarks>
        /// <para>Available constants are defined in the enumerator <see cref="evrilix.cRM.COM.EProjectForm_Menu_Constants"/> </para>
        /// </remarks>
        public bool InvokeMenu(long menuID, bool synchron) {
            Object[] parameter = new object[] { menuID, synchron };
            object ret = application.GetType().InvokeMember("InvokeMenu", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return Boolean.Parse(ret.ToString());
        }

        /// <summary>
        /// "Logs in" to a project and returns the project object.
        /// </summary>
        /// <exception cref="T:System.InvalidOperationException">
        /// Login to a project while another project is loaded is not possible.
        /// </exception>
        public Project Login(string projectpath, string userName, string userPW) {
            Project prj = null;
            if(this.CurrentProject == null) {
                Object[] parameter = new object[] { projectpath, userName, userPW };
                object ret = application.GetType().InvokeMember("Login", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
                if(ret != null) {
                    prj = new Project(ret);
                }
            }
            else {
                throw new InvalidOperationException("Login to a project while another project is loaded is not possible");
            }
            return prj;
        }

        /// <summary>
        /// Sends an e-mail message
        /// </summary>
        /// <remarks>
        /// Usage of the showDialog-parameter:
        /// <code>showDialog=cmailOpt_ViewDialog|cmailOpt_CREATECONTACTENTRY</code>
        /// </remarks>
        /// <returns>
        /// True if OK, otherwise false
        /// </returns>
        public bool SendMail(string address, string subject, string content, string files, long showDialog) {
            Object[] parameter = new object[] { address, subject, content, files,showDialog };
            object ret = application.GetType().InvokeMember("SendMail", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return Boolean.Parse(ret.ToString());
        }

        /// <summary>
        /// Modifies an entry in an .ini-file
        /// </summary>
        /// <remarks>
        /// If no ini-file-path is defined (via ini-file) the evrilix Relationship Manager CODE-section of the registry is used:
        ///     HKEY_CURRENT_USER\Software\evrilix\cRM\CODE  
        /// </remarks>
        public void SetIniProfileString(string section, string property, string value, string iniFile) {
            Object[] parameter = new object[] { section, property, value,iniFile };
            application.GetType().InvokeMember("SetIniProfileString", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
        }

        /// <summary>
        /// Sets a global setting-state (or -value)
        /// </summary>
        /// <remarks>
        /// <para>The following values are available wihtin evrilix Relationship Manager to hide or show menu items:
        ///     <list type="bullet">
        ///     <item>HideMenuActionWordMerge</item>
        ///     <item>HideMenuEditNew</item>
        ///     <item>HideMenuEditCopy</item>
        ///     <item>HideMenuEditDelete</item>
        ///     <item>HideMenuEditSearch</item>
        ///     <item>HideMenuEditStandardProperties</item>
        ///     <item>HideMenuEditAdvancedProperties</item>
        ///     <item>HideMenuEditCut</item>
        ///     <item>HideMenuEditPaste</item>
        ///     <item>HideMenuEditPrint</item>
        ///     <item>HideMenuEditSendMail</item>
        ///     <item>HideMenuEditSendLetter</item>
        ///     <item>HideMenuEditSendFax</item>
        ///     <item>HideMenuEditInvokePhone</item>
        ///     <item>HideMenuEditMapMarker</item>
        ///     <item>HideMenuEditEMailHistory</item>
        ///     <item>HideMenuEditPhoneHistory</item>
        ///     <item>HideMenuViewRefrOneToOne</item>
        ///     <item>HideMenuViewRefrOneToN</item>
        ///     <item>HideMenuViewShowInView</item>
        ///     <item>HideMenuViewTextEdit</item>
        ///     <item>HideMenuProjectLogin</item>
        ///     <item>HideMenuProjectShow</item>
        ///     <item>HideMenuProjectExit</item>
        ///     <item>HideMenuActionOption</item>
        ///     <item>HideMenuActionUserOption</item>
        ///     <item>HideMenuActionSQL</item>
        ///     <item>HideMenuActionScript</item>
        ///     <item>HideMenuActionSearchTree</item>
        ///     <item>HideMenuActionSaveConfig</item>
        ///     <item>HideMenuActionLoadConfig</item>
        ///     <item>HideMenuActionMapIcons</item>
        ///     <item>HideMenuActionMapSymbols (Warning: This setting should only be used with caution)</item>
        ///     <item>HideMenuHelpInfo</item>
        ///     <item>HideMenuHelpAbout</item>
        ///     </list>
        ///
        /// </para>
        /// Example of how to hide the menu item "File\Print":
        /// <code>
        /// Dim crmApp = create("cRM.Application")
        /// crmApp.SetGlobalProperty("HideMenuEditPrint","1")
        /// </code>
        /// <para>
        /// In addition, the value of the following settings can be defined:
        /// <list type="bullet">
        /// <item>TempFileAppendix - A prefix to append to the temporary file name at the next instance write e.g. a printed report to the temporary directory.</item>
        /// <item>DefaultPrinterName - The default printer. It has to correspond to the system printer names.</item>
        /// <item>DefaultTrayName - The default printer bin. It has to correspond to the system.</item>
        /// </list>
        /// </para>
        /// </remarks>
        public void SetOptionString(string flag, string optionVal) {
            Object[] parameter = new object[] { flag, optionVal };
            application.GetType().InvokeMember("SetOptionString", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
        }

        /// <summary>
        /// Sets the label of the progress dialog box
        /// </summary>
        public void SetWaitDlgText(string text) {
            Object[] parameter = new object[] { text };
            application.GetType().InvokeMember("SetWaitDlgText", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
        }
       
        /// <summary>
        /// Opens an empty progress dialog box
        /// </summary>
        public void StartWaitDlg(string text, bool cancel) {
            object[] parameter = new object[] { text, cancel };
            object nRet = application.GetType().InvokeMember("StartWaitDlg", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
        }

        /// <summary>
        /// Connects and logs into a project on a specified database server
        /// </summary>
        /// <remarks>
        /// The programm parameter /DBSERVER can be used to manually connect to a specific database server.
        /// </remarks>
        /// <param name="dbServer"></param>
        /// <param name="dbUser"></param>
        /// <param name="dbPwd"></param>
        /// <param name="windowsAuth"></param>
        /// <param name="dbSystem">
        /// Valid values are <strong>1</strong> for MS SQL Server and <strong>4</strong> for ORACLE. Leave out
        /// this parameter to keep the current database system, when connected to a project
        /// </param>
        public void SetDBConnectInfo(string dbServer, string dbUser, string dbPwd, bool windowsAuth, int dbSystem) {
            object[] parameter = new object[] { dbServer, dbUser, dbPwd, windowsAuth,dbSystem };
            application.GetType().InvokeMember("SetDBConnectInfo", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
        }

        /// <summary>
        /// Restarts evrilix Relationship Manager after the current process has finished
        /// </summary>
        /// <remarks>
        /// <para>evrilix Relationship Manager will be automatically restarted when passivated.
        /// In case that a project is loaded at the time evrilix Relationship Manager is passivated,
        /// evrilix Relationship Manager will be restarted and the loaded project will be loaded
        /// automatically.
        /// Please keep in mind that non-process related settings like opened project views are not saved.</para>
        /// <para>Specifying a valid project path for parameter 'projectToLoadNextTime' has the following effects on
        /// the restart procedure of evrilix Relationship Manager:
        /// <list type="bullet">
        /// <item>The project will be loaded instead of the project of the evrilix Relationship Manager process, that is being passivated</item>
        /// <item>Instead of showing the login-screen, the evrilix Relationship Manager process will be restarted with the user name set in the parameter 'projectToLoadNextTime'</item>
        /// </list></para>
        /// <para>Specifying a value for parameter 'projectToLoadNextTime' has the following effects on the restart procedure of evrilix Relationship Collector:
        /// <list type="bullet">
        /// <item>The project saved in the evrilix Relationship Collector.ini file under [LastSavedSettings] LoadLastProjectPath will be loaded instead of the project of the evrilix RM process, that is being passivated</item>
        /// <item>Instead of showing the login-screen, the evrilix Relationship Collector process will be restarted with the user name saved in the evrilix Relationship Collector.ini file under [LastSavedSettings] LastUserName  for this project</item>
        /// </list></para>
        /// <para>Specifying a valid project path for parameter 'projectToLoadNextTime' as well as a file path to a workflow file does the follwing:
        /// <list type="bullet">
        /// <item>The project will be loaded instead of the project of the evrilix RM process, that is being passivated</item>
        /// <item>Instead of showing the login-screen, the evrilix RM process will be restarted with the user name set in the parameter 'projectToLoadNextTime'</item>
        /// <item>The Workflow identified by the Workfow file path will be started and executed</item>
        /// <item>If evrilix RM is running as evrilix Relationship Collector the processID or name has to match the settings in evrilix Relationship Collector.ini file</item>
        /// </list></para>
        /// </remarks>
        /// <param name="projectToLoadNextTime">The projectpath to be loaded after the evrilix Relationship Manager process is passivated</param>
        public void SetDoRestart(string projectToLoadNextTime) {
            object[] parameter = new object[] { projectToLoadNextTime };
            application.GetType().InvokeMember("SetDoRestart", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
        }

        /// <summary>
        /// Retrieves a global configuration file for the attached application
        /// </summary>
        /// <param name="srcfilepath">The relative source path to the file on the server (always returns false on remote applications)</param>
        /// <param name="dstfilepath">The absolute destination path of the file being stored lolcally</param>
        public bool FetchGlobalConfigFile(String srcfilepath, String dstfilepath) {
            object[] parameter = new object[] { srcfilepath, dstfilepath };
            object ret = application.GetType().InvokeMember("FetchGlobalConfigFile", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return Boolean.Parse(ret.ToString());
        }

        /// <summary>
        /// Stores a global configuration file at the project directory
        /// </summary>
        /// <param name="filepath">The relative destination path of the file being stored on the server (always returns false on remote applications)</param>
        /// <param name="localfilepath">The absolute source path of the file being stored lolcally</param>
        public bool StoreGlobalConfigFile(String filepath, String localfilepath) {
            object[] parameter = new object[] { filepath, localfilepath };
            object ret = application.GetType().InvokeMember("StoreGlobalConfigFile", System.Reflection.BindingFlags.InvokeMethod, null, application, parameter);
            return Boolean.Parse(ret.ToString());
        }

        #endregion
    }
}
