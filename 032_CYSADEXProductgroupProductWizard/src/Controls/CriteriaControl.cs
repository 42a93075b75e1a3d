/*
 * Shows one caption/value row made of two docked labels: lblCaption on the left and lblText
 * filling the rest, each with a tooltip that carries its full text. Property setters store the
 * value in a backing field and push it straight to the labels. Several setters write a label's
 * BackColor (Color, CaptionColor, LabelColor, Heighlight and HeighlightChechbox), so whichever of
 * them is set last decides the color. Clicks on either label are passed on through MyClick. The
 * labels are public fields, so callers can also change them directly.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace CYSADEX.Productgroup.Product.Wizards.Controls
{
    public class CriteriaControl : XtraUserControl
    {

        /// <summary>
        /// Raised for clicks on either label, and sender is the Label that was clicked, not this
        /// control.
        /// </summary>
        public event EventHandler<EventArgs> MyClick;

        public Image Image { get; set; }

        public override string Text { get; set; }



        public CriteriaControl()
        {
            InitializeComponent();

            this.DoubleBuffered = true;
            base.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer, true);
            base.UpdateStyles();
        }
        /// <summary>
        /// versteckt die Caption 
        /// </summary>
        private bool hideCaption;
        public bool HideCaption
        {
            get { return hideCaption; }
            set
            {
                hideCaption = value;
                lblCaption.Visible = !hideCaption;
            }
        }
        /// <summary>
        /// versteckt den Text 
        /// </summary>
        private bool hideText;
        public bool HideText
        {
            get { return hideText; }
            set
            {
                hideText = value;
                lblText.Visible = !hideText;
                // With the value label hidden, the caption docks Fill and takes the whole width.
                // Showing the value label again docks the caption back to Left, so its Width (see
                // CaptionLenght) applies again.
                if (hideText)
                    lblCaption.Dock = DockStyle.Fill;
                else
                    lblCaption.Dock = DockStyle.Left;
            }
        }

        /// <summary>
        /// lenth caption Control
        /// </summary>
        private int captionLenght;
        public int CaptionLenght
        {
            get { return captionLenght; }
            set
            {
                captionLenght = value;
                // This width shows only while the caption is docked Left, because under
                // DockStyle.Fill the docking sets the size.
                lblCaption.Width = captionLenght;
            }
        }


        /// <summary>
        /// label text
        /// </summary>
        private string labelText;
        public string LabelText
        {
            get { return labelText; }
            set
            {
                labelText = value;
                lblText.Text = labelText;
                // The tooltip repeats the text, so a value cut off by the label width can still be
                // read.
                toolTip.SetToolTip(lblText, labelText);
            }
        }

        /// <summary>
        /// Color
        /// </summary>
        private Color color;
        /// <summary>
        /// Sets both labels and is also the color that Heighlight and HeighlightChechbox go back to
        /// when switched off, so it should be set before those are toggled.
        /// </summary>
        public Color Color
        {
            get { return color; }
            set
            {
                color = value;
                lblCaption.BackColor = color;
                lblText.BackColor = color;
            }
        }


        /// <summary>
        /// CaptionColor
        /// </summary>
        private Color captionColor;
        /// <summary>
        /// Changes only the caption's back color, and a later Color or HeighlightChechbox
        /// assignment replaces it.
        /// </summary>
        public Color CaptionColor
        {
            get { return captionColor; }
            set
            {
                captionColor = value;
                lblCaption.BackColor = captionColor;
            }
        }

        /// <summary>
        /// LabelColor
        /// </summary>
        private Color labelColor;
        public Color LabelColor
        {
            get { return labelColor; }
            set
            {
                labelColor = value;
                lblText.BackColor = labelColor;
            }
        }




        /// <summary>
        /// Only stored, and nothing in this class draws with it.
        /// </summary>
        public Color BorerColor { get; set; }

        /// <summary>
        /// Color Highlight
        /// </summary>
        private Color heighlightColor;
        /// <summary>
        /// Stored without repainting. The value is applied only the next time Heighlight or
        /// HeighlightChechbox is set to true, so set it before them.
        /// </summary>
        public Color HeighlightColor
        {
            get { return heighlightColor; }
            set
            {
                heighlightColor = value;
            }
        }




        /// <summary>
        /// is Hightlighting
        /// </summary> 
        private bool heighlight;
        public bool Heighlight
        {
            get { return heighlight; }
            set
            {
                heighlight = value;

                // True paints only the value label in the highlight color. False sets it back to
                // Color, not to LabelColor.
                if (heighlight)
                {
                    lblText.BackColor = heighlightColor;
                }
                else
                {
                    lblText.BackColor = color;
                }
            }
        }


        /// <summary>
        /// is Hightlighting
        /// </summary> 
        private bool heighlightChechbox;
        public bool HeighlightChechbox
        {
            get { return heighlightChechbox; }
            set
            {
                heighlightChechbox = value;

                // True colors both labels and collapses the value label. False puts Color back on
                // both labels and sets lblText's width to the control width minus CaptionLenght,
                // e.g. 385 - 217 = 168.
                if (value)
                {
                    lblText.BackColor = heighlightColor;
                    lblCaption.BackColor = heighlightColor;
                    lblText.Width = 0;
                }
                else
                {
                    lblText.BackColor = color;
                    lblCaption.BackColor = color;
                    lblText.Width = this.Width - this.CaptionLenght;
                }
            }
        }

        /// <summary>
        /// caption Text
        /// </summary>
        private string captionText;
        public string Captiontext
        {
            get { return captionText; }
            set
            {
                captionText = value;
                // The label shows the caption with a colon after it, e.g. "Name" becomes "Name:",
                // while the tooltip keeps the text without the colon.
                lblCaption.Text = captionText + ":";
                toolTip.SetToolTip(lblCaption, captionText);
            }
        }


        /// <summary>
        /// One ToolTip serves both labels. It lives outside the designer container, so Dispose
        /// releases it separately.
        /// </summary>
        ToolTip toolTip = new ToolTip();



        protected override void OnResize(System.EventArgs e)
        {
            base.OnResize(e);
            this.Invalidate();
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
        }




        /// <summary>
        /// Passes on the label's own sender and event args unchanged. The null-conditional call
        /// means nothing happens when no one has subscribed.
        /// </summary>
        private void lblText_Click(object sender, EventArgs e)
        {
            MyClick?.Invoke(sender, e);
        }
        /// <summary>
        /// User clicked on the caption
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lblCaption_Click(object sender, EventArgs e)
        {
            MyClick?.Invoke(sender, e);
        }


        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            if (disposing)
                toolTip.Dispose();
            base.Dispose(disposing);
        }
        private System.ComponentModel.IContainer components;
        public System.Windows.Forms.Label lblCaption;
        public System.Windows.Forms.Label lblText;

        /// <summary>
        /// lblText is added before lblCaption. WinForms docks controls in reverse order of
        /// addition, so the Left-docked caption is laid out first and the Fill-docked text takes
        /// what remains.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblCaption = new System.Windows.Forms.Label();
            this.lblText = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lblCaption
            // 
            this.lblCaption.BackColor = System.Drawing.Color.White;
            this.lblCaption.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblCaption.Font = new System.Drawing.Font("Tahoma", 8F);
            this.lblCaption.Location = new System.Drawing.Point(1, 1);
            this.lblCaption.Name = "lblCaption";
            this.lblCaption.Size = new System.Drawing.Size(217, 14);
            this.lblCaption.TabIndex = 0;
            this.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblCaption.Click += new System.EventHandler(this.lblCaption_Click);
            // 
            // lblText
            // 
            this.lblText.BackColor = System.Drawing.Color.White;
            this.lblText.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblText.Font = new System.Drawing.Font("Tahoma", 8F);
            this.lblText.Location = new System.Drawing.Point(218, 1);
            this.lblText.Name = "lblText";
            this.lblText.Size = new System.Drawing.Size(166, 14);
            this.lblText.TabIndex = 1;
            this.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblText.Click += new System.EventHandler(this.lblText_Click);
            // 
            // CriteriaControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lblText);
            this.Controls.Add(this.lblCaption);
            this.Name = "CriteriaControl";
            this.Padding = new System.Windows.Forms.Padding(1);
            this.Size = new System.Drawing.Size(385, 16);
            this.ResumeLayout(false);
        }
    }

}
