/*
 * Shows a product's output technical properties as a vertical stack of layout groups, each holding
 * name, value and unit labels. SetData subscribes to the product's PropertyChanged, and a change
 * of StrategyId or Ordercode triggers the same rebuild that SetData performs. SetViewModel
 * disposes the old view models and creates one per property in every output property set, plus up
 * to three properties looked up by fixed ids. InitControls then discards the whole layout control
 * and builds one group per view model in list order. OnDisposing, reached through the
 * DisposerComponent in the components container, disposes the view models and unsubscribes from
 * the product.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CommonServiceLocator;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraLayout;
using DevExpress.XtraLayout.Utils;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Forms;
using CYSADEX.Common;
using CYSADEX.Common.Enums;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Win.Views;
using CYSADEX.Productgroup.GenericAdapter.Data;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;


namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    public partial class GenericOutputReduced : XtraUserControl
    {
        private static readonly string CAPTION = "Results";

        private IProduct _business;

        private TechnicalPropertyMode _mode;
        /// <summary>
        /// Owned by this control: every entry is disposed before the list is refilled and again on
        /// disposal; the list becomes null only in OnDisposing.
        /// </summary>
        private List<TechnicalPropertyViewModel> _viewModels;

        bool _Disposed;

        public GenericOutputReduced()
        {
            InitializeComponent();
			// InitializeComponent does not create the container, so it is built here to hold the
			// DisposerComponent that invokes OnDisposing when the control is disposed.
			if (components == null)
			{
				components = new System.ComponentModel.Container();
			}
			// Disposable Objects
			components.Add(new DisposerComponent(OnDisposing));

            _mode = TechnicalPropertyMode.Output;
            _viewModels = new List<TechnicalPropertyViewModel>();
        }

        /// <summary>
        /// data.Business must be non-null. The handler is removed from the previous product first,
        /// so events from a product that has been replaced cannot rebuild this control.
        /// </summary>
        public void SetData(GenericProductData data, TechnicalPropertyMode mode)
        {
            _mode = mode;
            if (_business != null)
            {
                _business.PropertyChanged -= Business_PropertyChanged;
                _business = null;
            }
            _business = data.Business;
            _business.PropertyChanged += Business_PropertyChanged;

            SetViewModel();
            InitControls();
        }

        /// <summary>
        /// After disposal _viewModels is null, so a late call does nothing instead of rebuilding.
        /// </summary>
        private void SetViewModel()
        {
            if (_viewModels != null)
            {
                _viewModels.ForEach(v => v.Dispose());
                _viewModels.Clear();

                // Sets and their properties are visited in enumeration order, and that order
                // becomes the top-to-bottom order of the groups built in InitControls.
                foreach (var set in _business.TechnicalPropertySetsOutput)
                {
                    foreach (var p in set.Properties)
                    {
                        _viewModels.Add(new TechnicalPropertyViewModel(p));
                    }
                }

                // Extra properties are looked up by fixed id and appended after the set
                // properties, each only if the product has it. Missing ids are skipped, and there
                // is no check for a property that already appeared in an output set.
                Guid bladeNum1 = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");
                ITechnicalProperty tp;
                if (_business.TechnicalPropertiesByIdDict.TryGetValue(bladeNum1, out tp))
                {
                    _viewModels.Add(new TechnicalPropertyViewModel(tp));
                }
                Guid bladeNum2 = Guid.Parse("0fcf5914-820c-4bc9-a2f9-e86766919095");
                ITechnicalProperty tp2;
                if (_business.TechnicalPropertiesByIdDict.TryGetValue(bladeNum2, out tp2))
                {
                    _viewModels.Add(new TechnicalPropertyViewModel(tp2));
                }
                Guid bladeNum3 = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");
                ITechnicalProperty tp3;
                if (_business.TechnicalPropertiesByIdDict.TryGetValue(bladeNum3, out tp3))
                {
                    _viewModels.Add(new TechnicalPropertyViewModel(tp3));
                }
            }
        }

        /// <summary>
        /// The layout control is replaced by a new empty one rather than having its items removed,
        /// so each rebuild starts from nothing. Nothing happens if the field is null.
        /// </summary>
        private void ClearLayoutControl()
        {
            if (layoutControl1 != null)
            {
                OutputGrpCtrl.Controls.Remove(layoutControl1);
                layoutControl1.Dispose();
                // The new layout control and root group repeat the designer settings, so a rebuilt
                // layout is configured the same way as the original.
                this.layoutControl1 = new DevExpress.XtraLayout.LayoutControl();
                this.layoutControlGroup1 = new DevExpress.XtraLayout.LayoutControlGroup();

                this.layoutControl1.Dock = System.Windows.Forms.DockStyle.Fill;
                this.layoutControl1.Location = new System.Drawing.Point(2, 20);
                this.layoutControl1.Margin = new System.Windows.Forms.Padding(0);
                this.layoutControl1.Name = "layoutControl1";
                this.layoutControl1.Root = this.layoutControlGroup1;
                this.layoutControl1.Size = new System.Drawing.Size(446, 378);
                this.layoutControl1.TabIndex = 5;
                this.layoutControl1.Text = "layoutControl1";

                this.layoutControlGroup1.CustomizationFormText = "layoutControlGroup1";
                this.layoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
                this.layoutControlGroup1.GroupBordersVisible = false;
                this.layoutControlGroup1.Name = "layoutControlGroup1";
                this.layoutControlGroup1.Size = new System.Drawing.Size(446, 378);
                this.layoutControlGroup1.TextVisible = false;

                OutputGrpCtrl.Controls.Add(layoutControl1);
            }
        }

        private void InitControls()
        {
            var langSvc = ServiceLocator.Current.GetInstance<ITranslatingService>();

            OutputGrpCtrl.Text = langSvc.Translate(CAPTION);

            // Layout is suspended while the layout control is swapped and filled, and resumed once
            // all groups exist.
            this.SuspendLayout();
            ClearLayoutControl();
            // Last holds the previous group, so from the second group on the Move branch
            // runs.
            DevExpress.XtraLayout.LayoutControlGroup last = null;
            foreach (var vm in _viewModels)
            {
                // One borderless, captionless group per view model; item names are built from its
                // Id, so they differ between groups as long as the ids do.
                var itemControlMaster = new LayoutControlGroup()
                {
                    Name = vm.Id.ToString(),
                    TextVisible = false,
                    GroupBordersVisible = false,
                };
                var labelName = new LabelControl()
                {
                    Name = "labelName",
                    Text = vm.DisplayName
                };
                var nameItem = new LayoutControlItem(this.layoutControl1, labelName)
                {
                    TextVisible = false,
                    Name = vm.Id.ToString() + "_Name",
                    Control = labelName,
                };
                itemControlMaster.AddItem(nameItem);
                var labelValue = new LabelControl()
                {
                    Name = "labelValue",
                    Text = vm.DisplayValue
                };
                var valueItem = new LayoutControlItem(this.layoutControl1, labelValue)
                {
                    TextVisible = false,
                    Name = vm.Id.ToString() + "_Value",
                };
                // Move inserts the item next to its target inside the target's group, which places
                // the value and unit items in the same group as the name without a separate
                // AddItem.
                valueItem.Move(nameItem, InsertType.Top);
                var labelUnit = new LabelControl()
                {
                    Name = "labelUnit",
                    Text = vm.DisplayUnit
                };
                var unitItem = new LayoutControlItem(this.layoutControl1, labelUnit)
                {
                    TextVisible = false,
                    Name = vm.Id.ToString() + "_Unit",
                };
                unitItem.Move(valueItem, InsertType.Top);
                valueItem.Move(valueItem, InsertType.Top);
                // Each group is added to the root and, from the second one on, moved below the
                // previous one. With three view models A, B and C, B goes below A and C below B.
                this.layoutControl1.Root.Add(itemControlMaster);
                if (last != null)
                    itemControlMaster.Move(last, InsertType.Bottom);
                last = itemControlMaster;
            }
            this.ResumeLayout();
        }
        /// <summary>
        /// Compares the property name with nameof, which yields the bare member name. Only
        /// StrategyId and Ordercode trigger a full rebuild of the view models and layout; every
        /// other name is ignored.
        /// </summary>
        private void Business_PropertyChanged(System.Object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case nameof(_business.StrategyId):
                    SetViewModel();
                    InitControls();
                    break;

                case nameof(_business.Ordercode):
                    SetViewModel();
                    InitControls();
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Runs at most once, because _Disposed is set on the first call. View models are disposed
        /// and the product handler removed only when disposing is true.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            if (_Disposed)
            {
                return;
            }
            if (disposing)
            {
                // Dispose managed objects
                if (_viewModels != null)
                {
                    _viewModels.ForEach(v => v.Dispose());
                    _viewModels.Clear();
                    _viewModels = null;
                }
                if (_business != null)
                {
                    _business.PropertyChanged -= Business_PropertyChanged;
                    _business = null;
                }

            }
            _Disposed = true;
        }
    }
}
