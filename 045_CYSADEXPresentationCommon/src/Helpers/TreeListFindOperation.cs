using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraTreeList.Nodes.Operations;
using System;

namespace CYSADEX.Presentation.Common.Helpers
{
    /// <summary>
    /// Allows to search nodes by identifier in DevExpress.TreeList control.
    /// </summary>
    public class TreeListFindOperation : TreeListOperation
    {
        /// <summary>
        /// Holds the last matching node visited, or null when none matched.
        /// </summary>
        public TreeListNode OperationResult { get; set; }

        private Guid _nodeId;

        /// <summary>
        /// Initializes the class instance.
        /// </summary>
        /// <param name="nodeId">Identifier of the desired node.</param>
        public TreeListFindOperation(Guid nodeId)
        {
            _nodeId = nodeId;
        }

        /// <summary>
        /// Executes the operation.
        /// </summary>
        /// <param name="node">The node to be processed by the operation.</param>
        public override void Execute(DevExpress.XtraTreeList.Nodes.TreeListNode node)
        {
            // Nodes without a tag are skipped; a match needs the tag itself to be a Guid equal to
            // the wanted identifier, so tags of any other type never match.
            if (node.Tag == null)
            {
                return;
            }

            if (node.Tag.Equals(_nodeId))
            {
                OperationResult = node;
            }
        }
    }
}
