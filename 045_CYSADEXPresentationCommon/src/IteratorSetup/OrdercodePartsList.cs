/*
 * Shows order code parts as root nodes with their options as child nodes, and lets the user tick
 * which options the iterator uses. SetOrdercode fills the tree and pre-ticks the options already
 * listed in the stored iterator's used parts. Each node's Tag holds an item object, and the
 * checkbox handler updates those objects and sets the change flag. GetOrdercodeOptionReference
 * then turns the ticked option items into references through the repository, and
 * RemoveOrderCodeReference deletes references and saves.
 */
using DevExpress.Utils.Extensions;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList.Nodes;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Core.Extensions;
using CommonServiceLocator;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;


namespace CYSADEX.Presentation.Common.IteratorSetup
{
    [EditorBrowsable]
    public partial class OrdercodePartsList : XtraUserControl
    {
        private IOrderCodeRepository _orderCodeRepository;
        private IOrderCodeOptionReferenceRepository _orderCodeOptionReferenceRepository;
        private IIteratorKindRepository _iteratorKindRepository;
        private IProductIteratorDefinitionRepository _iteratorDefinitionRepository;


        private bool _haveChanges;

        public OrdercodePartsList()
        {
            InitializeComponent();

            // In the development environment the repositories stay null, so only HasChanges and a
            // null call to RemoveOrderCodeReference work there.
            if (!EnvironmentHelper.InDevelopmentEnvironment)
            {
                _orderCodeRepository = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                _iteratorKindRepository = ServiceLocator.Current.GetInstance<IIteratorKindRepository>();
                _iteratorDefinitionRepository = ServiceLocator.Current.GetInstance<IProductIteratorDefinitionRepository>();
                _orderCodeOptionReferenceRepository = ServiceLocator.Current.GetInstance<IOrderCodeOptionReferenceRepository>();
            }
        }
        
        public void SetOrdercode(int serieId, IteratorKind kind)
        {
            var ordercode = _orderCodeRepository.GetOrdercodeBySerie(serieId);
            // A null iterator leaves every option unticked.
            var iterator = _iteratorDefinitionRepository.GetProductIterator(kind.Id, serieId);

            // With no order code for the series the tree is emptied and the method returns.
            if (ordercode == null)
            {
                tlOrdercodeParts.Nodes.Clear();
                return;
            }

            // OrderCodeParts is reached through the concrete model type, so the cast throws if the
            // repository returns another implementation.
            var parts = ((CYSADEX.Data.Models.OrderCode)ordercode).OrderCodeParts;

			tlOrdercodeParts.Nodes.Clear();

            foreach (var part in parts)
            {
                var partItem = new OrdercodePartItem(part, false);

                // Root rows get only the text value, so their checkbox cell is null and shows
                // unchecked because of the editor's NullStyle.
                var root = tlOrdercodeParts.AppendNode(new object[] { partItem.OrdercodePart }, null);
                root.Tag = partItem;

                foreach (var option in part.Options)
                {
                    var usedIterator = false;

                    if (iterator != null)
                    {
                        // An option is ticked only when PartKey and OptionKey both match. For
                        // example, used part (A, 1) ticks option 1 of part A and not option 1 of
                        // part B.
                        var hasUsedPart = iterator.UsedParts.Any(p => p.PartKey == part.PartKey
                                                                      && p.OptionKey == option.OptionKey);
                        usedIterator = hasUsedPart;
                    }

                    var optionItem = new OrdercodeOptionItem(option, part, usedIterator);

                    var node = tlOrdercodeParts.AppendNode(new object[] { optionItem.OrdercodePart, optionItem.UsedByIterator }, root);
                    node.Tag = optionItem;
                }
            }



			tlOrdercodeParts.ExpandAll();
            // Filling the tree is not a user change, so the flag is reset after loading.
            _haveChanges = false;
        }

        private void repositoryItemCheckEdit1_CheckedChanged(object sender, EventArgs e)
        {
            var checkEdit = (CheckEdit)sender;

            // The editor event does not pass the row, so the focused node is taken as the row
            // being edited.
            var node = tlOrdercodeParts.FocusedNode;
            var checked_ = checkEdit.Checked;

            // A part row's tick is copied to all its options. The part item's own UsedByIterator
            // is not changed, and GetOrdercodeOptionReference reads only option items.
            if (node.Tag is OrdercodePartItem)
            {
                node.SetValue(tlcUsedByIterator, checked_);
                node.Nodes.ForEach(n =>
                {
                    n.SetValue(tlcUsedByIterator, checked_);
                    ((OrdercodeOptionItem) n.Tag).UsedByIterator = checked_;
                });

                _haveChanges = true;
                return;
            }

            node.SetValue(tlcUsedByIterator, checked_);
            ((OrdercodeOptionItem) node.Tag).UsedByIterator = checked_;

            _haveChanges = true;
        }

        public IList<OrderCodeOptionReference> GetOrdercodeOptionReference()
        {
            // All nodes are walked, and part items are dropped by OfType. For example, part A with
            // option 1 ticked and option 2 unticked yields one reference (A, 1).
            var list = tlOrdercodeParts.NodesIterator.All.Select(n => n.Tag)
                                       .OfType<OrdercodeOptionItem>()
                                       .Where(i => i.UsedByIterator)
                                       .Select(i => new OrderCodeOptionReference { PartKey = i.Part.PartKey, OptionKey = i.Option.OptionKey }).ToList();

            // No SaveChanges is called here, unlike in RemoveOrderCodeReference.
            return _orderCodeOptionReferenceRepository.AddRange(list).ToList();
        }

        public void RemoveOrderCodeReference(IList<OrderCodeOptionReference> range)
        {
            if (range == null)
            {
                return;
            }

            _orderCodeOptionReferenceRepository.RemoveRange(range);
            _orderCodeOptionReferenceRepository.SaveChanges();

            // The caller's list is emptied in place after the save, so the caller sees it empty.
            range.Clear();
        }

        public bool HasChanges()
        {
            return _haveChanges;
        }

        [Serializable]
        public class OrdercodePartItem
        {
            public OrdercodePartItem(OrderCodePart orderCodePart, bool usedByIterator)
            {
                Part = orderCodePart;
                UsedByIterator = usedByIterator;
            }

            /// <summary>
            /// For PartKey "A" and Title "Color", the tree shows "A Color".
            /// </summary>
            [DataMember]
            public string OrdercodePart => Part.PartKey + " " + Part.Title;

            public OrderCodePart Part { get; set; }

            [DataMember]
            public bool UsedByIterator { get; set; }
        }

        [Serializable]
        public class OrdercodeOptionItem
        {
            public OrdercodeOptionItem(OrderCodeOption option, OrderCodePart part, bool usedByIterator)
            {
                Option = option;
                Part = part;
                UsedByIterator = usedByIterator;
            }

            public OrderCodePart Part { get; set; }

            public OrderCodeOption Option { get; set; }

            /// <summary>
            /// This text is the option's tree text, built from its own key and title rather than
            /// the part's.
            /// </summary>
            [DataMember]
            public string OrdercodePart => Option.OptionKey + " " + Option.Title;

            [DataMember]
            public bool UsedByIterator { get; set; }

        }
    }
}
