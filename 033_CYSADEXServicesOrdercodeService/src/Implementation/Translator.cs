/*
 * Translates UI texts for one language from a table loaded once in memory. The constructor pulls
 * every translation row for the language from the service locator's ITranslationsRepository and
 * keys them by UI_ID. GetTranslation does all the work: it passes numbers, RAL codes, sizes and
 * single characters through unescaped; otherwise it looks up the space-trimmed text exactly, then
 * lowercased, then with an upper first letter. A miss returns the input unchanged. The Translate,
 * TranslateFormat and TranslateConcat methods route through it.
 */
using CommonServiceLocator;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;

namespace CYSADEX.Services.OrdercodeService.Implementation
{
    public class Translator : ITranslatingService
    {
        private readonly string _languageIso2L;
        private readonly Dictionary<string, TranslationsLegacy> _translations;

        /// <summary>
        /// Texts matching these filters are returned untranslated, e.g. "1.250,5", "90°", "RAL
        /// 9005" or "20 x 30".
        /// </summary>
        private static readonly Regex FILTER_NUMERICS = new Regex("^[0-9.,°]+$");
        private static readonly Regex FILTER_RAL = new Regex(@"^RAL\s*\d{1,4}$");
        private static readonly Regex FILTER_SIZES = new Regex(@"^\d+\s?x\s?\d+$");
        
        private Translator()
        {
        }

        public Translator(string languageIso2L)
        {
            // Construction sets both cultures of the calling thread to de-DE, whatever language is
            // requested.
            Thread.CurrentThread.CurrentUICulture = new CultureInfo("de-DE");
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");

#pragma warning disable 618
            // Only the exposed LanguageIso2L is lowercased; the repository condition below uses
            // the argument as given.
            _languageIso2L = languageIso2L.ToLowerInvariant();

            var repo = ServiceLocator.Current.GetInstance<ITranslationsRepository>();

            IWhereCondition cond
                = new EqualCondition(TranslationsLegacy.Column.Language, languageIso2L);

            // GroupBy with First keeps one row per UI_ID, so ToDictionary cannot throw on a
            // repeated key. The dictionary compares keys case-sensitively, hence the case variants
            // tried in GetTranslation.
            _translations
                = repo.Where(cond)
                    .GroupBy(g => g.UI_ID) // Rids of same translation rows
                    .Select(t => t.First()) // Only the first row
                    .ToDictionary(x => x.UI_ID);
#pragma warning restore 618
        }

        public string LanguageIso2L
        {
            get { return _languageIso2L; }
        }

        internal string GetTranslation(string text)
        {
            // Null, empty or whitespace-only input yields an empty string, not the input.
            if (string.IsNullOrWhiteSpace(text))
            {
                return string.Empty;
            }
            var saveText = text.Trim();
            // The tests run on the trimmed copy, but the untrimmed text is what gets unescaped and
            // returned.
            if (saveText.Length == 1 || FILTER_NUMERICS.IsMatch(saveText) || FILTER_RAL.IsMatch(saveText) || FILTER_SIZES.IsMatch(saveText))
            {
                return text.Unescape();
            }

            var trimCount = 0;
            var textLength = 0;
            // The ref values filled here are handed back to UnTrimSpaces when a translation is
            // found.
            var trimmedText = text.TrimSpaces(ref trimCount, ref textLength);

            TranslationsLegacy item;
            string translation = null;
            if (_translations.TryGetValue(trimmedText, out item))
            {
                // direct match
                translation = item.Text;
            }
            else
            {
                // try with another case variants
                var altTexts = new string[]
                {
                    trimmedText.ToLowerInvariant(),
                    trimmedText.UpperFirst()
                };

                // Lowercase is tried before upper-first; a hit from either has its first letter
                // uppercased, while a direct match keeps the stored case.
                foreach (string altText in altTexts)
                {
                    if (_translations.TryGetValue(altText, out item))
                    {
                        translation = item.Text.UpperFirst();
                        break;
                    }
                }
            }

            // An empty stored text counts as a miss, so the original input is returned.
            if (!string.IsNullOrEmpty(translation))
            {
                translation = translation.Unescape().UnTrimSpaces(trimCount, textLength);
            }
            else
            {
                // A miss returns the raw input, neither unescaped nor trimmed, which
                // Translate(text, defaultValue) detects by equality.
                translation = text;
            }
            return translation;
        }

        public string Translate(string text)
        {
            return GetTranslation(text);
        }

        public string Translate(string text, string defaultValue)
        {
            var translation = GetTranslation(text);

            // Gives defaultValue whenever the result equals the input, including a stored
            // translation identical to its source; null or whitespace input gives an empty string
            // instead.
            return translation.Equals(text) ? defaultValue : translation;
        }

        public string Translate(string text, bool formatAsTitle)
        {
            throw new NotImplementedException();
        }

        public string Translate(string text, ITranslatingService.ResultFormat format)
        {
            throw new NotImplementedException();
        }
        
        public string TranslateFormat(string format, bool translateArgs, params string[] args)
        {
            if (args == null)
            {
                throw new ArgumentNullException("args");
            }

            List<string> newArgs;
            if (translateArgs)
            {
                // Each argument is translated on its own, and a null argument becomes an empty
                // string.
                newArgs = new List<string>(args.Cast<string>().Select(arg => GetTranslation(arg)));
            }
            else
            {
                newArgs = new List<string>(args);
            }

            var newFormat = GetTranslation(format);

            // The translated format is passed to String.Format, so it needs placeholders no higher
            // than the argument count or a FormatException is thrown.
            return String.Format(newFormat, newArgs.ToArray());
        }

        public string TranslateFormat(string format, bool translateArgs, params object[] args)
        {
            if (args == null)
            {
                throw new ArgumentNullException("args");
            }
            
            List<object> newArgs;
            if (translateArgs)
            {
                // Arguments go through ToString() before translation, so a null element throws a
                // NullReferenceException.
                newArgs = new List<object>(args.Cast<object>().Select(arg => GetTranslation(arg.ToString())));
            }
            else
            {
                newArgs = new List<object>(args);
            }

            return String.Format(GetTranslation(format), newArgs.ToArray());
        }
        
        public string TranslateConcat(params object[] args)
        {
            // Each piece is translated separately, then joined with no separator.
            var newArgs = new List<object>(args.Cast<object>().Select(arg => GetTranslation(arg.ToString())));
            return String.Concat(newArgs.ToArray());
        }
    }
}
