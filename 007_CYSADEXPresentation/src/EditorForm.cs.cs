/*
 * Dialog that hosts any supplied control in a scrollable panel above Ok and Cancel buttons. Each
 * button carries a DialogResult, so a modal ShowDialog returns OK or Cancel, and both click
 * handlers also close the form. SelectedId is only stored here for callers to set and read.
 */
namespace CYSADEX.Presentation
{
    using DevExpress.XtraEditors;
    using System;
    using System.Windows.Forms;

    public class EditorForm : XtraForm
    {
        private Guid selectedId;
        private System.ComponentModel.IContainer components = null;
        private SimpleButton cmdOk;
        private SimpleButton cmdCancel;
        private XtraScrollableControl xtraScrollableControl1;

        public Guid SelectedId
        {
            get
            {
                return this.selectedId;
            }
            set
            {
                this.selectedId = value;
            }
        }

        public EditorForm()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// The view is docked to fill the panel after it is added, and a second call adds another
        /// filled view to the same panel.
        /// </summary>
        public void SetContent(Control view)
        {
            this.xtraScrollableControl1.Controls.Add(view);
            view.Dock = DockStyle.Fill;
        }

        private void cmdOk_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.cmdOk = new SimpleButton();
            this.cmdCancel = new SimpleButton();
            this.xtraScrollableControl1 = new XtraScrollableControl();
            base.SuspendLayout();
            this.cmdOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.cmdOk.DialogResult = DialogResult.OK;
            this.cmdOk.Location = new System.Drawing.Point(0xe2, 0x12b);
            this.cmdOk.Name = "cmdOk";
            this.cmdOk.Size = new System.Drawing.Size(0x4b, 0x17);
            this.cmdOk.TabIndex = 0;
            this.cmdOk.Text = "Ok";
            this.cmdOk.Click += new EventHandler(this.cmdOk_Click);
            this.cmdCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.cmdCancel.DialogResult = DialogResult.Cancel;
            this.cmdCancel.Location = new System.Drawing.Point(0x133, 0x12b);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(0x4b, 0x17);
            this.cmdCancel.TabIndex = 1;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.Click += new EventHandler(this.cmdCancel_Click);
            this.xtraScrollableControl1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.xtraScrollableControl1.Location = new System.Drawing.Point(12, 12);
            this.xtraScrollableControl1.Name = "xtraScrollableControl1";
            this.xtraScrollableControl1.Size = new System.Drawing.Size(0x172, 0x119);
            this.xtraScrollableControl1.TabIndex = 2;
            base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new System.Drawing.Size(0x18a, 0x14e);
            base.Controls.Add(this.xtraScrollableControl1);
            base.Controls.Add(this.cmdCancel);
            base.Controls.Add(this.cmdOk);
            base.Name = "EditorForm";
            this.Text = "TestEditForm";
            base.ResumeLayout(false);
        }
    }
}
