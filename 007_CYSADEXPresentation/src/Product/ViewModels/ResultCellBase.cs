/*
 * Holds the display state of one result cell bound to a product: a value, selectability,
 * background, hover text and an error icon with its text. Each setter stores the new value and
 * raises PropertyChanged only when it differs from the stored one. Derived cells pass the product
 * to the base view model, then overwrite the defaults set in the constructor. The static
 * GetErrorIcon helper maps a validation result type to a resource icon, and Dispose drops the held
 * values and disposes the icon.
 */
using System.ComponentModel;
using System.Drawing;

using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;

namespace CYSADEX.Presentation.Product.ViewModels
{
    public abstract class ResultCellBase : ViewModelBase<IProduct>, INotifyPropertyChanged
    {
        object _value;
        bool _isSelectable;
        Color _background;
        string _hoverText;
        Image _errorIcon;
        string _errorIconText;

        /// <summary>
        /// Row and Column are only stored here; nothing in this class reads them.
        /// </summary>
        public int Row { get; set; }
        public int Column { get; set; }

        /// <summary>
        /// Inaccessible to derived classes, so every cell must be built through the protected
        /// constructor with a product.
        /// </summary>
        private ResultCellBase()
        {
        }

        protected ResultCellBase(IProduct business)
            : base(business)
        {
            // The defaults go through the setters, so each one raises PropertyChanged during
            // construction; a cell shows "n/a" until a derived constructor assigns its own value.
            this.Value = "n/a";
            this.IsSelectable = true;
            this.Background = Color.Empty;
            this.HoverText = null;
            this.ErrorIcon = null;
            this.ErrorIconText = string.Empty;
        }

        public object Value
        {
            get
            {
                return _value;
            }
            set
            {
                // Value is typed object, so this is a reference comparison: two boxed numbers with
                // equal value, such as two results of Math.Round, count as different and notify
                // again.
                if (_value != value)
                {
                    _value = value;
                    NotifyPropertyChanged("Value");
                }
            }
        }

        public bool IsSelectable
        {
            get
            {
                return _isSelectable;
            }
            set
            {
                if (_isSelectable != value)
                {
                    _isSelectable = value;
                    NotifyPropertyChanged("IsSelectable");
                }
            }
        }

        public Color Background
        {
            get
            {
                return _background;
            }
            set
            {
                if (_background != value)
                {
                    _background = value;
                    NotifyPropertyChanged("Background");
                }
            }
        }

        public string HoverText
        {
            get
            {
                return _hoverText;
            }
            set
            {
                if (_hoverText != value)
                {
                    _hoverText = value;
                    NotifyPropertyChanged("HoverText");
                }
            }
        }

        public Image ErrorIcon
        {
            get
            {
                return _errorIcon;
            }
            set
            {
                if (_errorIcon != value)
                {
                    _errorIcon = value;
                    NotifyPropertyChanged("ErrorIcon");
                }
            }
        }

        public string ErrorIconText
        {
            get
            {
                return _errorIconText;
            }
            set
            {
                if (_errorIconText != value)
                {
                    _errorIconText = value;
                    NotifyPropertyChanged("ErrorIconText");
                }
            }
        }

        /// <summary>
        /// Left empty so cells do not react to product changes; derived cells subscribe to what
        /// they show themselves.
        /// </summary>
        /// <summary>
        /// The icon for a validation result: the error icon from <paramref name="errorFrom"/> on,
        /// below it the warning or information icon, none for a result without findings.
        /// </summary>
        protected static Image GetErrorIcon(ValidationResultType type, ValidationResultType errorFrom)
        {
            // Compares by the enum's underlying order, so with errorFrom set to Warning a Warning
            // result already returns the error icon and never reaches the switch.
            if (type >= errorFrom)
            {
                return Properties.Resources._109_AllAnnotations_Error_16x16_72;
            }
            switch (type)
            {
                case ValidationResultType.Warning:
                    return Properties.Resources._109_AllAnnotations_Warning_16x16_72;
                case ValidationResultType.Information:
                    return Properties.Resources.info;
                default:
                    return null;
            }
        }

        protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
        }

        /// <summary>
        /// Does nothing on a language change; no cell text is rebuilt here.
        /// </summary>
        protected override void Language_Changed(LanguageChangedMessage message)
        {
        }

        protected override void Dispose(bool disposing)
        {
            // The backing fields are written directly rather than through the setters, so no
            // PropertyChanged is raised during teardown.
            _value = null;
            _hoverText = null;
            // The icon is disposed before its reference is dropped; it is null for a cell that
            // never got an icon.
            _errorIcon?.Dispose();
            _errorIcon = null;

            base.Dispose(disposing);
        }
    }
}
