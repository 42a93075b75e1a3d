/*
 * Shows one technical property as a single row: a name label, a drop-down of allowed values, a
 * unit label and a range label, all bound through one BindingSource to a
 * TechnicalPropertyViewModel. SetViewModel must run before the drop-down works, because it swaps
 * in the model, builds the bindings, fixes the name label width and then subscribes to the model's
 * change events. After that, the model's change notifications show a wait cursor while Value
 * changes and reload the drop-down list when Values changes. The view owns the model it is given
 * and disposes it when a new one is set or when the control's component container is disposed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Controls;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using CYSADEX.Core.Forms;
using CYSADEX.Presentation.Product;
using CYSADEX.Presentation.Product.ViewModels;
using NLog;
using Cursor = System.Windows.Forms.Cursor;
using Cursors = System.Windows.Forms.Cursors;

namespace CYSADEX.Presentation.Win.Views
{
    /// <summary>
    /// This user control is a view for a product technical property.
    /// </summary>
    public class TechnicalPropertyChoiceView : DevExpress.XtraEditors.XtraUserControl
    {
        #region Constants and Fields

        /// <summary>
        /// Every method guards its trace and error calls with these level checks, so the reflection
        /// lookup of the method name only runs when that level is enabled.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(TechnicalPropertyChoiceView).FullName);
        private static readonly string LogTypeName = "TechnicalPropertyChoiceView";
        /// <summary>
        /// Owned by this view: SetViewModel disposes it when a new model is set, and OnDisposing
        /// disposes it and clears the field.
        /// </summary>
        private TechnicalPropertyViewModel _viewModel;
        /// <summary>
        /// Wraps _viewModel, and every control binding and the error provider read through it, so
        /// it is recreated each time the model is replaced.
        /// </summary>
        private BindingSource _source;
        private SizeF _sizeMin;

        #endregion Constants and Fields

        #region Constructors

        /// <summary>
        /// Initializes the instance.
        /// </summary>
        public TechnicalPropertyChoiceView() 
        {
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: ENTER", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
            InitializeComponent();
            if (components == null)
            {
                components = new Container();
            }
            // Registers OnDisposing with the component container, so disposing that container in
            // Dispose also releases the view model and binding source.
            components.Add(new DisposerComponent(OnDisposing));

            _viewModel = null;
            _source = null;
            _sizeMin = SizeF.Empty;
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: EXIT", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
        }

        /// <summary>
        /// Initializes this instance with value from the viewModel.
        /// </summary>
        /// <param name="viewModel">the technical property view model</param>
        public TechnicalPropertyChoiceView(TechnicalPropertyViewModel viewModel) 
            : this() 
        {
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: ENTER", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }

            SetViewModel(viewModel);
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: EXIT", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
        }
        #endregion Constructors

        #region Properties
        /// <summary>
        /// Current size of the inner four-column table, which grows and shrinks with its content,
        /// so a caller can read the row's laid-out size.
        /// </summary>
        public Size SizeTechPropGroup => technicalPropertyViewLayout.Size;

        #endregion Properties

        #region Event Handlers

        /// <summary>
        /// Called when view model property change is about to happen.
        /// </summary> 
        /// <param name="sender">event sender is the view model</param>
        /// <param name="e">event arguments include property name</param>
        private void ViewModel_PropertyChanging(object sender, PropertyChangingEventArgs e)
        {
            // Shows a wait cursor while a new Value is being applied, and
            // ViewModel_PropertyChanged restores the default cursor once the change is reported.
            if (e.PropertyName == "Value")
            {
                Cursor.Current = Cursors.WaitCursor;
            }
        }

        /// <summary>
        /// Called when view model property has changed.
        /// </summary>
        /// <param name="sender">event sender is the view model</param>
        /// <param name="e">event arguments include property name</param>
        private void ViewModel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Any other property name is ignored, and a new Values list rebuilds the drop-down's
            // data source and value binding.
            if (e.PropertyName == "Value")
            {
                Cursor.Current = Cursors.Default;
            }
            else if (e.PropertyName == "DisplayValueFormat")
            {
                UpdateInputFormat();
            }
            else if (e.PropertyName == "Values")
            {
                UpdateChoices();
            }
        }
        #endregion Event Handlers

        #region Private Methods

        /// <summary>
        /// Update our view model and data binding
        /// to reflect a new technical property.
        /// </summary>
        /// <param name="viewModel">the viewModel to set</param>
        public void SetViewModel(TechnicalPropertyViewModel viewModel)
        {
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: ENTER", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }

            // The old source and model are released before the new ones are attached, and the old
            // model is unsubscribed first so it can no longer call back into this view.
            if (_source != null)
            {
                _source.Dispose();
            }
            if (_viewModel != null)
            {
                _viewModel.PropertyChanging -= ViewModel_PropertyChanging;
                _viewModel.PropertyChanged -= ViewModel_PropertyChanged;
                _viewModel.Dispose();
            }
            // The new model must not be null, because InitDataBinding calls UpdateChoices, which
            // throws NullReferenceException when no model is set.
            _viewModel = viewModel;
            _source = new BindingSource
            {
                DataSource = _viewModel
            };
            _sizeMin = new SizeF();
            UpdateInputFormat();
            InitDataBinding();
            SetLabelTextSize();
            // Handlers are attached only after all bindings exist, so they react only to changes
            // made after this call.
            _viewModel.PropertyChanging += ViewModel_PropertyChanging;
            _viewModel.PropertyChanged += ViewModel_PropertyChanged;
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: EXIT", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
        }

        /// <summary>
        /// Set up the data binding with the technical property
        /// </summary>
        private void InitDataBinding()
        {
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: ENTER", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }

            try
            {
                txLabelName.DataBindings.Clear();
                // Each binding is cleared before it is added, so repeated calls with a new model
                // leave exactly one binding per control property.
                txLabelName.DataBindings.Add("Text", _source, "DisplayLabelText", false, DefaultDataSourceUpdateMode.Default);

                // The drop-down stores the Key of the chosen item in EditValue and shows its
                // DisplayText; the Key column is added as hidden, so the popup lists display texts
                // only.
                lookUpEditValue.Properties.DisplayMember = "DisplayText";
                lookUpEditValue.Properties.ValueMember = "Key";
                lookUpEditValue.Properties.Columns.Clear();
                lookUpEditValue.Properties.Columns.Add(new LookUpColumnInfo("Key", "Key", 20, FormatType.None, "", false, HorzAlignment.Near));
                lookUpEditValue.Properties.Columns.Add(new LookUpColumnInfo("DisplayText", "DisplayText", 100, FormatType.None, "", true, HorzAlignment.Near));
                lookUpEditValue.Properties.BestFitMode = BestFitMode.BestFitResizePopup;
                // With the mouse wheel off, scrolling over the row cannot change the selected
                // value.
                lookUpEditValue.Properties.AllowMouseWheel = false;

                // Fills the list and binds EditValue to Value; it throws if ValueChoices is null,
                // and the catch below logs the error and rethrows it.
                UpdateChoices();

                labelRange.DataBindings.Clear();
                labelRange.DataBindings.Add("Text", _source, "ValueRange", false, DefaultDataSourceUpdateMode.Default);

                labelUnit.DataBindings.Clear();
                labelUnit.DataBindings.Add("Text", _source, "DisplayUnit", false, DefaultDataSourceUpdateMode.Default);

                // find error handler using _source as DataSource, and controller as Container (of the user control).
                dxErrorProvider1.DataSource = _source;
                dxErrorProvider1.ContainerControl = this;
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }
                // Rethrowing after logging passes the failure on to SetViewModel's caller.
                throw;
            }
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: EXIT", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
        }

        /// <summary>
        /// Points the drop-down at the model's current choices and rebuilds its value binding;
        /// InitDataBinding calls it, and so does a Values change. It throws if the model is null or
        /// disposed, if ValueChoices is null, or if there is no binding source.
        /// </summary>
        private void UpdateChoices()
        {
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: ENTER", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }

            if (_viewModel == null)
            {
                throw new NullReferenceException("_viewModel is null.");
            }
            if (_viewModel.Disposed)
            {
                throw new ObjectDisposedException("_viewModel");
            }
            if (_viewModel.ValueChoices == null)
            {
                throw new NullReferenceException("ValueChoices is null.");
            }
            if (_source == null)
            {
                throw new NullReferenceException("_source is null.");
            }

            try
            {
                lookUpEditValue.Properties.DataSource = _viewModel.ValueChoices;
                // Gives the popup one row per choice, so the whole list shows without scrolling.
                // The drop button is enabled only when there are at least two choices; with one
                // choice or none there is nothing to pick.
                lookUpEditValue.Properties.DropDownRows = _viewModel.ValueChoices.Count;
                lookUpEditValue.Properties.Buttons[0].Enabled = _viewModel.ValueChoices.Count > 1;
                // The EditValue binding is rebuilt after the list is replaced. OnPropertyChanged
                // writes a picked key to the model's Value as soon as the selection changes, which
                // sets off the cursor handlers.
                lookUpEditValue.DataBindings.Clear();
                lookUpEditValue.DataBindings.Add("EditValue", _source, "Value", false, DataSourceUpdateMode.OnPropertyChanged);
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex);
                }
                throw;
            }
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: EXIT", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
        }

        private void UpdateInputFormat()
        {
        }

        /// <summary>
        /// Fixes the name label width to the model's LabelSizeMin width rounded up, by using it as
        /// both the maximum and the minimum, while the height keeps the current maximum height.
        /// Example: width 87.2 with maximum size (0, 0) gives (88, 0) for both sizes, so the width
        /// is fixed at 88 and the height stays free.
        /// </summary>
        private void SetLabelTextSize()
        {
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: ENTER", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
            var sz = txLabelName.MaximumSize;
            sz.Width = ((int)Math.Ceiling(_viewModel.LabelSizeMin.Width));
            txLabelName.MaximumSize = sz;
            txLabelName.MinimumSize = sz;
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: EXIT", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
        }

        /// <summary>
        /// Call back from the disposer component when the container is disposed.
        /// </summary>
        /// <param name="disposing"></param>
        private void OnDisposing(bool disposing)
        {
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: ENTER", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
            // The model and source are released only when disposing is true, and the fields are
            // set to null so a second call does nothing.
            if (disposing)
            {
                if (_viewModel != null)
                {
                    _viewModel.PropertyChanging -= ViewModel_PropertyChanging;
                    _viewModel.PropertyChanged -= ViewModel_PropertyChanged;
                    _viewModel.Dispose();
                    _viewModel = null;
                }
                if (_source != null)
                {
                    _source.Dispose();
                    _source = null;
                }
            }
            if (Log.IsTraceEnabled)
            {
                Log.Trace("{0}.{1}: EXIT", LogTypeName, MethodBase.GetCurrentMethod().Name);
            }
        }

        #endregion Private Methods

        #region Public Methods

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components holds the designer's components and the DisposerComponent added in the
            // constructor, so disposing it is what reaches OnDisposing.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion Public Methods

        #region Component Designer generated code

        private IContainer components;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
        private TableLayoutPanel technicalPropertyViewLayout;
        private DevExpress.XtraEditors.LabelControl labelRange;
        private txLabel txLabelName;
        private DevExpress.XtraEditors.LabelControl labelUnit;
        private DevExpress.XtraEditors.LookUpEdit lookUpEditValue;

        /// <summary>
        /// Builds a one-row table with the name label, value drop-down, unit label and range label
        /// in columns 0 to 3; the drop-down and unit columns have fixed widths of 150 and 50, and
        /// the outer columns size to their content.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            this.technicalPropertyViewLayout = new TableLayoutPanel();
            this.txLabelName = new txLabel();
            this.labelRange = new DevExpress.XtraEditors.LabelControl();
            this.labelUnit = new DevExpress.XtraEditors.LabelControl();
            this.lookUpEditValue = new DevExpress.XtraEditors.LookUpEdit();
            ((ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            this.technicalPropertyViewLayout.SuspendLayout();
            ((ISupportInitialize)(this.lookUpEditValue.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // technicalPropertyViewLayout
            // 
            this.technicalPropertyViewLayout.AutoSize = true;
            this.technicalPropertyViewLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.technicalPropertyViewLayout.ColumnCount = 4;
            this.technicalPropertyViewLayout.ColumnStyles.Add(new ColumnStyle());
            this.technicalPropertyViewLayout.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            this.technicalPropertyViewLayout.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 50F));
            this.technicalPropertyViewLayout.ColumnStyles.Add(new ColumnStyle());
            this.technicalPropertyViewLayout.Controls.Add(this.txLabelName, 0, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.labelRange, 3, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.labelUnit, 2, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.lookUpEditValue, 1, 0);
            this.technicalPropertyViewLayout.Dock = DockStyle.Fill;
            this.technicalPropertyViewLayout.Location = new Point(0, 0);
            this.technicalPropertyViewLayout.Name = "technicalPropertyViewLayout";
            this.technicalPropertyViewLayout.RowCount = 1;
            this.technicalPropertyViewLayout.RowStyles.Add(new RowStyle());
            this.technicalPropertyViewLayout.Size = new Size(366, 27);
            this.technicalPropertyViewLayout.TabIndex = 1;
            // 
            // txLabelName
            // 
            this.txLabelName.AutoSize = true;
            this.txLabelName.Dock = DockStyle.Fill;
            this.txLabelName.Location = new Point(3, 6);
            this.txLabelName.Margin = new Padding(3, 6, 3, 3);
            this.txLabelName.MinimumSize = new Size(40, 0);
            this.txLabelName.Name = "txLabelName";
            this.txLabelName.Size = new Size(40, 18);
            this.txLabelName.TabIndex = 4;
            this.txLabelName.Text = "name";
            this.txLabelName.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // labelRange
            // 
            this.labelRange.Location = new Point(249, 6);
            this.labelRange.Margin = new Padding(3, 6, 3, 3);
            this.labelRange.Name = "labelRange";
            this.labelRange.Size = new Size(28, 13);
            this.labelRange.TabIndex = 2;
            this.labelRange.Text = "range";
            // 
            // labelUnit
            // 
            this.labelUnit.Location = new Point(199, 6);
            this.labelUnit.Margin = new Padding(3, 6, 3, 3);
            this.labelUnit.Name = "labelUnit";
            this.labelUnit.Size = new Size(18, 13);
            this.labelUnit.TabIndex = 3;
            this.labelUnit.Text = "unit";
            // 
            // lookUpEditValue
            // 
            this.lookUpEditValue.Dock = DockStyle.Fill;
            this.lookUpEditValue.Location = new Point(49, 3);
            this.lookUpEditValue.Name = "lookUpEditValue";
            this.lookUpEditValue.Properties.Appearance.Options.UseTextOptions = true;
            this.lookUpEditValue.Properties.Appearance.TextOptions.HAlignment = HorzAlignment.Far;
            this.lookUpEditValue.Properties.BestFitMode = BestFitMode.BestFitResizePopup;
            this.lookUpEditValue.Properties.Buttons.AddRange(new EditorButton[] {
                new EditorButton(ButtonPredefines.Combo)});
            this.lookUpEditValue.Properties.PopupSizeable = false;
            this.lookUpEditValue.Properties.ShowFooter = false;
            this.lookUpEditValue.Properties.ShowHeader = false;
            this.lookUpEditValue.Properties.ValidateOnEnterKey = true;
            this.lookUpEditValue.Size = new Size(144, 20);
            this.lookUpEditValue.TabIndex = 5;
            // 
            // TechnicalPropertyChoiceView
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.technicalPropertyViewLayout);
            this.Margin = new Padding(1);
            this.MinimumSize = new Size(366, 27);
            this.Name = "TechnicalPropertyChoiceView";
            this.Size = new Size(366, 27);
            ((ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            this.technicalPropertyViewLayout.ResumeLayout(false);
            this.technicalPropertyViewLayout.PerformLayout();
            ((ISupportInitialize)(this.lookUpEditValue.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion Component Designer generated code
    }
}
