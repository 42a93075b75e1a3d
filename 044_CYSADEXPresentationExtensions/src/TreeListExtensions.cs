/*
 * Helpers for a DevExpress TreeList map points to nodes, map nodes to project items from the
 * project service, and walk node trees. GetNodeFromPoint hit-tests a point, and LoopNodes uses
 * GetItem to refresh project titles and run an action on nodes whose items are dirty.
 */
using DevExpress.XtraTreeList.Nodes;
using Microsoft.VisualBasic;
using System.Diagnostics;
using System.Drawing;

namespace CYSADEX.Presentation.Extensions
{
    [HideModuleName]
    public static class TreeListExtensions
    {
        public static TreeListNode GetNodeFromPoint(this DevExpress.XtraTreeList.TreeList self, Point location, bool screenLocation = false)
        {
            // Hit-testing works in client coordinates, so a screen point is first converted with
            // PointToClient.
            return !screenLocation ? self.CalcHitInfo(location).Node : self.CalcHitInfo(self.PointToClient(location)).Node;
        }
        public static TreeListNode GetNodeFromPoint(this DevExpress.XtraTreeList.TreeList self, int x, int y, bool screenLocation = false)
        {
            return GetNodeFromPoint(self, new Point(x, y), screenLocation);
        }

        public static Core.Model.Projects.AbstractItem GetItem(this TreeListNode node)
        {
            Debug.AutoFlush = true;
            if (node is null)
            {
                return null;
            }
            var _projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<Core.Services.IProjectService>();
            object tagValue = node.Tag;
            // The node's Tag is checked first, and the "Id" column is tried only if the Tag is not
            // a Guid; null is returned when neither holds one.
            if (tagValue is System.Guid)
            {
                System.Guid tagId = (System.Guid)tagValue;
                return _projectService.GetItemById(tagId);
            }

            tagValue = node["Id"];
            if (tagValue is System.Guid)
            {
                System.Guid nodeId = (System.Guid)tagValue;
                return _projectService.GetItemById(nodeId);
            }

            return null;
        }

        public static void LoopNodes(this TreeListNodes self, System.Action<TreeListNode> action)
        {
            foreach (TreeListNode node in self)
            {
                var item = GetItem(node);
                if (!(item is null))
                {
                    if (item is Core.Model.Projects.ProjectItem)
                        node.SetValue("Title", item.Title);
                    if (item.IsDirty())
                        action.Invoke(node);
                    // Children are visited only when the parent resolves to an item, so a node
                    // without one skips its whole subtree, whether or not it is dirty.
                    LoopNodes(node.Nodes, action);
                }
            }
        }
    }
}
