// Namespaces the files import but of which they use no type: the extension's own settings, resources,
// remote, editor and grid namespaces, and the framework's and the vendor's namespaces whose types the
// stand-ins do not need.
namespace DevExpress.CodedUIExtension.Properties { }
namespace DevExpress.CodedUIExtension.Remote { }
namespace DevExpress.CodedUIExtension.Editors { }
namespace DevExpress.CodedUIExtension.DataGrid { }
namespace DevExpress.CodedUIExtension.Settings { }
namespace DevExpress.CodedUITest.Utils { }
namespace IpcClient.TestRemoteObjects { }
namespace DevExpress.Utils.CodedUISupport.IPC { }
namespace DevExpress.Utils.CodedUISupport.Interfaces { }
namespace DevExpress.Utils.CodedUISupport.ProcessorsEx { }
namespace DevExpress.Utils.CodedUISupport.TestHandlers { }
namespace DevExpress.Data.CodedUISupport { }
namespace DevExpress.Utils.Design { }
namespace DevExpress.Utils.Internal { }
namespace DevExpress.Utils.Accessibility.Native { }
namespace Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions { }
namespace Microsoft.VisualStudio.TestTools.UITesting.WinControls { }
namespace Microsoft.VisualStudio.TestTools.UITesting.HtmlControls { }
namespace Microsoft.VisualStudio.TestTools.UIControls { }
