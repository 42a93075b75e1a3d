using System;
using System.CodeDom;

namespace evrilix.ListLabel23.Dom
{
    /// <summary>
    /// Specifies a parameter for the drilldown settings.
    /// </summary>
    public class DrillDownReportParameterListItem : DomItem
    {
        internal DrillDownReportParameterListItem(DomItem item) : base(item.Parent, item.Handle)
        {
        }

        /// <summary>
        /// The DOM object is created at position 0 with the parameter name as its type argument,
        /// and the managed wrapper is inserted at position 0 as well, so both lists keep the same order.
        /// </summary>
        protected void Initialize(CollectionDrillDownReportParameter drillDownReportParameters, string name, string value, ReportParameterValueType type)
        {
            DomItem domitem = drillDownReportParameters.NewItem(0, name);
            domHandle = domitem.Handle;
            internalParentComponent = domitem.Parent;
            drillDownReportParameters.Insert(0, this);
            // Value and type are written only after the handle is bound, because the setters act
            // on that handle.
            this.Value = value;
            this.ContentType = type;
        }

        internal DrillDownReportParameterListItem(CollectionDrillDownReportParameter drillDownReportParameters, string name, string value, ReportParameterValueType type) : base(drillDownReportParameters.DomItem.Parent, IntPtr.Zero)
        {
            this.Initialize(drillDownReportParameters, name, value, type);
        }

        /// <summary>
        /// Gets the name.
        /// </summary>
        /// <value>The name of the parameter.</value>
        public string Name => GetProperty("Name");

        /// <summary>
        /// Gets the parameter value.
        /// </summary>
        /// <value>The parameter value.</value>
        public string Value
        {
            get => GetProperty("Value");
            private set => SetProperty("Value", value);
        }

        /// <summary>
        /// Gets the type of the parameter value.
        /// </summary>
        /// <value>The report parameter contents type.</value>
        public ReportParameterValueType ContentType
        {
            get => (ReportParameterValueType)Convert.ToInt32(GetProperty("ContentsType"));
            // The enum is stored as its numeric text, for example a value of 2 is written as "2",
            // which the getter parses back with Convert.ToInt32.
            private set => SetProperty("ContentsType", ((Enum)value).ToString("D"));
        }

        /// <summary>
        /// Specifies if multi value arameters should be allowed.
        /// </summary>
        /// <value>The allow multiple values option.</value>
        public string AllowMultipleValues => GetProperty("AllowMultipleValues");
    }
}
