/*
 * Label that paints its own text, treating each backslash in a line as a switch between the
 * control's font and a font two points smaller drawn lower, as for subscripts. The constructor
 * sets the height from the screen DPI and turns on user painting. All drawing happens in the Paint
 * handler, which fills the background, draws either the segmented lines or the plain text, then
 * sets Width to the measured text. TextAlign is kept in a private field that only that handler
 * reads. Painting is skipped entirely when the process is the designer or test host.
 */
namespace Controls
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Windows.Forms;

    [ToolboxItem(true)]
    public class txLabel : System.Windows.Forms.Label
    {
        private Rectangle _Clipbounds;
        private RectangleF _ClipboundsF;
        private ContentAlignment _Alignment = ContentAlignment.MiddleLeft;
        /// <summary>
        /// Vertical offset, in pixels, added to the position of each smaller-font segment so it
        /// sits below the neighbouring normal text.
        /// </summary>
        private static readonly int cSub = 6;
        /// <summary>
        /// Shared by all instances and worked out once, on the first paint in the process; null
        /// means not yet checked.
        /// </summary>
        private static bool? _InDevelopmentEnvironment;

        public txLabel()
        {
            // Resizing does not invalidate the whole control, and the Paint handler itself changes
            // Width at its end.
            base.ResizeRedraw = false;
            this._ClipboundsF.Width = 0f;
            this._Clipbounds.Width = 0;
            // Reading Handle creates the window handle here in the constructor, so a Graphics can
            // report the screen DPI: at 96 DPI (0x60) the height is 23, otherwise 20.
            using (Graphics graphics = Graphics.FromHwnd(base.Handle))
            {
                if (((int)graphics.DpiX) != 0x60)
                {
                    if (((int)graphics.DpiX) == 120)
                    {
                        base.Height = 20;
                    }
                    else
                    {
                        base.Height = 20;
                    }
                }
                else
                {
                    base.Height = 0x17;
                }
            }
            // With UserPaint and AllPaintingInWmPaint the base background erase is skipped, so
            // txLabel_Paint fills the background itself before drawing text; DoubleBuffer draws
            // off screen.
            base.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            base.SetStyle(ControlStyles.UserPaint, true);
            base.SetStyle(ControlStyles.DoubleBuffer, true);
            this.Paint += new PaintEventHandler(this.txLabel_Paint);
        }

        /// <summary>
        /// Stores the value only in _Alignment without calling the base setter, so the base Label
        /// never sees it and setting it does not repaint by itself.
        /// </summary>
        public override ContentAlignment TextAlign
        {
            get
            {
                return this._Alignment;
            }
            set
            {
                this._Alignment = value;
            }
        }

        private void txLabel_Paint(object sender, PaintEventArgs e)
        {
            // The check compares only the lower-cased executable file name.
            if (!_InDevelopmentEnvironment.HasValue)
            {
                var runningisVs = Path.GetFileName(Application.ExecutablePath).ToLower();

                _InDevelopmentEnvironment = runningisVs.Equals("devenv.exe") ||
                                            runningisVs.Equals("qtagent32.exe");
            }

            // In those hosts nothing is drawn, not even the background.
            if (_InDevelopmentEnvironment.Value)
            {
                return;
            }

            Graphics graphics;
            Label _Label;
            SizeF size;
            StringFormat format;
            SolidBrush brush;
            Color white;
            Font[] fontArray;
            float num;
            float y;
            List<string> list;

            graphics = e.Graphics;
            _Label = sender as Label;
            format = new StringFormat();
            format.Alignment = StringAlignment.Near;
            brush = new SolidBrush(_Label.BackColor);
            // Disabled labels draw their text in gray instead of ForeColor.
            if (Enabled)
            {
                white = _Label.ForeColor;
            }
            else
            {
                white = Color.Gray;

            }
            // The clip rectangle only grows: each paint keeps the largest width and height seen so
            // far, so after a small partial repaint the fill still covers the biggest area painted
            // before; X and Y stay 0.
            this._ClipboundsF.Width = Math.Max(this._ClipboundsF.Width, graphics.ClipBounds.Width);
            this._ClipboundsF.Height = Math.Max(this._ClipboundsF.Height, graphics.ClipBounds.Height);
            this._Clipbounds.Width = (int)Math.Max(this._ClipboundsF.Width, graphics.ClipBounds.Width);
            this._Clipbounds.Height = (int)Math.Max(this._ClipboundsF.Height, graphics.ClipBounds.Height);
            // Index 0 is the control's font and index 1 the same face two points smaller; both are
            // disposed at the end of the handler.
            fontArray = new Font[] { new Font(_Label.Font.Name, _Label.Font.Size), new Font(_Label.Font.Name, _Label.Font.Size - 2f) };
            SolidBrush textBrush = new SolidBrush(white);

            switch (this._Alignment)
            {
                case ContentAlignment.TopLeft: { format.Alignment = StringAlignment.Near; format.LineAlignment = StringAlignment.Near; break; }
                case ContentAlignment.BottomLeft: { format.Alignment = StringAlignment.Near; format.LineAlignment = StringAlignment.Near; break; }
                case ContentAlignment.MiddleLeft: { format.Alignment = StringAlignment.Near; format.LineAlignment = StringAlignment.Center; break; }
                case ContentAlignment.MiddleCenter: { format.Alignment = StringAlignment.Center; format.LineAlignment = StringAlignment.Center; break; }
            }

            format.Alignment = StringAlignment.Near; 
            format.LineAlignment = StringAlignment.Near;
            num = 0f;
            y = 0f;

            graphics.FillRectangle(brush, _ClipboundsF);

            // A backslash anywhere switches to segmented drawing, and text with none is drawn in a
            // single call below.
            if (_Label.Text.IndexOf("\\") > -1)
            {
                // Lines are split only on the first character of Environment.NewLine.
                string[] _LabelTexts = _Label.Text.Split(new char[] { Convert.ToChar(Environment.NewLine[0]) });
                for (int i = 0; i < _LabelTexts.Length; i++)
                {
                    // The appended backslash makes the split always end with one extra empty
                    // element, which list.Count - 1 drops. For example "H\2\O" gives H, 2, O: even
                    // indices use the normal font and odd ones the small font.
                    list = new List<string>((_LabelTexts[i] + "\\").Split(new char[] { Convert.ToChar("\\") }));
                    string[] texts = new string[list.Count - 1];

                    float[] widths = new float[list.Count - 1];
                    float[] height = new float[2];


                    float num8 = 0f;
                    for (int j = 0; j < (list.Count - 1); j++)
                    {
                        texts[j] = list[j].ToString();
                        if ((j % 2) == 0)
                        {
                            widths[j] = graphics.MeasureString(texts[j], fontArray[0]).Width;
                        }
                        else
                        {
                            widths[j] = graphics.MeasureString(texts[j], fontArray[1]).Width;
                        }
                        // num8 totals the measured widths of every segment on the line and is used
                        // for centring.
                        num8 += widths[j];
                    }
                    // The small-font height is measured from the second segment, when the line
                    // has one.
                    if (height[0] == 0 && height[1] == 0)
                    {
                        height[0] = graphics.MeasureString(texts[0], fontArray[0]).Height;
                        if (texts.Length > 1)
                            height[1] = graphics.MeasureString(texts[1], fontArray[1]).Height;
                    }
                    float num9 = height[0] * i;
                    int num10 = 4 * i;
                    y = ((num10 + num9) / 2f) + 1f;


                    // Centre alignments start the line at half the unused width and left ones at
                    // 0. Right alignments match neither branch, so num keeps its value from the
                    // previous line, or 0 on the first.
                    if (_Alignment == ContentAlignment.BottomCenter || _Alignment == ContentAlignment.MiddleCenter || _Alignment == ContentAlignment.TopCenter)
                    {
                        num = (_Label.Width - num8) / 2f;
                    }
                    else if (_Alignment == ContentAlignment.BottomLeft || _Alignment == ContentAlignment.MiddleLeft || _Alignment == ContentAlignment.TopLeft)
                    {
                        num = 0f;
                    }

                    graphics.DrawString(texts[0], fontArray[0], textBrush, num, num10);
                    
                    // num11 is the x cursor. Each later segment is drawn left of it, 6 px for
                    // normal and 3 px for small text, and the cursor then advances by the width
                    // minus 10 or 3. This narrows the gaps left by the padded MeasureString
                    // widths, and small segments also drop by cSub.
                    float num11 = num + widths[0];
                    for (int j = 1; j < (list.Count - 1); j++)
                    {
                        if ((j % 2) == 0)
                        {
                            graphics.DrawString(texts[j], fontArray[0], textBrush, num11 - 6f, y);
                            num11 = (num11 - 10f) + widths[j];
                        }
                        else
                        {
                            graphics.DrawString(texts[j], fontArray[1], textBrush, num11 - 3f, y + cSub);
                            num11 = (num11 - 3f) + widths[j];
                        }
                    }
                    this.AutoSize = true;
                }
            }
            else
            {
                graphics.DrawString(_Label.Text, _Label.Font, textBrush, this._ClipboundsF, format);
            }

            // MeasureString's out parameters overwrite these initial values.
            int charactersFitted = _Label.Text.Length + 1;
            int linesFilled = 1;

            size = this._ClipboundsF.Size;
            // Measures the text without backslashes inside the accumulated clip size. For Dock
            // Left, Right or None the measured width becomes Width, so the label follows its text
            // width on each paint.
            size = graphics.MeasureString(_Label.Text.Replace("\\", ""), _Label.Font, size, format, out charactersFitted, out linesFilled);
            if (((Dock == DockStyle.Left) || (Dock == DockStyle.Right)) || (Dock == DockStyle.None))
            {
                Width = (int)size.Width;
            }
            textBrush.Dispose();
            brush.Dispose();
            format.Dispose();
            fontArray[0].Dispose();
            fontArray[1].Dispose();
        }
    }
}
