/*
 * Plugs DX controls into the Coded UI engine as a technology of their own. A window handle is
 * claimed when a helper reports a positive DX control number for it. Elements for those windows
 * are built through UIElementFactory after the DX assemblies are loaded, and search, matching and
 * parent and sibling navigation are delegated to those elements. Elements of other technologies
 * are converted when their handle hosts a DX control or is a top-level window. The parent of a
 * non-DX element is asked of the MSAA manager, which is found through the engine or by reflection.
 * Element event handlers go through a lazily created EventManager, and the static Instance refers
 * to the last manager constructed.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class DXTechnologyManager : UITechnologyManager {
        #region static
        /// <summary>
        /// Set by the constructor as well as by Instance, so Instance returns the manager the
        /// engine created if one exists and creates one otherwise.
        /// </summary>
        protected static DXTechnologyManager instanceInternal;

        public static DXTechnologyManager Instance {
            get {
                if(instanceInternal == null)
                    instanceInternal = new DXTechnologyManager();
                return instanceInternal;
            }
        }

        /// <summary>
        /// Must equal the string DXPropertyProvider compares TechnologyName against; otherwise the
        /// provider reports support level 0 for this technology's controls.
        /// </summary>
        public override String TechnologyName {
            get { return "DevExpress.v22.2"; }
        }
        #endregion

        /// <summary>
        /// Created on first access of EventManager and kept for the manager's lifetime.
        /// </summary>
        protected EventManager eventManagerInternal;

        /// <summary>
        /// Cached after the first lookup that succeeds; a null result is looked up again on the
        /// next access.
        /// </summary>
        static UITechnologyManager msaaTestPluginInstance;
        /// <summary>
        /// First asks the playback engine for its core MSAA manager. If that yields null, it scans
        /// the loaded assemblies for the first one whose full name starts with the MSAA extension
        /// name, and reads the non-public static Instance property of its MsaaTestPlugin type by
        /// reflection. If neither route finds it, null is returned.
        /// </summary>
        public static UITechnologyManager MsaaTestPluginInstance {
            get {
                if(msaaTestPluginInstance == null) {
                    msaaTestPluginInstance = Playback.GetCoreTechnologyManager("MSAA");
                    if(msaaTestPluginInstance == null) {
                        System.Reflection.Assembly uitestExtMsaaAssembly = null;
                        foreach(var asm in AppDomain.CurrentDomain.GetAssemblies()) {
                            if(asm.FullName.StartsWith("Microsoft.VisualStudio.TestTools.UITest.Extension.Msaa")) {
                                uitestExtMsaaAssembly = asm;
                                break;
                            }
                        }
                        if(uitestExtMsaaAssembly != null) {
                            var msaaType = uitestExtMsaaAssembly.GetType("Microsoft.VisualStudio.TestTools.UITest.Extension.Msaa.MsaaTestPlugin");
                            var instanceProperty = msaaType.GetProperty("Instance",
                                System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static
                                );
                            if(instanceProperty != null) {
                                msaaTestPluginInstance = (UITechnologyManager)instanceProperty.GetValue(null, new object[] { });
                            }
                        }
                    }
                }
                return msaaTestPluginInstance;
            }
        }

        public DXTechnologyManager()
            : base() {
            // Registers this object as the shared instance even when the engine creates it
            // directly rather than through Instance.
            instanceInternal = this;
            InitializeTechnologyManagerProperties();
        }

        private void InitializeTechnologyManagerProperties() {
            //tell the Playback Engine we don't need the window enumeration logic and we support our own engine
            SetTechnologyManagerProperty(UITechnologyManagerProperty.UseNativeEngine, false);
            SetTechnologyManagerProperty(UITechnologyManagerProperty.NeedWindowHandle, false);
            SetTechnologyManagerProperty(UITechnologyManagerProperty.NeedsBroadImplicitWait, false);
            SetTechnologyManagerProperty(UITechnologyManagerProperty.InspectingMode, true);
        }

        /// <summary>
        /// A positive number from GetDXControlNumber marks a DX control. For example, 0 gives
        /// support 0, while any positive value loads the DX assemblies for that window and claims
        /// it at 200, the same level the property provider uses.
        /// </summary>
        public override int GetControlSupportLevel(IntPtr windowHandle) {
            int dxControlNumber = Utilities.GetDXControlNumber(windowHandle);
            bool isDXControlType = dxControlNumber > 0;
            if(isDXControlType) {
                Utilities.LoadDevExpressAssemblies(windowHandle);
                return 200;
            }
            return 0;
        }

        public override IUITechnologyElement GetFocusedElement(System.IntPtr windowHandle) {
            return GetDXElement(windowHandle);
        }

        /// <summary>
        /// Starts from the native window under the point. It asks the remote side for a child
        /// window at that point and switches to the child only if the child is itself a DX control.
        /// The DX element then resolves the innermost element at the point. Points over non-DX
        /// windows return null.
        /// </summary>
        public override IUITechnologyElement GetElementFromPoint(int pointX, int pointY) {
            IntPtr windowHandle = Utilities.WindowFromPoint(pointX, pointY);
            var controlNumber = (DXControlsSupported)Utilities.GetDXControlNumber(windowHandle);
            if(controlNumber > 0) {
                IntPtr childHandle = IpcConnectionHelper.GetRemoteObject(windowHandle).GetChildHandleFromPoint(windowHandle, pointX, pointY);
                if(childHandle != IntPtr.Zero) {
                    if(Utilities.GetDXControlNumber(childHandle) > 0)
                        windowHandle = childHandle;
                }
                var uiTechElement = GetDXElement(windowHandle);
                return uiTechElement.GetChildFromPoint(pointX, pointY) as DXTechnologyElement;
            }
            return null;
        }

        public override IUITechnologyElement GetElementFromWindowHandle(System.IntPtr windowHandle) {
            // A zero handle yields null without loading assemblies.
            if(windowHandle == IntPtr.Zero)
                return null;
            return GetDXElement(windowHandle);
        }

        public override IUITechnologyElement GetElementFromNativeElement(object nativeElement) {
            // Only a native element boxed as a window handle is accepted; any other kind returns
            // null.
            if(nativeElement is IntPtr) {
                return GetDXElement((IntPtr)nativeElement);
            }
            return null;
        }

        /// <summary>
        /// Cases are checked in order. An element already of this technology comes back as is, at
        /// level 200. Class name "#32769" becomes a DesktopTechnologyElement at level 0. A handle
        /// hosting a DX control is rebuilt as a DX element at 200. A top-level window is rebuilt at
        /// level 0, once the DX assemblies load. Anything else is returned unchanged at 0.
        /// </summary>
        public override IUITechnologyElement ConvertToThisTechnology(IUITechnologyElement elementToConvert, out int supportLevel) {
            supportLevel = 0;
            string className = null;
            // ClassName may throw for some elements; the failure is swallowed and className stays
            // null, leaving only the type and handle checks to decide.
            try {
                className = elementToConvert.ClassName;
            } catch { 
            }
            if(elementToConvert is DXTechnologyElement) {
                supportLevel = 200;
                return elementToConvert;
            } else if(className == "#32769") {
                return new DesktopTechnologyElement(elementToConvert.WindowHandle);
            } else if(Utilities.GetDXControlNumber(elementToConvert.WindowHandle) > 0) {
                supportLevel = 200;
                return GetDXElement(elementToConvert.WindowHandle);
            } else if(Utilities.IsTopLevelWindow(elementToConvert.WindowHandle)) {
                if(!Utilities.AreDevExpressAssembliesLoaded) Utilities.LoadDevExpressAssemblies(elementToConvert.WindowHandle);
                if(Utilities.AreDevExpressAssembliesLoaded) return GetDXElement(elementToConvert.WindowHandle);
            }
            return elementToConvert;
        }

        /// <summary>
        /// A malformed query raises ArgumentException, which is caught, so the query string comes
        /// back unchanged with a null cookie. On success the cookie holds the parsed condition, and
        /// its ToString form is returned as the query id.
        /// </summary>
        public override string ParseQueryId(string queryElement, out object parsedQueryIdCookie) {
            IQueryCondition cond = null;
            try {
                cond = AndCondition.Parse(queryElement);
            } catch(ArgumentException) {
                //The query element is not wellformed
            }
            if(cond == null) {
                parsedQueryIdCookie = null;
                return queryElement;
            }
            parsedQueryIdCookie = cond;
            return cond.ToString();
        }

        /// <summary>
        /// Only an AndCondition cookie is handled here, with useEngine set to false; any other
        /// cookie, including null, returns false with useEngine true, leaving the match to the
        /// engine. A desktop element matches only when the query's ClassName is "#32769"; a DX
        /// element compares the condition itself, and other elements use the condition's generic
        /// Match.
        /// </summary>
        public override bool MatchElement(IUITechnologyElement element, object parsedQueryIdCookie, out bool useEngine) {
            Logger.WriteLine(String.Format("TechnologyManager.MatchElement({0}, {1})",
                element, parsedQueryIdCookie));
            if(parsedQueryIdCookie != null && parsedQueryIdCookie is AndCondition) {
                useEngine = false;
                if(element is DesktopTechnologyElement) {
                    var classNamerPartialQuery = ((QueryCondition)parsedQueryIdCookie).GetPropertyValue(UITestControl.PropertyNames.ClassName);
                    return classNamerPartialQuery as string == "#32769";
                }
                // Assemblies for the element's window are loaded before either of the two match
                // paths below runs.
                Utilities.LoadDevExpressAssemblies(element.WindowHandle);
                if(element is DXTechnologyElement) {
                    return (element as DXTechnologyElement).CompareQueryId(parsedQueryIdCookie as AndCondition);
                } else {
                    return ((QueryCondition)parsedQueryIdCookie).Match(element);
                }
            }
            useEngine = true;
            return false;
        }

        public override IEnumerator GetChildren(IUITechnologyElement element, Object parsedQueryIdCookie) {
            // Searches one level deep; a null search result becomes a null enumerator.
            Object[] elems = Search(parsedQueryIdCookie, element, 1);
            if(elems != null)
                return elems.GetEnumerator();
            return null;
        }

        /// <summary>
        /// For a DX root with an AndCondition, the children matching the search properties are
        /// returned, and a null match result becomes an empty array with no fallback. An empty
        /// match, or a cookie that isn't an AndCondition, returns the root's closest DX children
        /// instead. Non-DX roots give null.
        /// </summary>
        public override Object[] Search(Object parsedQueryIdCookie, IUITechnologyElement element, int maxDepth = 1) {
            Logger.WriteLine(String.Format("TechnologyManager.Search({0}, {1})",
                parsedQueryIdCookie, element));
            if(element is DXTechnologyElement) {
                DXTechnologyElement rootElement = (element as DXTechnologyElement);
                if(parsedQueryIdCookie is AndCondition) {
                    SearchProperties searchProperties = new SearchProperties(parsedQueryIdCookie as AndCondition);
                    UITechnologyElement[] children = rootElement.GetChildren(searchProperties);
                    if(children == null) {
                        return new UITechnologyElement[0];
                    }
                    if(children.Length != 0) {
                        return children;
                    }
                }
                return rootElement.GetClosestDXChildren();
            }
            return null;
        }

        public override IUITechnologyElement GetParent(IUITechnologyElement element) {
            if(element is DXTechnologyElement) {
                return (element as DXTechnologyElement).Parent;
            }
            // Parents of non-DX elements are resolved by the MSAA manager.
            return MsaaTestPluginInstance.GetParent(element);
        }

        public override IUITechnologyElement GetNextSibling(IUITechnologyElement element) {
            // Next siblings are resolved only for DX elements; other elements get null.
            if(element is DXTechnologyElement)
                return (element as DXTechnologyElement).GetNextSibling();
            return null;
        }
        public override IUITechnologyElement GetPreviousSibling(IUITechnologyElement element) {
            return null;
        }

        public override ILastInvocationInfo GetLastInvocationInfo() {
            return null;
        }

        public override void CancelStep() {
        }

        /// <summary>
        /// Created on first use with this manager passed in, then reused by both handler methods
        /// below.
        /// </summary>
        public virtual EventManager EventManager {
            get {
                if(eventManagerInternal == null)
                    eventManagerInternal = new EventManager(this);
                return eventManagerInternal;
            }
        }

        public override bool AddEventHandler(IUITechnologyElement element, UITestEventType eventType, IUITestEventNotify eventSink) {
            return EventManager.AddEventHandler(element, eventType, eventSink);
        }
        public override bool RemoveEventHandler(IUITechnologyElement element, UITestEventType eventType, IUITestEventNotify eventSink) {
            return EventManager.RemoveEventHandler(element, eventType, eventSink);
        }
        /// <summary>
        /// Global handlers are not registered; both global methods report false.
        /// </summary>
        public override bool AddGlobalEventHandler(UITestEventType eventType, IUITestEventNotify eventSink) {
            return false;
        }
        public override bool RemoveGlobalEventHandler(UITestEventType eventType, IUITestEventNotify eventSink) {
            return false;
        }
        public override IUISynchronizationWaiter GetSynchronizationWaiter(IUITechnologyElement element, UITestEventType eventType) {
            return null;
        }
        public override void ProcessMouseEnter(IntPtr handle) {
        }

        public override void StartSession(bool recordingSession) {
            //Do nothing.
        }
        public override void StopSession() {
            //Do nothing.
        }

        #region Actions
        /// <summary>
        /// Each element this manager creates comes from here; the DX assemblies are loaded for the
        /// window before UIElementFactory builds the element for it.
        /// </summary>
        protected DXTechnologyElement GetDXElement(IntPtr windowHandle) {
            Utilities.LoadDevExpressAssemblies(windowHandle);
            return UIElementFactory.GetUIElement(windowHandle);
        }
        #endregion
    }
}
