using evrilix.ListLabel23.Dom;

namespace evrilix.ListLabel23.Dom
{
    /// <summary>
    /// Drilldown settings covering the preview of another report subreport with specificying parameters in a popup dialog.
    /// </summary>
    public class DrillDownLinkForParameterizedSubreport : DrillDownLinkBase
    {

        internal DrillDownLinkForParameterizedSubreport(DomItem item) : base(item)
        {
            // The wrapping constructor forces the drilldown type code on an existing item; the
            // public constructors pass the same code 1 to the base instead.
            this.SetProperty("DrillDownType", "1");
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DrillDownLinkForParameterizedSubreport"/> class in the provided drilldown settings collection collection.
        /// </summary>
        /// <param name="drillDownLinkCollection">Collection with drilldown settings to initialize a new instance of the <see cref="DrillDownLinkForParameterizedSubreport"/> class.</param>
        public DrillDownLinkForParameterizedSubreport(CollectionDrillDownLinks drillDownLinkCollection) : base(drillDownLinkCollection, 1)
        {
        }

        public DrillDownLinkForParameterizedSubreport(CollectionDrillDownLinks drillDownLinkCollection, int index) : base(drillDownLinkCollection, 1, index)
        {
        }

        /// <summary>
        /// Specifies whether to ask for a preview posision.
        /// </summary>
        /// <value>
        ///   <c>true</c> if to show the preview position pane; otherwise, <c>false</c>.
        /// </value>
        public bool ShowReportParameterPreviewPane
        {
            // Only the exact string "True" reads as true; any other stored text, including "true"
            // or an empty value, reads as false.
            get => GetProperty("ShowReportParameterPreviewPane") == "True";
            set => SetProperty("ShowReportParameterPreviewPane", value ? "True" : "False");
        }

        /// <summary>
        /// Gets or sets the sub report description.
        /// </summary>
        /// <value>
        /// The sub report description.
        /// </value>
        public string SubReportDescription
        {
            get => GetProperty("SubReportDescription");
            set => SetProperty("SubReportDescription", value);
        }

        /// <summary>
        /// Gets the collection of report parameters.
        /// </summary>
        /// <value>
        /// The collection of report parameters.
        /// </value>
        public CollectionDrillDownReportParameter ReportParameterList
        {
            get
            {
                // The collection is rebuilt from the DOM on every read, so two reads return
                // distinct wrappers over the same sub objects.
                CollectionDrillDownReportParameter collection = new CollectionDrillDownReportParameter(GetObject("ReportParameterList", true));
                collection.InitializeList();
                return collection;
            }


        }
    }
}
