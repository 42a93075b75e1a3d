/*
 * Wraps one business technical property for the property views. Texts are translated through the
 * base class, value changes are written through to the business object, and the business object's
 * change events are passed on under the same names. It also raises the derived names that depend
 * on those changes. The list of fixed-value choices is built once and rebuilt when the business
 * values or the language change. The class at the end is the immutable item type of that list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;

namespace CYSADEX.Presentation.Product.ViewModels
{
    /// <summary>
    /// One technical property as the property views show and edit it: translated label, value,
    /// unit, allowed range and, where the property has fixed values, the choices to pick from.
    /// </summary>
    public class TechnicalPropertyViewModel : ViewModelBase<CYSADEX.Business.Product.Objects.ITechnicalProperty>
    {
        private SizeF _labelSizeMin;
        private List<TechnicalPropertyValueChoice> _valueChoices;

        public TechnicalPropertyViewModel(CYSADEX.Business.Product.Objects.ITechnicalProperty business)
            : base(business)
        {
            // The base class only follows PropertyChanged, so PropertyChanging is subscribed here
            // and removed again in Dispose.
            Business.PropertyChanging += Business_PropertyChanging;
            _valueChoices = CreateValueChoices();
        }

        public Guid Id => Business.Id;

        public TechnicalPropertyMode Mode => Business.Mode;

        public string DisplayName => Translate(Business.Name);

        /// <summary>
        /// With translated name "Width" and symbol "b" this gives "Width b"; an empty or blank
        /// symbol gives the name alone.
        /// </summary>
        public string DisplayLabelText => string.IsNullOrWhiteSpace(Business.Symbol) ? DisplayName : DisplayName + " " + Business.Symbol;

        public string DisplayUnit => Business.DisplayUnit;

        public string DisplayValue => Business.DisplayValue;

        public string DisplayValueFormat => Business.DisplayValueFormat;

        public double Value
        {
            get => Business.Value;
            set => Business.Value = value;
        }

        public string ValueRange
        {
            get
            {
                // A property without a range (both limits 0) shows none.
                if (Business.ValueMin == 0 && Business.ValueMax == 0)
                {
                    return string.Empty;
                }
                // A negative precision is clamped to 0. With precision 2, min 0.5 and max 12 the
                // format is "F2" and the result is "0.50 - 12.00", using the current culture's
                // decimal separator.
                string format = "F" + Math.Max(Business.Precision, 0).ToString(CultureInfo.InvariantCulture);
                return Business.ValueMin.ToString(format) + " - " + Business.ValueMax.ToString(format);
            }
        }

        public List<TechnicalPropertyValueChoice> ValueChoices => _valueChoices;

        /// <summary>
        /// Raises no change event; the layout code sets it and reads it back directly.
        /// </summary>
        public SizeF LabelSizeMin
        {
            get => _labelSizeMin;
            set => _labelSizeMin = value;
        }

        private List<TechnicalPropertyValueChoice> CreateValueChoices()
        {
            if (Business.Values == null)
            {
                return new List<TechnicalPropertyValueChoice>();
            }
            // Each entry keeps its numeric key and gets its text translated; the order is the
            // order in which Values enumerates.
            return Business.Values.Select(v => new TechnicalPropertyValueChoice(v.Key, Translate(v.Value))).ToList();
        }

        private void Business_PropertyChanging(object sender, PropertyChangingEventArgs e)
        {
            NotifyPropertyChanging(e.PropertyName);
        }

        protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The list is rebuilt before the event below is raised, so a listener reading
            // ValueChoices already gets the new list.
            if (e.PropertyName == "Values")
            {
                _valueChoices = CreateValueChoices();
            }
            else if (e.PropertyName == "Value")
            {
                // DisplayValue is read from the business object, so a change of Value also has to
                // announce it.
                NotifyPropertyChanged("DisplayValue");
            }
            // The business property's own name is always raised as well, after any derived names.
            NotifyPropertyChanged(e.PropertyName);
        }

        protected override void Language_Changed(LanguageChangedMessage message)
        {
            // The keys stay the same and only the texts change. The event is raised as "Values",
            // which is the same name the business change path uses.
            _valueChoices = CreateValueChoices();
            NotifyPropertyChanged("DisplayName");
            NotifyPropertyChanged("DisplayLabelText");
            NotifyPropertyChanged("Values");
        }

        protected override void Dispose(bool disposing)
        {
            // The Disposed check stops a second Dispose from unsubscribing again; the base call
            // then removes the PropertyChanged and language subscriptions.
            if (disposing && !Disposed)
            {
                Business.PropertyChanging -= Business_PropertyChanging;
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// One fixed value of a technical property in a choice list: the value and its text.
    /// </summary>
    public class TechnicalPropertyValueChoice
    {
        /// <summary>
        /// Both values are fixed at construction.
        /// </summary>
        public TechnicalPropertyValueChoice(double key, string displayText)
        {
            Key = key;
            DisplayText = displayText;
        }

        public double Key { get; }

        public string DisplayText { get; }
    }
}
