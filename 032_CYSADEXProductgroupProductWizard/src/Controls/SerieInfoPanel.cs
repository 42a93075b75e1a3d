/*
 * Draws a tile with a scaled image at the top, caption text centered near the bottom and a border
 * rectangle. All of it is painted in OnPaint, and only while Image is set. Each paint scales Image
 * to the control with ScaleImage, draws it horizontally centered at the top, draws Text centered
 * in ForeColor, and then outlines the area inset by Margin in BorerColor. A PictureEdit named
 * Donat is added as a transparent child without a border; the painting does not use it. FadeOut
 * simply hides the control.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace CYSADEX.Productgroup.Product.Wizards.Controls
{
    public class SerieInfoPanel : XtraUserControl
    {
        
        public Image Image { get; set; }
        public override string Text { get; set; }

        public System.Windows.Forms.HorizontalAlignment TextAlign { get; set; }

        public SerieInfoPanel()
        {
            InitializeComponent();

            this.Donat.BackColor = System.Drawing.Color.Transparent;
            this.Donat.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;

            this.DoubleBuffered = true;
            base.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer, true);
            base.UpdateStyles();
        }

        public Color BorerColor { get; set; }

        protected override void OnResize(System.EventArgs e)
        {
            base.OnResize(e);
            this.Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            

            base.OnPaint(e);
            
            // Without an image nothing is drawn here, not even the text or the border.
            if (Image != null)
            {

                // GenericTypographic measures without the extra padding of the default format, so
                // (Width - textWidth) / 2 centers the text. For example, text 60 wide in a
                // 161-wide panel starts at x 50.5.
                var textWidth = e.Graphics.MeasureString(this.Text, this.Font, 0, StringFormat.GenericTypographic).Width;

                // A new scaled bitmap is made and disposed on every paint, so the source Image
                // itself is not altered.
                using (var img = ScaleImage(Image, this.Width, this.Height))
                using (var brush = new SolidBrush(this.ForeColor))
                {
                    // The y position is Height - (Font.Height - Margin.Bottom + 6). For a 134-high
                    // panel, font height 13 and bottom margin 3, this is 134 - 16 = 118.
                    e.Graphics.DrawString(this.Text, this.Font, brush, new PointF((this.Width - textWidth) / 2, (float)this.Height - (float)(this.Font.Height-this.Margin.Bottom + 6)));
                    e.Graphics.DrawImage(img, ((this.Width - img.Width) / 2), 0);
                }



                using (var pen = new Pen(BorerColor))
                {
                    e.Graphics.DrawRectangle(pen, new Rectangle(Margin.Left, Margin.Top, Width - (Margin.Right + 3), Height - (Margin.Bottom + 3)));
                }
            }
        }


        private static Image ScaleImage(Image image, int maxWidth, int maxHeight)
        {
            // The smaller ratio keeps the aspect ratio and fits both bounds. For example, a
            // 200x100 image in 161x134 uses min(0.805, 1.34) = 0.805, which gives 161x80 and,
            // after taking off 18 pixels, 143x62.
            var ratioX = (double)(maxWidth) / image.Width;
            var ratioY = (double)(maxHeight) / image.Height;
            var ratio = Math.Min(ratioX, ratioY);

            // Math.Max(...,1) runs after the full subtraction, so images whose scaled side is 18
            // pixels or less still get a size of at least 1.
            var newWidth = Math.Max((int)(image.Width *  ratio)-18,1);
            var newHeight = Math.Max((int)(image.Height * ratio)-18,1);

            // The caller owns the returned bitmap and must dispose it, as OnPaint does with its
            // using block.
            var newImage = new Bitmap(newWidth, newHeight);

                using (var g = Graphics.FromImage(newImage))
                {
                    g.DrawImage(image, 0, 0, newWidth, newHeight);
                }

                return newImage;
        }

        /// <summary>
        /// Hides the panel at once; there is no gradual transition.
        /// </summary>
        public void FadeOut()
        {
            this.Visible = false;
        }


        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private System.ComponentModel.IContainer components;
        public DevExpress.XtraEditors.PictureEdit Donat;
        private void InitializeComponent()
        {
            this.Donat = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.Donat.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // Donat
            // 
            this.Donat.Location = new System.Drawing.Point(4, 4);
            this.Donat.Name = "Donat";
            this.Donat.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto;
            this.Donat.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.StretchVertical;
            this.Donat.Size = new System.Drawing.Size(24, 24);
            this.Donat.TabIndex = 0;
            // 
            // SerieInfoPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.Donat);
            this.Name = "SerieInfoPanel";
            this.Padding = new System.Windows.Forms.Padding(16);
            this.Size = new System.Drawing.Size(161, 134);
            ((System.ComponentModel.ISupportInitialize)(this.Donat.Properties)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
