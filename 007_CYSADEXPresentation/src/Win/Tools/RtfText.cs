/*
 * Builds a one-paragraph RTF document from text written with a small marker syntax. ConvertToRtf
 * fills the template with the font size, a True or False text from the height test, and the output
 * of Parse. Parse escapes characters above 255 and turns markers such as \s, \d, ^, _ and ~ into
 * RTF control words.
 */
using System;

namespace CYSADEX.Presentation.Win.Tools
{
    public static class RtfText
    {
        /// <summary>
        /// Doubled braces are literal braces for string.Format; {0}, {1} and {2} take the three
        /// arguments in order.
        /// </summary>
        private static readonly string RTF_TEMPLATE =
            "{{\\rtf1\\ansi\\ansicpg1252\\deff0\\deflang1031\\deflangfe1031\\deftab708{{\\fonttbl{{\\f0\\froman\\fprq2\\fcharset0 Microsoft Sans Serif;}}{{\\f1\\froman\\fprq2\\fcharset2 Symbol;}}}}" +
                "{{\\colortbl;\\red0\\green0\\blue0;\\red0\\green0\\blue255;\\red0\\green255\\blue255;\\red0\\green255\\blue0;\\red255\\green0\\blue255;\\red255\\green0\\blue0;\\red255\\green255\\blue0;\\red255\\green255\\blue255;\\red0\\green0\\blue128;\\red0\\green128\\blue128;" +
                "\\red0\\green128\\blue0;\\red128\\green0\\blue128;\\red128\\green0\\blue0;\\red128\\green128\\blue0;\\red128\\green128\\blue128;\\red192\\green192\\blue192;}}" +
                "\\margt0\\viewkind4\\uc1\\pard\\lang1024\\f0\\fs{0}\\sbauto0\\sb{1}\\ql{2}\\lang1031\\par}}";

        public static string ConvertToRtf(string text, int fontSize, int height)
        {
            return string.Format(RTF_TEMPLATE, fontSize.ToString(), (height == 23).ToString(), Parse(text));
        }

        private static string Parse(string s)
        {
            int pos;
            string chars = string.Empty;
            for (int i = 0; i < s.Length; i++)
            {
                int utf32 = Char.ConvertToUtf32(s, i);
                if (utf32 > 255)
                {
                    chars += "\\u" + utf32 + " \\plain ";
                    if (Char.IsSurrogatePair(s, i))
                    {
                        i++;
                    }
                }
                else
                {
                    chars += s[i];
                }
            }
            // Order matters: \s and \d are replaced first because the later ^, _ and prefix steps
            // insert \super, \sub and \dn0, which would otherwise be rewritten.
            s = chars;
            s = s.Replace(@"\s", @"\f100\fs17 ");
            s = s.Replace(@"\d", @"\'f8");
            s = s.Replace(@"\D", @"\'d8");
            if (s.Contains(@"\."))
            {
                pos = s.IndexOf(@"\.") - 1;
                chars = @"\f0 " + s[pos];
                s = s.Remove(pos, 1);
                s = s.Insert(pos, chars);
                s = s.Replace(@"\.", @"\f2\b\up2\u781\up0\b0\f0 ");
            }
            s = s.Replace(@"°", @"\'b0");
            s = @"\f0\fs17\dn0\up0 " + s;
            s = s.Replace(@"^", @"\fs17\up3\super ");
            s = s.Replace(@"_", @"\fs17\sub ");
            s = s.Replace(@"~", @"\nosupersub\dn0\up0\f0\fs17 ");
            return s;
        }
    }
}
