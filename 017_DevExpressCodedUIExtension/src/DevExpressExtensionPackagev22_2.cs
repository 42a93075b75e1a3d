/*
 * Registers this assembly as a Coded UI test extension package and hands the test framework its
 * three services on request. GetService creates the property provider, technology manager or
 * action filter on the first request for each. It then returns that same instance on every later
 * request, and returns null for any other service type. The remaining members report fixed package
 * metadata, except PackageVersion, which is read from this assembly's own version.
 */
using System;
using DevExpress.CodedUIExtension;

using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension
{
    public class DevExpressExtensionPackagev22_2 : UITestExtensionPackage
    {
        /// <summary>
        /// The name of the Devexpress CodedUI extension as a single token.
        /// </summary>
        public const string CodedUIExtensionPackageName = "DevExpress.CodedUIExtension";

        /// <summary>
        /// Get the specified type of service implemented by the Package
        /// </summary>
        public override object GetService(Type serviceType)
        {
            // The checks compare exact types, so a request for a type derived from one of these
            // service types falls through to null.
            if (serviceType == typeof(UITestPropertyProvider))
            {
                if (PropertyProvider == null)
                {
                    PropertyProvider = new DXPropertyProvider();
                }
                return PropertyProvider;
            }

            if (serviceType == typeof(UITechnologyManager))
            {
                if (TechnologyManager == null)
                    TechnologyManager = new DXTechnologyManager();
                return TechnologyManager;
            }

            if (serviceType == typeof(UITestActionFilter))
            {
                if (ActionFilter == null)
                    ActionFilter = new DXActionFilter();
                return ActionFilter;
            }
            // Returning null tells the framework this package does not supply the requested
            // service.
            return null;
        }



        /// <summary>
        /// These start as null and are filled by GetService on first use. They hold one instance
        /// per package object.
        /// </summary>
        UITestPropertyProvider PropertyProvider;
        UITechnologyManager TechnologyManager;
        UITestActionFilter ActionFilter;



        /// <summary>
        /// Dispose does nothing, so the cached service instances are simply left for garbage
        /// collection.
        /// </summary>
        public override void Dispose()
        {
        }

        public override string PackageDescription
        {
            get { return "DevExpress.CodedUIExtension.v22.2"; }
        }

        public override string PackageName
        {
            get { return "DevExpress.CodedUIExtension.v22.2"; }
        }

        public override string PackageVendor
        {
            get { return "Sample Vendor Ltd."; }
        }

        public override Version PackageVersion
        {
            // The version comes from the assembly metadata, so it changes only when the assembly
            // version changes.
            get { return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version; }
        }
        /// <summary>
        /// The Visual Studio version is fixed at 10.0 and does not depend on the assembly.
        /// </summary>
        public override Version VSVersion { get { return new Version(10, 0); } }
    }
}
