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
    /// View que mostra una llista de propietats relacionada amb una plantilla de propietats. <see cref="TechnicalPropertySetViewModel"/>.
    /// </summary>
    public class TechnicalPropertySetView : XtraUserControl
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(TechnicalPropertySetView).FullName);

        private TechnicalPropertySetViewModel _viewModel;

        private BindingSource _source;

        private System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.GroupControl groupControlTechnicalPropertySet;
        private System.Windows.Forms.BindingSource technicalPropertySetViewModelBindingSource;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanelTechnicalPropertySet;

        /// <summary>
        /// Mida agafada del GroupControl en el que s'inclou la llista de propietats.
        /// </summary>
        public Size SizeTechPropSetGroup => groupControlTechnicalPropertySet.Size;

        /// <summary>
        /// Constructor sense paràmetres, puja el component que inclou les views amb la llista de propietats.
        /// </summary>
        public TechnicalPropertySetView()
        {
            InitializeComponent();
            if (components == null)
                components = new System.ComponentModel.Container();
            components.Add(new DisposerComponent(OnDisposing));
        }

        /// <summary>
        /// Constructor amb paràmetres. <see cref="TechnicalPropertySetViewModel"/>
        /// </summary>
        /// <param name="viewModel"></param>
        public TechnicalPropertySetView(TechnicalPropertySetViewModel viewModel) : this()
        {
            SetViewModel(viewModel);
        }

        /// <summary>
        /// Funció que es crida per a assiganr la ViewModel que és utilitzada per a mostrar aquesta View.
        /// La ViewModel s'utilitza per a assignar quina plantilla de propietats establirà cada view individual <see cref="TechnicalPropertyViewModel"/>
        /// Si la View que es mostra és només de lectura la view tindrà l'aspecte de lectura, si no la view tindrà un aspecte que podrà editar-se.
        /// </summary>
        /// <param name="viewModel">ViewModel que inclou una llista de views de propietats</param>
        public void SetViewModel(TechnicalPropertySetViewModel viewModel)
        {
            // The previous binding source and view model are disposed before the new one is
            // attached, because this view owns both.
            _source?.Dispose();
            if (_viewModel != null)
            {
                _viewModel.TechnicalPropertyViewModels.CollectionChanged -= TechnicalPropertyViewModels_CollectionChanged;
                _viewModel.Dispose();
            }

            _viewModel = viewModel;

            _viewModel.TechnicalPropertyViewModels.CollectionChanged += TechnicalPropertyViewModels_CollectionChanged;

            // A fresh BindingSource wraps the view model, and all bindings below go through it
            // rather than binding to the view model directly.
            _source = new BindingSource { DataSource = _viewModel };

            DataBindings.Clear();
            // Visible of the control follows the Visible property of the view model, so a hidden
            // set takes no room in the parent layout.
            DataBindings.Add(nameof(Visible), _source, nameof(Visible), false, DefaultDataSourceUpdateMode.Default);

            groupControlTechnicalPropertySet.DataBindings.Clear();
            groupControlTechnicalPropertySet.DataBindings.Add(nameof(groupControlTechnicalPropertySet.Text), _source, nameof(_viewModel.Name), false,
                DefaultDataSourceUpdateMode.Default);

            // Esborrem les views de propietats ja existents en el control
            while (flowLayoutPanelTechnicalPropertySet.Controls.Count > 0)
                flowLayoutPanelTechnicalPropertySet.Controls[0].Dispose();
            flowLayoutPanelTechnicalPropertySet.Controls.Clear();
            // Recorrem les ViewModels de les Views de propietats i generem una view depenent de si és un propietat readonly o no. <see cref="TechnicalPropertyViewModel"/>
            foreach (var vm in _viewModel.TechnicalPropertyViewModels)
            {
                // Every property view gets the set's minimum label width so the names line up in
                // one column across the group.
                vm.LabelSizeMin = _viewModel.LabelSizeMin;
                switch (vm.Mode)
                {
                    case Common.Enums.TechnicalPropertyMode.Write:
                    case Common.Enums.TechnicalPropertyMode.WriteNumeric:
                        // Writable properties with predefined choices get a choice list; without
                        // choices they get a free edit field.
                        if (vm.ValueChoices.Count > 0)
                        {
                            flowLayoutPanelTechnicalPropertySet.Controls.Add(new TechnicalPropertyChoiceView(vm));
                        }
                        else
                        {
                            flowLayoutPanelTechnicalPropertySet.Controls.Add(new TechnicalPropertyView(vm));
                        }
                        break;
                    // Blocked writable properties are shown with the same read-only view as Read
                    // properties.
                    case Common.Enums.TechnicalPropertyMode.WriteBlocked:
                        flowLayoutPanelTechnicalPropertySet.Controls.Add(new TechnicalPropertyViewReadonly(vm));
                        break;
                    case Common.Enums.TechnicalPropertyMode.Read:
                        flowLayoutPanelTechnicalPropertySet.Controls.Add(new TechnicalPropertyViewReadonly(vm));
                        break;
                    default:
                        // Any mode not handled above stops building the set instead of leaving the
                        // property out silently.
                        throw new NotSupportedException();
                }
            }

            // A read-only set disables the whole control, which also disables every child property
            // view.
            Enabled = !_viewModel.ReadOnly;
        }

        /// <summary>
        /// When the collection changes, every property view is rebuilt, and TechnicalPropertyView
        /// is used for all of them regardless of mode or choices.
        /// </summary>
        private void TechnicalPropertyViewModels_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        { 
            Log.Debug("{0}", Enum.GetName(typeof(NotifyCollectionChangedAction), e.Action));
            // Each property view disposes its view model, so only a reset, which leaves none of
            // them in the set, disposes the old views; other changes hand them to the new views.
            if (e.Action == NotifyCollectionChangedAction.Reset)
                while (flowLayoutPanelTechnicalPropertySet.Controls.Count > 0)
                    flowLayoutPanelTechnicalPropertySet.Controls[0].Dispose();
            flowLayoutPanelTechnicalPropertySet.Controls.Clear();
            foreach (var item in _viewModel.TechnicalPropertyViewModels)
            {
                flowLayoutPanelTechnicalPropertySet.Controls.Add(new TechnicalPropertyView(item));
            }
        }

        /// <summary>
        /// Mètode que es cridat per a alliberar memoria dels recursos (databindings i events) i ViewModel que s'utilitza per a mostrar la View.
        /// </summary>
        /// <param name="disposing"></param>
        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                // The view model is disposed before its binding source; both are set to null so a
                // later call finds nothing to release.
                if (_viewModel != null)
                {
                    _viewModel.TechnicalPropertyViewModels.CollectionChanged -= TechnicalPropertyViewModels_CollectionChanged;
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupControlTechnicalPropertySet = new DevExpress.XtraEditors.GroupControl();
            this.flowLayoutPanelTechnicalPropertySet = new System.Windows.Forms.FlowLayoutPanel();
            this.technicalPropertySetViewModelBindingSource = new System.Windows.Forms.BindingSource(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.groupControlTechnicalPropertySet)).BeginInit();
            this.groupControlTechnicalPropertySet.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.technicalPropertySetViewModelBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControlTechnicalPropertySet
            // 
            this.groupControlTechnicalPropertySet.AutoSize = true;
            this.groupControlTechnicalPropertySet.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.groupControlTechnicalPropertySet.Controls.Add(this.flowLayoutPanelTechnicalPropertySet);
            this.groupControlTechnicalPropertySet.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupControlTechnicalPropertySet.Location = new System.Drawing.Point(0, 0);
            this.groupControlTechnicalPropertySet.Name = "groupControlTechnicalPropertySet";
            this.groupControlTechnicalPropertySet.Size = new System.Drawing.Size(485, 258);
            this.groupControlTechnicalPropertySet.TabIndex = 0;
            // 
            // flowLayoutPanelTechnicalPropertySet
            // 
            this.flowLayoutPanelTechnicalPropertySet.AutoSize = true;
            this.flowLayoutPanelTechnicalPropertySet.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanelTechnicalPropertySet.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayoutPanelTechnicalPropertySet.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowLayoutPanelTechnicalPropertySet.Location = new System.Drawing.Point(2, 21);
            this.flowLayoutPanelTechnicalPropertySet.Name = "flowLayoutPanelTechnicalPropertySet";
            this.flowLayoutPanelTechnicalPropertySet.Size = new System.Drawing.Size(481, 235);
            this.flowLayoutPanelTechnicalPropertySet.TabIndex = 0;
            this.flowLayoutPanelTechnicalPropertySet.WrapContents = false;
            // 
            // technicalPropertySetViewModelBindingSource
            // 
            this.technicalPropertySetViewModelBindingSource.DataSource = typeof(CYSADEX.Presentation.Product.ViewModels.TechnicalPropertySetViewModel);
            // 
            // TechnicalPropertySetView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.Controls.Add(this.groupControlTechnicalPropertySet);
            this.Name = "TechnicalPropertySetView";
            this.Size = new System.Drawing.Size(485, 258);
            ((System.ComponentModel.ISupportInitialize)(this.groupControlTechnicalPropertySet)).EndInit();
            this.groupControlTechnicalPropertySet.ResumeLayout(false);
            this.groupControlTechnicalPropertySet.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.technicalPropertySetViewModelBindingSource)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
