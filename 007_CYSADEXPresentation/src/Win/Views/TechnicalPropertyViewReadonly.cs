/*
 * Shows one property as a read-only row of three labels, name, value and unit, bound through a
 * BindingSource to the view model's DisplayLabelText, DisplayValue and DisplayUnit. SetViewModel
 * disposes the previous source and view model, wraps the new one, rebuilds the bindings and then
 * fixes the name label's width from LabelSizeMin. The set view copies one LabelSizeMin into every
 * property view model, so names line up across rows. Disposing the control disposes both the view
 * model and the source.
 */
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using CYSADEX.Presentation.Win.Views;

namespace CYSADEX.Presentation.Win.Views
{
    using CYSADEX.Core.Forms;
    using CYSADEX.Presentation.Product;
    using CYSADEX.Presentation.Product.ViewModels;
    using NLog;

    /// <summary>
    /// View que es mostra per a propietats que només són de lectura. <see cref="TechnicalPropertyViewModel"/>.
    /// </summary>
    public class TechnicalPropertyViewReadonly : XtraUserControl
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(TechnicalPropertyViewReadonly).FullName);

        /// <summary>
        /// Disposed by this view in SetViewModel when replaced, and in OnDisposing.
        /// </summary>
        private TechnicalPropertyViewModel _viewModel;

        private BindingSource _source;

        private System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
        private System.Windows.Forms.TableLayoutPanel technicalPropertyViewLayout;
        private DevExpress.XtraEditors.LabelControl labelUnit;
        private DevExpress.XtraEditors.LabelControl labelValue;
        private Controls.txLabel txLabelName;

        /// <summary>
        /// Constructor sense paràmetres, puja el component que inclou les views amb les propietats.
        /// </summary>
        public TechnicalPropertyViewReadonly()
        {
            InitializeComponent();
            if (components == null)
                components = new System.ComponentModel.Container();
            // InitializeComponent already creates the container here, so the DisposerComponent
            // joins dxErrorProvider1 in it and is disposed with it by Dispose(bool).
            components.Add(new DisposerComponent(OnDisposing));
        }

        /// <summary>
        /// Constructor amb paràmetres. <see cref="TechnicalPropertyViewModel"/>
        /// </summary>
        /// <param name="viewModel">ViewModel amb les dades bàsiques per a la View.</param>
        public TechnicalPropertyViewReadonly(TechnicalPropertyViewModel viewModel) : this()
        {
            SetViewModel(viewModel);
        }

        /// <summary>
        /// Funció que es crida per a assiganr la ViewModel que és utilitzada per a mostrar aquesta View.
        /// Realitza el databindings de les dades necessàries.
        /// </summary>
        /// <param name="viewModel">ViewModel de la propietat</param>
        public void SetViewModel(TechnicalPropertyViewModel viewModel)
        {
            _source?.Dispose();
            // Any earlier view model is disposed before it is replaced, so each view model handed
            // in belongs to this view from then on.
            _viewModel?.Dispose();
            _viewModel = viewModel;

            _source = new BindingSource { DataSource = _viewModel };

            InitDataBinding();

            // Must run after _viewModel is assigned, because it reads LabelSizeMin from it.
            SetLabelTextSize();
        }

        private void InitDataBinding()
        {
            // Databinding del nom de la propietat
            txLabelName.DataBindings.Clear();
            txLabelName.DataBindings.Add(nameof(txLabelName.Text), _source, nameof(_viewModel.DisplayLabelText), false, DefaultDataSourceUpdateMode.Default);
            // Databinding del valor seleccionat de la propietat
            labelValue.DataBindings.Clear();
            labelValue.DataBindings.Add(nameof(labelValue.Text), _source, nameof(_viewModel.DisplayValue), false, DefaultDataSourceUpdateMode.Default);
            // Databinding de la unitat de la propietat
            labelUnit.DataBindings.Clear();
            labelUnit.DataBindings.Add(nameof(labelUnit.Text), _source, nameof(_viewModel.DisplayUnit), false, DefaultDataSourceUpdateMode.Default);
        }

        private void SetLabelTextSize()
        {
            var mSize = txLabelName.MaximumSize;
            // The width is rounded up and the height is kept from the existing maximum, which the
            // designer sets to 18. For a LabelSizeMin width of 120.3, both limits become 121 x 18,
            // which pins the name column's width.
            mSize.Width = (int)Math.Ceiling(_viewModel.LabelSizeMin.Width);
            txLabelName.MaximumSize = mSize;        //Assign the MaximumSize
            txLabelName.MinimumSize = mSize;
        }

        /// <summary>
        /// Mètode que es cridat per a alliberar memoria dels recursos i ViewModel que s'utilitza per a mostrar la View.
        /// </summary>
        /// <param name="disposing"></param>
        private void OnDisposing(bool disposing)
        {
            // Nothing is released when called with disposing false.
            if (disposing)
            {
                if (_viewModel != null)
                {
                    _viewModel.Dispose();
                    _viewModel = null;
                }

                _source?.Dispose();
                _source = null;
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
        /// Designer layout: a one-row table with four columns. The name column is auto-sized, the
        /// value column is 150 px and right-aligned, the unit column is 120 px, and the last 57 px
        /// column is left empty. The control is held at 22 px high and at least 350 px wide.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            this.technicalPropertyViewLayout = new System.Windows.Forms.TableLayoutPanel();
            this.labelValue = new DevExpress.XtraEditors.LabelControl();
            this.txLabelName = new Controls.txLabel();
            this.labelUnit = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            this.technicalPropertyViewLayout.SuspendLayout();
            this.SuspendLayout();
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // technicalPropertyViewLayout
            // 
            this.technicalPropertyViewLayout.AutoSize = true;
            this.technicalPropertyViewLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.technicalPropertyViewLayout.ColumnCount = 4;
            this.technicalPropertyViewLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.technicalPropertyViewLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150F));
            this.technicalPropertyViewLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120F));
            this.technicalPropertyViewLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 57F));
            this.technicalPropertyViewLayout.Controls.Add(this.labelValue, 1, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.txLabelName, 0, 0);
            this.technicalPropertyViewLayout.Controls.Add(this.labelUnit, 2, 0);
            this.technicalPropertyViewLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this.technicalPropertyViewLayout.Location = new System.Drawing.Point(0, 0);
            this.technicalPropertyViewLayout.Margin = new System.Windows.Forms.Padding(0);
            this.technicalPropertyViewLayout.Name = "technicalPropertyViewLayout";
            this.technicalPropertyViewLayout.RowCount = 1;
            this.technicalPropertyViewLayout.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.technicalPropertyViewLayout.Size = new System.Drawing.Size(366, 22);
            this.technicalPropertyViewLayout.TabIndex = 1;
            // 
            // labelValue
            // 
            this.labelValue.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.labelValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.labelValue.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelValue.Location = new System.Drawing.Point(42, 0);
            this.labelValue.Margin = new System.Windows.Forms.Padding(3, 0, 3, 3);
            this.labelValue.Name = "labelValue";
            this.labelValue.Size = new System.Drawing.Size(144, 21);
            this.labelValue.TabIndex = 4;
            this.labelValue.Text = "value";
            // 
            // txLabelName
            // 
            this.txLabelName.AutoSize = true;
            this.txLabelName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txLabelName.Location = new System.Drawing.Point(3, 4);
            this.txLabelName.Margin = new System.Windows.Forms.Padding(3, 4, 3, 3);
            this.txLabelName.MaximumSize = new System.Drawing.Size(0, 18);
            this.txLabelName.Name = "txLabelName";
            this.txLabelName.Size = new System.Drawing.Size(33, 17);
            this.txLabelName.TabIndex = 5;
            this.txLabelName.Text = "name";
            this.txLabelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelUnit
            // 
            this.labelUnit.Dock = System.Windows.Forms.DockStyle.Left;
            this.labelUnit.Location = new System.Drawing.Point(192, 4);
            this.labelUnit.Margin = new System.Windows.Forms.Padding(3, 4, 3, 3);
            this.labelUnit.Name = "labelUnit";
            this.labelUnit.Size = new System.Drawing.Size(18, 13);
            this.labelUnit.TabIndex = 3;
            this.labelUnit.Text = "unit";
            // 
            // TechnicalPropertyViewReadonly
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.technicalPropertyViewLayout);
            this.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.MaximumSize = new System.Drawing.Size(0, 22);
            this.MinimumSize = new System.Drawing.Size(350, 22);
            this.Name = "TechnicalPropertyViewReadonly";
            this.Size = new System.Drawing.Size(366, 22);
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            this.technicalPropertyViewLayout.ResumeLayout(false);
            this.technicalPropertyViewLayout.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
