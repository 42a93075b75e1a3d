using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.IO;
using System.Windows.Forms;

namespace Controls
{
	[ToolboxItem(true)]
	public class txLabel : Label
	{
		/// <summary>
		/// Vertical drop in pixels for the parts drawn in the smaller font.
		/// </summary>
		static readonly int cSub = 6;
		ContentAlignment _Alignment = ContentAlignment.MiddleLeft;
		
		public txLabel()
		{
			ResizeRedraw = false;
			_ClipboundsF.Width = 0;
			_Clipbounds.Width = 0;

			// Reading Handle creates the window handle here in the constructor. Height is 23 at 96
			// DPI and 20 at any other DPI.
			using (Graphics g = System.Drawing.Graphics.FromHwnd(Handle))
			{
				switch ((int)g.DpiX)
				{
					case 96:
						Height = 23;
						break;
					case 120:
						Height = 20;
						break;
					default:
						Height = 20;
						break;
				}
			}
			
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			Paint += new PaintEventHandler(txLabel_Paint);
		}

		private Rectangle _Clipbounds;
		private RectangleF _ClipboundsF;

		private static bool? _InDevelopmentEnvironment;

		public override ContentAlignment TextAlign
		{
			get { return _Alignment; }
			set { _Alignment = value; }
		}
		private void txLabel_Paint(object sender, PaintEventArgs e)
		{
			// The executable-name check runs once per process and is cached in a static. Painting
			// is skipped entirely inside the listed host executables.
			if (!_InDevelopmentEnvironment.HasValue)
			{
				string exeFn = Path.GetFileName(Application.ExecutablePath).ToLower();
				_InDevelopmentEnvironment = (exeFn.Equals("devenv.exe") || exeFn.Equals("qtagent32.exe"));
			}
			if (_InDevelopmentEnvironment.Value)
			{
				return;
			}
		
			Graphics g = e.Graphics;
			Label l = sender as Label;
			StringFormat sf = new StringFormat();
			sf.Alignment = StringAlignment.Near;
			SolidBrush sb = new SolidBrush(l.BackColor);
			Color tc;
			if (this.Enabled)
			{
				tc = l.ForeColor;
			}
			else
			{
				tc = System.Drawing.Color.Gray;
			}

			// The stored clip size only grows. The background fill then covers the largest area
			// painted so far, not just the current invalidated region.
			_ClipboundsF.Width = Math.Max(_ClipboundsF.Width, g.ClipBounds.Width);
			_ClipboundsF.Height = Math.Max(_ClipboundsF.Height, g.ClipBounds.Height);
			_Clipbounds.Width = (int)Math.Max(_ClipboundsF.Width, g.ClipBounds.Width);
			_Clipbounds.Height = (int)Math.Max(_ClipboundsF.Height, g.ClipBounds.Height);
			Font[] fonts = new Font[2]{new Font(l.Font.Name, l.Font.Size), new Font(l.Font.Name, l.Font.Size - 2)};
			SolidBrush tb = new SolidBrush(tc);
			switch (_Alignment)
			{
				case ContentAlignment.TopLeft:
					sf.Alignment = StringAlignment.Near;
					sf.LineAlignment = StringAlignment.Near;
					break;
				case ContentAlignment.BottomLeft:
					sf.Alignment = StringAlignment.Near;
					sf.LineAlignment = StringAlignment.Near;
					break;
				case ContentAlignment.MiddleLeft:
					sf.Alignment = StringAlignment.Near;
					sf.LineAlignment = StringAlignment.Center;
					break;
				case ContentAlignment.MiddleCenter:
					sf.Alignment = StringAlignment.Center;
					sf.LineAlignment = StringAlignment.Center;
					break;
			}
			sf.Alignment = StringAlignment.Near;
			sf.LineAlignment = StringAlignment.Near;

			float roznicaMiedzyCentralizacja = 0;
			float roznicaMiedzyY = 0;
			g.FillRectangle(sb, _ClipboundsF);

			if (l.Text.IndexOf(@"\") > -1)
			{
				
				// Lines are split on the first character of Environment.NewLine only.
				string[] AllNewLine = l.Text.Split(Convert.ToChar(Environment.NewLine[0]));

				for (int iNewLine = 0; iNewLine < AllNewLine.Length; iNewLine++)
				{
					// The appended backslash makes Split always yield a trailing empty element, so
					// Count - 1 is the real part count. For example, "a\b" becomes ["a","b",""],
					// giving 2 parts. Even-index parts use the full font; odd-index parts use a
					// font 2 points smaller.
					List<string> CzesciDolnyGornyNapis = new List<string>((AllNewLine[iNewLine].ToString() + @"\").Split(Convert.ToChar(@"\")));
					string[] sCzesci = new string[CzesciDolnyGornyNapis.Count - 1];
					float[] cWidthsSzerokosci = new float[CzesciDolnyGornyNapis.Count - 1];
					float[] rHeightWysokosc = new float[2];
					float RozmiarNuemrycznyCalegoNapisuSzerokosc = 0;
					for (int iCzesci = 0; iCzesci < CzesciDolnyGornyNapis.Count - 1; iCzesci++)
					{
						sCzesci[iCzesci] = CzesciDolnyGornyNapis[iCzesci].ToString();
						if (iCzesci % 2 == 0)
						{
							cWidthsSzerokosci[iCzesci] = g.MeasureString(sCzesci[iCzesci], fonts[0]).Width;
						}
						else
						{
							cWidthsSzerokosci[iCzesci] = g.MeasureString(sCzesci[iCzesci], fonts[1]).Width;
						}

						RozmiarNuemrycznyCalegoNapisuSzerokosc += cWidthsSzerokosci[iCzesci];
					}
					if (rHeightWysokosc[0] == 0 && rHeightWysokosc[1] == 0)
					{
						rHeightWysokosc[0] = g.MeasureString(sCzesci[0], fonts[0]).Height;
						if (sCzesci.Length > 1)
						{
							rHeightWysokosc[1] = g.MeasureString(sCzesci[1], fonts[1]).Height;
						}
					}
					float yPosYGornyDolny = (rHeightWysokosc[0] * iNewLine);
					int SumaOdleglosciGornegoDolnegoNapisu = 4 * iNewLine;
					roznicaMiedzyY = ((SumaOdleglosciGornegoDolnegoNapisu) + yPosYGornyDolny) / 2 + 1;


					if (_Alignment == ContentAlignment.BottomCenter || _Alignment == ContentAlignment.MiddleCenter || _Alignment == ContentAlignment.TopCenter)
					{
						// Centred alignments centre on the summed measured width of all parts in
						// the line.
						roznicaMiedzyCentralizacja = (l.Width - RozmiarNuemrycznyCalegoNapisuSzerokosc) / 2;
					}
					else if (_Alignment == ContentAlignment.BottomLeft || _Alignment == ContentAlignment.MiddleLeft || _Alignment == ContentAlignment.TopLeft)
					{
						roznicaMiedzyCentralizacja = 0;
					}
					g.DrawString(sCzesci[0], fonts[0], tb, roznicaMiedzyCentralizacja, (float)(SumaOdleglosciGornegoDolnegoNapisu));
					float xx = roznicaMiedzyCentralizacja + cWidthsSzerokosci[0];
					for (int iCzesci = 1; iCzesci < CzesciDolnyGornyNapis.Count - 1; iCzesci++)
					{
						if (iCzesci % 2 == 0)
						{
							// The fixed negative offsets pull each part left against the previous
							// one.
							g.DrawString(sCzesci[iCzesci], fonts[0], tb, xx - 6, roznicaMiedzyY);
							xx = xx - 10 + cWidthsSzerokosci[iCzesci];
						}
						else
						{
							g.DrawString(sCzesci[iCzesci], fonts[1], tb, xx - 3, roznicaMiedzyY + cSub);
							xx = xx - 3 + cWidthsSzerokosci[iCzesci];
						}
					}
					this.AutoSize = true;
				}
			}
			else
			{
				g.DrawString(l.Text, l.Font, tb, _ClipboundsF, sf);
			}

			int noCharacters = l.Text.Length + 1;
			int numNotChars = 1;
			SizeF sz = _ClipboundsF.Size;
			// The width is fitted to the text with backslashes removed, but only when not docked
			// top, bottom or fill.
			sz = g.MeasureString(l.Text.Replace(@"\", "") ?? "", l.Font, sz, sf, out noCharacters, out numNotChars);
			if (Dock == DockStyle.Left || Dock == DockStyle.Right || Dock == DockStyle.None)
			{
				Width = (int)sz.Width;
			}
			tb.Dispose();
			sb.Dispose();
			sf.Dispose();
			fonts[0].Dispose();
			fonts[1].Dispose();
		}
	}
}
