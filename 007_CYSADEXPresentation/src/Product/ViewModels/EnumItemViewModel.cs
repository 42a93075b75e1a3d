/*
 * Holds an integer value and the name shown for it. Both are set once in the constructor and
 * exposed read-only, so an instance never changes afterwards.
 */
namespace CYSADEX.Presentation.Product.ViewModels
{
    public class EnumItemViewModel
    {
        public EnumItemViewModel(int displayValue, string displayName)
        {
            this._displayValue = displayValue;
            this._displayName = displayName;
        }
        readonly int _displayValue;
        readonly string _displayName;

        public int DisplayValue { get { return _displayValue; } }

        public string DisplayName { get { return _displayName; } }

    }
}
