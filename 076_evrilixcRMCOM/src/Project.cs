using System;
using System.Diagnostics;

namespace evrilix.cRM.COM {
    /// <summary>
    /// The Project-Object represents a evrilix Relationship Manager project.
    /// </summary>
    public class Project : IDisposable {
        private object project;
        private Finalizer finalizer;

        /// <summary>
        /// Creates a new evrilix Relationship Manager project instance
        /// </summary>
        public Project(object project) {
            if(project == null) {
                throw new System.ArgumentNullException("Parameter 'project' is null!");
            }
            this.project = project;
            finalizer = new Finalizer(this.project);
            ObjectRefList.Instance.Add(this);
           #if TRACE
               Trace.WriteLine(@">>>>>>>>>>> Creating Project!");
           #endif
        }

        ~Project() {
            Dispose();
        }

        public void Dispose() {
           #if TRACE
               Trace.WriteLine(@">>>>>>>>>>> Disposing (by Dispose) Project!");
           #endif
            if(finalizer != null) {
                finalizer.Dispose();
            }
        }

        public ListViews ActiveViews {
            get {
                object oRet = project.GetType().InvokeMember("ActiveViews", System.Reflection.BindingFlags.GetProperty, null, project, null);
                if(oRet != null) {
                    return new ListViews(oRet);
                }
                return null;
            }
        }

        public CompanyInfo CompanyInfo {
            get {
                object oRet = project.GetType().InvokeMember("CompanyInfo", System.Reflection.BindingFlags.GetProperty, null, project, null);
                if(oRet != null) {
                    return new CompanyInfo(oRet);
                }
                return null;
            }
        }

