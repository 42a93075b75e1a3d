using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Projects;
using System.Collections.Generic;
using System.Windows.Forms;

namespace CYSADEX.ProductReplicator
{
    /// <summary>
    /// Container class for various results of the <see cref="ReplicatorInitDialog"/>.
    /// </summary>
    public class ReplicatorTarget
    {
        /// <summary>
        /// Whether or not the initial dialog was accepted
        /// </summary>
        public DialogResult DialogResult { get; set; }

        /// <summary>
        /// The item the replicated items are derived from.
        /// </summary>
        public ProductItem SourceItem { get; set; }

        /// <summary>
        /// Noise target carried over from the dialog's selected criterion.
        /// </summary>
        public double TargetNR { get; set; }
        /// <summary>
        /// Target flows for the new items; the dialog hands out nullable values, so empty entries
        /// must be dropped or mapped before filling this list.
        /// </summary>
        public IList<double> VolumeFlows { get; set; }

        /// <summary>
        /// The criteria value
        /// </summary>
        public double SelectionCriteriaValue { get; set; }

        /// <summary>
        /// The criteria name
        /// </summary>
        /// <value>For possible values, see <see cref="SelectionCriteriaType"/></value>
        public int SelectionCriteriaName { get; set; }

        /// <summary>
        /// Technical property for <see cref="SelectionCriteriaValue"/>
        /// </summary>
        public ITechnicalProperty SelectionProperty { get; set; }
    }
}
