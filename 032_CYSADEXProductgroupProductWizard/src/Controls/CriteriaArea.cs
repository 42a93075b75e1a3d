/*
 * Builds a framed panel that hosts a DevExpress LayoutControl. At construction the control is
 * filled with one group captioned "Details", placed in a root group without borders and holding
 * three text editors, each captioned "Name". The constructor first runs the designer setup and
 * then adds the layout control, docked to fill. It then fills the layout inside a
 * BeginUpdate/EndUpdate pair and last switches on user painting with double buffering. OnResize
 * invalidates the control, so OnPaint redraws the border rectangle in BorderColor at the new size,
 * inset by the control's Margin.
 */
using DevExpress.XtraEditors;
using System.Windows.Forms;
using System.Drawing;
using DevExpress.XtraLayout;
using System.ComponentModel;

namespace CYSADEX.Productgroup.Product.Wizards.Controls
{
    public class CriteriaArea : XtraUserControl
    {
        public Image Image { get; set; }

        public override string Text { get; set; }

        private LayoutControl locMain;
        public CriteriaArea()
        {
            InitializeComponent();
            this.locMain = new LayoutControl();
            this.locMain.Dock = DockStyle.Fill;
            this.Controls.Add(this.locMain);
            this.BorderColor = System.Drawing.Color.DeepSkyBlue;
            this.AutoSize = true;

            // BeginUpdate holds back layout recalculation while items are added. The finally block
            // makes sure EndUpdate runs even if adding an item throws, so the layout control is
            // never left frozen.
            locMain.BeginUpdate();
            try
            {
                // Group without borders
                locMain.Root.GroupBordersVisible = false;

                // Group 1
                LayoutControlGroup Group1 = new LayoutControlGroup();
                Group1.Name = "GroupDetails";
                Group1.Text = "Details";

                // Layout items
                for (int i = 0; i < 3; i++)
                {
                    // AddItem creates an item inside Group1 and returns it, and each of the three
                    // passes attaches its own new TextEdit to that item.
                    LayoutControlItem li = Group1.AddItem();
                    var textEdit = new DevExpress.XtraEditors.TextEdit();
                    textEdit.Name = "TextEdit1";
                    li.Control = textEdit;
                    li.Text = "Name";
                }

                // add group to layout control
                locMain.Root.Add(Group1);
            }
            finally
            {
                locMain.EndUpdate();
            }


            this.DoubleBuffered = true;

                        // UserPaint together with AllPaintingInWmPaint sends all drawing through
                        // OnPaint in one step. UpdateStyles below applies the changed flags to the
                        // window.
                        base.SetStyle(ControlStyles.UserPaint |         
            ControlStyles.ResizeRedraw |         
            ControlStyles.AllPaintingInWmPaint |         
            ControlStyles.DoubleBuffer |         
            ControlStyles.OptimizedDoubleBuffer, true);


            base.UpdateStyles();
        }
        [Browsable(true)]
        public Color BorderColor { get; set; }


        protected override void OnResize(System.EventArgs e)
        {
            base.OnResize(e);
            this.Invalidate();
        }


        ToolTip toolTip = new ToolTip();

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);


            // The outline starts at Margin.Left/Margin.Top and is shrunk by the right and bottom
            // margin plus 3. For a 124x17 control with margins of 3 this gives a 118x11 rectangle
            // at (3,3). The pen is disposed after each paint.
            using (Pen borderPen = new Pen(BorderColor))
                e.Graphics.DrawRectangle(borderPen, new Rectangle(Margin.Left, Margin.Top, Width - (Margin.Right + 3), Height - (Margin.Bottom + 3)));
        }

        /// <summary>
        /// Releases the designer component container when managed state is disposed, then lets the
        /// base class dispose the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        private System.ComponentModel.IContainer components;
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.Name = "CriteriaArea";
            this.Padding = new System.Windows.Forms.Padding(1);
            this.Size = new System.Drawing.Size(124, 17);
            this.ResumeLayout(false);

        }
    }
}
