/*
 * Shows one technical property as a single row: a name label, a numeric text editor, a unit label
 * and a range label, all bound through one BindingSource to a TechnicalPropertyViewModel.
 * SetViewModel applies the model's number format as the editor mask, binds the controls, fixes the
 * name label width and then subscribes to the model's change events. After that, a Value change
 * shows a wait cursor until it completes, and a DisplayValueFormat change applies the mask again.
 * The view owns the model and disposes it when a new one is set or when the component container is
 * disposed.
 */
using System;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Windows.Forms;
using Controls;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Mask;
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
    /// This user control is a view for a tech prop.
    /// </summary>
    public class TechnicalPropertyView : XtraUserControl
    {
        #region Constants and Fields

        private static readonly ILogger Log = LogManager.GetLogger(typeof(TechnicalPropertyView).FullName);
        /// <summary>
        /// Owned by this view: disposed when replaced in SetViewModel, or disposed and cleared in
        /// OnDisposing.
        /// </summary>
        private TechnicalPropertyViewModel _viewModel;
        private BindingSource _source;
        private SizeF _sizeMin;
        #endregion Constants and Fields

        #region Constructors

        /// <summary>
        /// Initializes the instance.
        /// </summary>
        public TechnicalPropertyView() 
            : base()
        {
            InitializeComponent();
            if (components == null)
            {
                components = new Container();
            }
            // Ties OnDisposing to the component container that Dispose releases, so the model and
            // binding source go with the control.
            components.Add(new DisposerComponent(OnDisposing));

            _viewModel = null;
            _source = null;
            _sizeMin = SizeF.Empty;
        }

        /// <summary>
        /// Initializes this instance with value from the viewModel.
        /// </summary>
        /// <param name="viewModel">the technical property view model</param>
        public TechnicalPropertyView(TechnicalPropertyViewModel viewModel) 
            : this()
        {
            SetViewModel(viewModel);
        }
        #endregion Constructors

        #region Properties

        /// <summary>
        /// Size of the inner four-column table, which grows and shrinks with its content.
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
            // Shows the wait cursor from the start of a Value change until
            // ViewModel_PropertyChanged reports that the change is done.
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
            if (e.PropertyName == "Value")
            {
                Cursor.Current = Cursors.Default;
            }
            else if (e.PropertyName == "DisplayValueFormat")
            {
                // Applies the edit mask again so the editor follows a format the model changes at
                // run time.
                UpdateInputFormat();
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
            // The old model is unsubscribed before it is disposed, so it cannot call back into
            // this view.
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
            _viewModel = viewModel;
            _source = new BindingSource
            {
                DataSource = _viewModel
            };
            _sizeMin = new SizeF();
            // The new model must not be null, because UpdateInputFormat reads its
            // DisplayValueFormat right away.
            UpdateInputFormat();
            InitDataBinding();
            SetLabelTextSize();
            // Handlers are attached last, so only changes made after setup reach them.
            _viewModel.PropertyChanging += ViewModel_PropertyChanging;
            _viewModel.PropertyChanged += ViewModel_PropertyChanged;
        }

        /// <summary>
        /// Set up the data binding with the technical property
        /// </summary>
        private void InitDataBinding()
        {
            // Each binding is cleared before it is added, so calling this again for a new model
            // leaves one binding per control property.
            txLabelName.DataBindings.Clear();
            txLabelName.DataBindings.Add("Text", _source, "DisplayLabelText", false, DefaultDataSourceUpdateMode.Default);

            textEditValue.DataBindings.Clear();
            textEditValue.DataBindings.Add("EditValue", _source, "Value", false, DefaultDataSourceUpdateMode.Default);
            // With the mouse wheel off, scrolling over the row cannot change the number.
            textEditValue.Properties.AllowMouseWheel = false;

            labelRange.DataBindings.Clear();
            labelRange.DataBindings.Add("Text", _source, "ValueRange", false, DefaultDataSourceUpdateMode.Default);

            labelUnit.DataBindings.Clear();
            labelUnit.DataBindings.Add("Text", _source, "DisplayUnit", false, DefaultDataSourceUpdateMode.Default);

            // find error handler using _source as DataSource, and controller as Container (of the user control).
            dxErrorProvider1.DataSource = _source;
            dxErrorProvider1.ContainerControl = this;
        }

        /// <summary>
        /// Applies the view model's display value format as the numeric edit mask.
        /// </summary>
        private void UpdateInputFormat()
        {
            textEditValue.Properties.DisplayFormat.FormatType = FormatType.Numeric;

            // update mask and editor
            textEditValue.Properties.Mask.MaskType = MaskType.Numeric;
            // The model's DisplayValueFormat becomes the numeric mask, and UseMaskAsDisplayFormat
            // shows the same format when the editor is not focused, so typed and displayed numbers
            // match.
            textEditValue.Properties.Mask.EditMask = _viewModel.DisplayValueFormat;
            textEditValue.Properties.Mask.UseMaskAsDisplayFormat = true;
            textEditValue.Properties.Mask.ShowPlaceHolders = false;
        }

        /// <summary>
        /// Fixes the label width to LabelSizeMin.Width rounded up (87.2 becomes 88) by setting it
        /// as both minimum and maximum; the height limits come from the current maximum size.
        /// </summary>
        private void SetLabelTextSize()
        {
            var sz = txLabelName.MaximumSize;
            sz.Width = ((int)Math.Ceiling(_viewModel.LabelSizeMin.Width));
            txLabelName.MaximumSize = sz;
            txLabelName.MinimumSize = sz;
        }

        /// <summary>
        /// Call back from the disposer component when the container is disposed.
        /// </summary>
        /// <param name="disposing"></param>
        private void OnDisposing(bool disposing)
        {
            // Releases the model and source only when disposing is true, and clearing the fields
            // makes a repeated call do nothing.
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
        }

        #endregion Private Methods

        #region Public Methods

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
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
        private TextEdit textEditValue;
        private LabelControl labelRange;
        private txLabel txLabelName;
        private LabelControl labelUnit;

        /// <summary>
        /// Lays out one row in four columns: the name, the value editor (150 wide), the unit (50
        /// wide) and the range, with the outer two columns sized to their content.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            this.technicalPropertyViewLayout = new TableLayoutPanel();
            this.textEditValue = new TextEdit();
            this.txLabelName = new txLabel();
            this.labelRange = new LabelControl();
            this.labelUnit = new LabelControl();
            ((ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            this.technicalPropertyViewLayout.SuspendLayout();
            ((ISupportInitialize)(this.textEditValue.Properties)).BeginInit();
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
            this.technicalPropertyViewLayout.Controls.Add(this.textEditValue, 1, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.txLabelName, 0, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.labelRange, 3, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.labelUnit, 2, 0);
            this.technicalPropertyViewLayout.Dock = DockStyle.Fill;
            this.technicalPropertyViewLayout.Location = new Point(0, 0);
            this.technicalPropertyViewLayout.Name = "technicalPropertyViewLayout";
            this.technicalPropertyViewLayout.RowCount = 1;
            this.technicalPropertyViewLayout.RowStyles.Add(new RowStyle());
            this.technicalPropertyViewLayout.Size = new Size(366, 27);
            this.technicalPropertyViewLayout.TabIndex = 1;
            // 
            // textEditValue
            // 
            this.textEditValue.Dock = DockStyle.Fill;
            this.textEditValue.Location = new Point(49, 3);
            this.textEditValue.Name = "textEditValue";
            this.textEditValue.Properties.Appearance.Options.UseTextOptions = true;
            this.textEditValue.Properties.Appearance.TextOptions.HAlignment = HorzAlignment.Far;
            this.textEditValue.Properties.DisplayFormat.FormatType = FormatType.Numeric;
            this.textEditValue.Properties.EditFormat.FormatType = FormatType.Numeric;
            this.textEditValue.Properties.Mask.MaskType = MaskType.Numeric;
            this.textEditValue.Properties.Mask.ShowPlaceHolders = false;
            this.textEditValue.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.textEditValue.Properties.ShowNullValuePromptWhenFocused = true;
            this.textEditValue.Properties.ValidateOnEnterKey = true;
            this.textEditValue.Size = new Size(144, 20);
            this.textEditValue.TabIndex = 1;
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
            // TechnicalPropertyView
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.technicalPropertyViewLayout);
            this.Margin = new Padding(1);
            this.MinimumSize = new Size(366, 27);
            this.Name = "TechnicalPropertyView";
            this.Size = new Size(366, 27);
            ((ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            this.technicalPropertyViewLayout.ResumeLayout(false);
            this.technicalPropertyViewLayout.PerformLayout();
            ((ISupportInitialize)(this.textEditValue.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion Component Designer generated code
    }
}
