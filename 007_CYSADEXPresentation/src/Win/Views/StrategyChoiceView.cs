/*
 * Shows a group box whose title is bound to the view model's DisplayName, and a drop-down that
 * lists the view model's strategies. The drop-down is bound two-way to StrategyId, so picking an
 * item writes the chosen strategy's Id back. SetViewModel detaches handlers from any previous view
 * model, attaches them to the new one and rebuilds the bindings. InitStrategyControl then sets
 * whether the drop-down is enabled and how many rows it shows, and it reruns whenever the strategy
 * list changes. A wait cursor is shown while Business.StrategyId changes, and disposing the
 * control clears the bindings, detaches the handlers and disposes the view model it holds.
 */
using CYSADEX.Presentation.Product.ViewModels;
using System;
using System.Collections.Specialized;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace CYSADEX.Presentation.Win.Views
{
    using CYSADEX.Presentation.Product;
    using CYSADEX.Core.Forms;
    using NLog;
    using static System.Math;

    /// <summary>
    /// View que mostra la llista de estrategies relacionona amb un producte. <see cref="StrategyChoiceViewModel"/>.
    /// Aquesta view és la encarregada de mostrar la llista de estrategies relacionades amb un producte i seleccionar la estratègia que mostrará la plantilla tècnica del producte.
    /// </summary>
    public class StrategyChoiceView : XtraUserControl
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(StrategyChoiceView).FullName);

        private StrategyChoiceViewModel _viewModel;

        private System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.GroupControl groupControlStrategyChoice;
        private DevExpress.XtraLayout.LayoutControl layoutControl1;
        private DevExpress.XtraLayout.LayoutControlGroup layoutControlGroup1;
        private DevExpress.XtraEditors.LookUpEdit lookUpEditStrategy;
        private DevExpress.XtraLayout.LayoutControlItem layoutControlItem1;

        /// <summary>
        /// Constructor sense paràmetres, inicialitza components.
        /// </summary>
        public StrategyChoiceView()
        {
            InitializeComponent();
            // This InitializeComponent never creates a container, so one is made here to hold the
            // DisposerComponent built from OnDisposing; Dispose(bool) disposes everything in that
            // container.
            if (components == null)
                components = new System.ComponentModel.Container();
            components.Add(new DisposerComponent(OnDisposing));
        }

        /// <summary>
        /// Constructor amb paràmetres. <see cref="StrategyChoiceViewModel"/>
        /// </summary>
        /// <param name="viewModel"></param>
        public StrategyChoiceView(StrategyChoiceViewModel viewModel) : this()
        {
            SetViewModel(viewModel);
        }

        /// <summary>
        /// Asigna la ViewModel que es necessitarà per a mostrar la View. <see cref="StrategyChoiceViewModel"/>
        /// </summary>
        /// <param name="viewModel"></param>
        public void SetViewModel(StrategyChoiceViewModel viewModel)
        {
            // Handlers come off the outgoing view model first so it stops driving this control;
            // that view model is not disposed here, only the one held at disposal time is.
            if (_viewModel != null)
            {
                _viewModel.StrategyViewModels.CollectionChanged -= StrategyViewModels_CollectionChanged;
                if (_viewModel.Business != null)
                {
                    _viewModel.Business.PropertyChanging -= Business_PropertyChanging;
                    _viewModel.Business.PropertyChanged -= Business_PropertyChanged;
                }
            }
            _viewModel = viewModel;

            // The new view model and its Business are dereferenced without null checks, so both
            // must be set before this call.
            _viewModel.StrategyViewModels.CollectionChanged += StrategyViewModels_CollectionChanged;
            _viewModel.Business.PropertyChanging += Business_PropertyChanging;
            _viewModel.Business.PropertyChanged += Business_PropertyChanged;

            InitDataBinding();
        }

        private void InitDataBinding()
        {
            // Databinding del títol de la llista de estrategies, del componente GroupControl i la LookUpEdit. 
            groupControlStrategyChoice.DataBindings.Clear();
            groupControlStrategyChoice.DataBindings.Add(nameof(groupControlStrategyChoice.Text), _viewModel, "DisplayName", false, DefaultDataSourceUpdateMode.Default);

            // Items display DisplayName while EditValue holds Id, so the bound value is the
            // selected strategy's Id rather than the item itself.
            lookUpEditStrategy.Properties.DataSource = _viewModel.StrategyViewModels;
            lookUpEditStrategy.Properties.DisplayMember = "DisplayName";
            lookUpEditStrategy.Properties.ValueMember = "Id";
            lookUpEditStrategy.Properties.AllowMouseWheel = false;

            lookUpEditStrategy.DataBindings.Clear();
            // nameof gives just "StrategyId", and the binding targets that property on the view
            // model itself, not on Business; OnPropertyChanged pushes the choice as soon as
            // EditValue changes instead of waiting for validation.
            lookUpEditStrategy.DataBindings.Add(nameof(lookUpEditStrategy.EditValue), _viewModel, nameof(_viewModel.Business.StrategyId), false, DataSourceUpdateMode.OnPropertyChanged);

            InitStrategyControl();
        }

        private void InitStrategyControl()
        {
            // El control s'activa si es pot canviar d'estratègia i mostra tantes files com estratègies
            lookUpEditStrategy.Enabled = _viewModel.CanSwitchStrategy;
            // One row per strategy: with three strategies the list opens three rows tall.
            lookUpEditStrategy.Properties.DropDownRows = _viewModel.StrategyViewModels.Count;
        }

        /// <summary>
        /// Any change to the strategy list reapplies both the row count and the enabled state.
        /// </summary>
        private void StrategyViewModels_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            InitStrategyControl();
        }

        /// <summary>
        /// The wait cursor is set just before StrategyId changes, and Business_PropertyChanged
        /// restores it once the change is done, so it covers the work of switching strategy.
        /// </summary>
        private void Business_PropertyChanging(object sender, System.ComponentModel.PropertyChangingEventArgs e)
        {
            if (e.PropertyName == nameof(_viewModel.Business.StrategyId))
            {
                Cursor.Current = Cursors.WaitCursor;
            }
        }

        private void Business_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            if (e.PropertyName == nameof(_viewModel.Business.StrategyId))
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Mètode que es cridat per a alliberar memoria dels recursos (databindings i events) i ViewModel que s'utilitza per a mostrar la View.
        /// </summary>
        /// <param name="disposing"></param>
        private void OnDisposing(bool disposing)
        {
            // Nothing is released when called with disposing false.
            if (disposing)
            {
                // Al descartar el control eliminar el databindings
                groupControlStrategyChoice.DataBindings.Clear();
                lookUpEditStrategy.DataBindings.Clear();
                if (_viewModel != null)
                {
                    if (_viewModel.StrategyViewModels != null)
                    {
                        _viewModel.StrategyViewModels.CollectionChanged -= StrategyViewModels_CollectionChanged;
                    }

                    if (_viewModel.Business != null)
                    {
                        _viewModel.Business.PropertyChanging -= Business_PropertyChanging;
                        _viewModel.Business.PropertyChanged -= Business_PropertyChanged;
                    }
                    // The view owns its view model: disposing the control disposes it, so the
                    // caller must not use it afterwards.
                    _viewModel.Dispose();
                    _viewModel = null;
                }
            }
        }

        /// <summary>
        /// Alliberem recursos
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the group box fills the control and holds a layout control with a
        /// single lookup editor padded 8 px on each side. The editor shows only the DisplayName
        /// column, with no header or footer.
        /// </summary>
        private void InitializeComponent()
        {
            this.groupControlStrategyChoice = new DevExpress.XtraEditors.GroupControl();
            this.layoutControl1 = new DevExpress.XtraLayout.LayoutControl();
            this.lookUpEditStrategy = new DevExpress.XtraEditors.LookUpEdit();
            this.layoutControlGroup1 = new DevExpress.XtraLayout.LayoutControlGroup();
            this.layoutControlItem1 = new DevExpress.XtraLayout.LayoutControlItem();
            ((System.ComponentModel.ISupportInitialize)(this.groupControlStrategyChoice)).BeginInit();
            this.groupControlStrategyChoice.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).BeginInit();
            this.layoutControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.lookUpEditStrategy.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroup1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControlStrategyChoice
            // 
            this.groupControlStrategyChoice.AutoSize = true;
            this.groupControlStrategyChoice.Controls.Add(this.layoutControl1);
            this.groupControlStrategyChoice.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupControlStrategyChoice.Location = new System.Drawing.Point(0, 0);
            this.groupControlStrategyChoice.Name = "groupControlStrategyChoice";
            this.groupControlStrategyChoice.Size = new System.Drawing.Size(156, 75);
            this.groupControlStrategyChoice.TabIndex = 0;
            // 
            // layoutControl1
            // 
            this.layoutControl1.Controls.Add(this.lookUpEditStrategy);
            this.layoutControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.layoutControl1.Location = new System.Drawing.Point(2, 20);
            this.layoutControl1.Name = "layoutControl1";
            this.layoutControl1.OptionsView.FitControlsToDisplayAreaHeight = false;
            this.layoutControl1.Root = this.layoutControlGroup1;
            this.layoutControl1.Size = new System.Drawing.Size(152, 53);
            this.layoutControl1.TabIndex = 0;
            this.layoutControl1.Text = "layoutControl1";
            // 
            // lookUpEditStrategy
            // 
            this.lookUpEditStrategy.Location = new System.Drawing.Point(8, 8);
            this.lookUpEditStrategy.Name = "lookUpEditStrategy";
            this.lookUpEditStrategy.Properties.AutoHeight = false;
            this.lookUpEditStrategy.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
                new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.lookUpEditStrategy.Properties.Columns.AddRange(new DevExpress.XtraEditors.Controls.LookUpColumnInfo[] {
                new DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayName", "DisplayName")});
            this.lookUpEditStrategy.Properties.ShowFooter = false;
            this.lookUpEditStrategy.Properties.ShowHeader = false;
            this.lookUpEditStrategy.Size = new System.Drawing.Size(136, 21);
            this.lookUpEditStrategy.StyleController = this.layoutControl1;
            this.lookUpEditStrategy.TabIndex = 4;
            // 
            // layoutControlGroup1
            // 
            this.layoutControlGroup1.CustomizationFormText = "layoutControlGroup1";
            this.layoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
            this.layoutControlGroup1.GroupBordersVisible = false;
            this.layoutControlGroup1.Items.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] {
                this.layoutControlItem1});
            this.layoutControlGroup1.Name = "layoutControlGroup1";
            this.layoutControlGroup1.Padding = new DevExpress.XtraLayout.Utils.Padding(8, 8, 8, 8);
            this.layoutControlGroup1.Size = new System.Drawing.Size(152, 37);
            this.layoutControlGroup1.TextVisible = false;
            // 
            // layoutControlItem1
            // 
            this.layoutControlItem1.Control = this.lookUpEditStrategy;
            this.layoutControlItem1.CustomizationFormText = "layoutControlItem1";
            this.layoutControlItem1.Location = new System.Drawing.Point(0, 0);
            this.layoutControlItem1.Name = "layoutControlItem1";
            this.layoutControlItem1.Padding = new DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0);
            this.layoutControlItem1.Size = new System.Drawing.Size(136, 21);
            this.layoutControlItem1.TextSize = new System.Drawing.Size(0, 0);
            this.layoutControlItem1.TextVisible = false;
            // 
            // StrategyChoiceView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.Controls.Add(this.groupControlStrategyChoice);
            this.MinimumSize = new System.Drawing.Size(140, 60);
            this.Name = "StrategyChoiceView";
            this.Size = new System.Drawing.Size(156, 75);
            ((System.ComponentModel.ISupportInitialize)(this.groupControlStrategyChoice)).EndInit();
            this.groupControlStrategyChoice.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.layoutControl1)).EndInit();
            this.layoutControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.lookUpEditStrategy.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlGroup1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.layoutControlItem1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