        public string CurrentUser {
            get {
                return project.GetType().InvokeMember("CurrentUser", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString();
            }
        }

        public string DatabaseName {
            get {
                return project.GetType().InvokeMember("DatabaseName", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString();
            }
        }

        public long DBSystemType {
            get {
                return long.Parse(project.GetType().InvokeMember("DBSystemType", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString());
            }
        }

        public long DBSystemVersion {
            get {
                object ret = project.GetType().InvokeMember("DBSystemVersion", System.Reflection.BindingFlags.GetProperty, null, project, null);
                return long.Parse(ret.ToString());
            }

        }

        public string Description {
            get {
                return project.GetType().InvokeMember("Description", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString();
            }
        }
        
        public DocMngr DocMngr {
            get {
                DocMngr dm = null;
                object oRet = project.GetType().InvokeMember("DocMngr", System.Reflection.BindingFlags.GetProperty, null, project, null);
                if (oRet != null) {
                    dm = new DocMngr(oRet);
                }
                return dm;
            }
        }

        public string FilePath {
            get {
                return project.GetType().InvokeMember("FilePath", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString();
            }
        }

        public string ID {
            get {
                return project.GetType().InvokeMember("ID", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString();
            }
        }

        public string Name {
            get {
                return project.GetType().InvokeMember("Name", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString();
            }
        }

        public string ProjectDir {
            get {
                return project.GetType().InvokeMember("ProjectDir", System.Reflection.BindingFlags.GetProperty, null, project, null).ToString();
            }
        }

        public TimeManager TimeManager {
            get {
                TimeManager tm = null;
                object oRet = project.GetType().InvokeMember("timemanager", System.Reflection.BindingFlags.GetProperty, null, project, null);
                if (oRet != null) {
                    tm = new TimeManager(oRet);
                }
                return tm;
            }
        }

        public string Title {
            get {
                object ret = project.GetType().InvokeMember("Title", System.Reflection.BindingFlags.GetProperty, null, project, null);
                return ret.ToString();
            }
        }

        public Users Users {
            get {
                Users us = null;
                object oRet = project.GetType().InvokeMember("Users", System.Reflection.BindingFlags.GetProperty, null, project, null);
                if (oRet != null) {
                    us = new Users(oRet);
                }
                return us;
            }
        }

        public ListViewConfigs ViewConfigs {
            get {
                ListViewConfigs lvs = null;
                object oRet = project.GetType().InvokeMember("ViewConfigs", System.Reflection.BindingFlags.GetProperty, null, project, null);
                if(oRet != null) {
                    lvs = new ListViewConfigs(oRet);
                }
                return lvs;
            }
        }

        /// <summary>
        /// Checks a VAT ID against an online service provided through the BZsT (Budesamt fuer Zetrale Steueerdienste)
        /// </summary>
        public bool CheckVATID(string VATID_1, string VATID_2, string company, string city, string ZIP, string street, bool print, ref string date, ref string time, ref string errorCode, ref string resultName, ref string resultCity, ref string resultZIP, ref string resultStreet, ref string validFrom, ref string validTo, ref string connectionError, ref string responeStream) {
            object[] parameter = new object[] { VATID_1,VATID_2,company,city,ZIP,street,print,date,time,errorCode,resultName,resultCity,resultZIP,resultStreet,validFrom,validTo,connectionError,responeStream  };

            System.Reflection.ParameterModifier mods = new System.Reflection.ParameterModifier(18);
            mods[7] = true;
            mods[8] = true;
            mods[9] = true;
            mods[10] = true;
            mods[11] = true;
            mods[12] = true;
            mods[13] = true;
            mods[14] = true;
            mods[15] = true;
            mods[16] = true;
            mods[17] = true;
            System.Reflection.ParameterModifier[] mds = { mods };
            object ret = project.GetType().InvokeMember("CheckVATID", System.Reflection.BindingFlags.InvokeMethod,null,project,parameter, mds,null,null);

            date = parameter[7].ToString();
            time = parameter[8].ToString();
            errorCode = parameter[9].ToString();
            resultName = parameter[10].ToString();
            resultCity = parameter[11].ToString();
            resultZIP = parameter[12].ToString();
            resultStreet = parameter[13].ToString();
            validFrom = parameter[14].ToString();
            validTo = parameter[15].ToString();
            connectionError = parameter[16].ToString();
            responeStream = parameter[17].ToString();

            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Executes an instant report in the current project window 
        /// </summary>
        /// <param name="media">Defines the output mode</param>
        /// <param name="outputFileName">Defines the output file name</param>
        /// <param name="reportName">Defines the name of the report in the report selection list</param>
        public bool ExecuteInstantReportByDescription(string media, string outputFileName, string reportName) {
            object[] parameter = new object[] { media, outputFileName, reportName };
            object ret = project.GetType().InvokeMember("ExecuteInstantReportByDescription", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Executes an instant report in the current project window 
        /// </summary>
        /// <param name="media">Defines the output mode</param>
        /// <param name="outputFileName">Defines the output file name</param>
        /// <param name="reportName">Defines the name of the report in the report selection list</param>
        /// <param name="silent">Defines wether the system should show a report configuration dialog</param>
        public bool ExecuteInstantReportByDescription(string media, string outputFileName, string reportName, bool silent) {
            object[] parameter = new object[] { media, outputFileName, reportName, silent };
            object ret = project.GetType().InvokeMember("ExecuteInstantReportByDescription", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }


        /// <summary>
        /// Executes an instant report in the current project window 
        /// </summary>
        /// <param name="media">Defines the output mode</param>
        /// <param name="outputFileName">Defines the output file name</param>
        /// <param name="reportName">Defines the name of the report as found in the project settings</param>
        public bool ExecuteInstantReportByName(string media, string outputFileName, string reportName) {
            object[] parameter = new object[] { media, outputFileName, reportName };
            object ret = project.GetType().InvokeMember("ExecuteInstantReportByName", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Executes an instant report in the current project window 
        /// </summary>
        /// <param name="media">Defines the output mode</param>
        /// <param name="outputFileName">Defines the output file name</param>
        /// <param name="reportName">Defines the name of the report as found in the project settings</param>
        /// <param name="silent">Defines wether the system should show a report configuration dialog</param>
        public bool ExecuteInstantReportByName(string media, string outputFileName, string reportName, bool silent) {
            object[] parameter = new object[] { media, outputFileName, reportName, silent };
            object ret = project.GetType().InvokeMember("ExecuteInstantReportByName", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Executes a script
        /// </summary>
        /// <param name="code"></param>
        /// <returns>True, if OK, otherwise False</returns>
        /// <remarks>
        /// A global object (named 'lptextscriptex1') has to be provided that has to implement the IScriptEx-interface
        /// </remarks>
        public bool ExecuteScriptByCode(string code) {
            object[] parameter = new object[] { code };
            object ret = project.GetType().InvokeMember("ExecuteScriptByCode", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Executes a script from file
        /// </summary>
        /// <param name="scriptFilePath"></param>
        /// <returns>True, if OK, otherwise False</returns>
        /// <remarks>
        /// A global object (named 'lptextscriptex1') has to be provided that has to implement the IScriptEx-interface
        /// </remarks>
        public bool ExecuteScriptByFilename(string scriptFilePath) {
            object[] parameter = new object[] { scriptFilePath };
            object ret = project.GetType().InvokeMember("ExecuteScriptByFilename", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Executes a workflow from file
        /// </summary>
        /// <param name="filePath"></param>
        public bool ExecuteWorkflowByFilename(string filePath) {
            object[] parameter = new object[] { filePath };
            object ret = project.GetType().InvokeMember("ExecuteWorkflowByFilename", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Copy a file from the project directory to a local directory
        /// </summary>
        /// <param name="srcFilePath">The source file-path relative to the project directory</param>
        /// <param name="destFilePath">The destination file-path pointing to the local directory</param>
        public bool FetchConfigFile(string srcFilePath, string destFilePath) {
            object[] parameter = new object[] { srcFilePath, destFilePath};
            object ret = project.GetType().InvokeMember("FetchConfigFile", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }

        /// <summary>
        /// Returns the value of a global setting 
        /// </summary>
        public string GetGlobalProperty(string name, string sDefault) {
            object[] parameter = new object[] { name, sDefault};
            return project.GetType().InvokeMember("GetGlobalProperty", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter).ToString();
        }

        /// <summary>
        /// Retrieves the value of static (not per-project) setting.
        /// </summary>
        /// <remarks>
        /// <para>A list of valid settings is shown below:</para>
        /// <para>MailSendOption [UI] : Defines the mode for sending e-mails; the following three values are supported: MAPI, CC:Mail or SMTP<br />
        ///
        /// fSentOptionsMail [UI] : [0|1] Whether sent e-mails should be stored in the default history<br />
        /// fSentOptionsLetter [UI] : [0|1] Whether sent letters should be stored in the default history<br />
        /// fSentOptionsFax [UI] : [0|1] Whether sent faxes should be stored in the default history<br />
        /// fSentOptionsTemplate [UI] : [0|1] Whether sent word-merge-items should be stored in the default history<br />
        /// phonemanager [UI] : Either a string value identifying the phone-driver to attach, or the complete path (and filename) to the phone-driver<br />
        /// </para>
        /// </remarks>
        /// <example>
        /// Retrieving a setting from the evrilix Relationship Manager registry:
        /// <code>cProject.GetSessionProperty("MailSendOption","notset");</code>
        /// <code>cProject.GetSessionProperty("MailSendOption","*");</code>
        /// </example>
        /// <param name="defaultValue">Specifies a default value for the setting; '*' can be used to search the value from the evrilix Relationship Manager registry</param>
        public string GetSessionProperty(string name, string defaultValue) {
            object[] parameter = new object[] {name,defaultValue };
            object result = project.GetType().InvokeMember("GetSessionProperty", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return result.ToString();
        }

        /// <summary>
        /// Returns the value of a user setting 
        /// </summary>
        public string GetUserProperty(string name, string sDefault) {
            object[] parameter = new object[] { name, sDefault };
            return project.GetType().InvokeMember("GetUserProperty", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter).ToString();
        }

        /// <summary>
        /// Opens a new view for the specified view name, named by the internal or external name; if the view is already open the last active view will be set to the front otherwise the last active view will be kept in the background
        /// </summary>
        public View OpenActiveViewByName(string viewName) {
            object[] parameter = new object[] { viewName };
            object result = project.GetType().InvokeMember("OpenActiveViewByName", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            if (result != null) {
                return new View(result);
            }
            return null;
        }

        /// <summary>
        /// Opens a new view for the specified view name, named by the internal or external name; if the view is already open it will be opened again
        /// </summary>
        public View OpenNewViewByName(string viewName) {
            object[] parameter = new object[] { viewName };
            object result = project.GetType().InvokeMember("OpenNewViewByName", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            if(result != null) {
                return new View(result);
            }
            return null;
        }

        /// <summary>
        /// Opens a new view for the specified view name, named by the internal or external name; if the view is already open it will be opened again.<br />
        /// </summary>
        /// <remarks>
        /// <para>This method creates an initial filter based on the parameter initialFilter for the new view.<br />
        /// The parameter initialFilter is separated into several parts by a semicolon. The alias tables are separated from the search expression by a slash.
        /// All alias tables are listed in the project constants. Example of initialFilter: "P9_PROJECTS/P9_PRJ_START_DATE='1/1/2009';P9_PROJECTS/billable='1'"
        /// Constant values have to be enclosed by " or '. DateTime values are always expressed in locale format.
        /// This type of filter should always create a new view to avoid changing other views by the search expression.
        /// </para>
        /// </remarks>
        public View OpenNewViewByName(string viewName, string initialFilter) {
            object[] parameter = new object[] { viewName, initialFilter };
            object result = project.GetType().InvokeMember("OpenNewViewByName", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            if(result != null) {
                return new View(result);
            }
            return null;
        }

        /// <summary>
        /// Saves a static setting (this may contain a string, integer, etc.) in the evrilix Relationship Manager registry
        /// </summary>
        public void SetGlobalProperty(string name, string sString) {
            object[] parameter = new object[] { name, sString };
            project.GetType().InvokeMember("SetGlobalProperty", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
        }

        /// <summary>
        /// Defines a prooperty-value pair for a project's session. The property-value pair is once again informing the user-defined settings.
        /// </summary>
        public void SetSessionProperty(string property, string value) {
            object[] parameter = new object[] { property,value };
            project.GetType().InvokeMember("SetSessionProperty", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
        }

        /// <summary>
        /// Saves a user-setting (this may contain a string, integer, etc.) in the evrilix Relationship Manager registry
        /// </summary>
        public void SetUserProperty(string name, string sString) {
            object[] parameter = new object[] { name, sString };
            project.GetType().InvokeMember("SetUserProperty", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
        }

        /// <summary>
        /// Copy a file from a local directory to the project directory
        /// </summary>
        /// <param name="filePath">The destination file-path (including filename) relative to the project directory</param>
        /// <param name="localFilePath">The source file-path (including filename) pointing to the local directory</param>
        public bool StoreConfigFile(string filePath, string localFilePath) {
            object[] parameter = new object[] { filePath, localFilePath };
            object ret = project.GetType().InvokeMember("StoreConfigFile", System.Reflection.BindingFlags.InvokeMethod, null, project, parameter);
            return bool.Parse(ret.ToString());
        }
    }
}
