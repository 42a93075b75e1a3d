using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Takes the framework's requests to be told of events on an element. The program under test sends the
    /// extension no events, so no request is taken and the framework watches the element itself.
    /// </summary>
    public class EventManager {
        readonly DXTechnologyManager technologyManager;

        public EventManager(DXTechnologyManager technologyManager) {
            this.technologyManager = technologyManager;
        }

        public bool AddEventHandler(IUITechnologyElement element, UITestEventType eventType, IUITestEventNotify eventSink) {
            return false;
        }

        public bool RemoveEventHandler(IUITechnologyElement element, UITestEventType eventType, IUITestEventNotify eventSink) {
            return false;
        }
    }
}
