/*
 * Pairs a string value with the text shown for it. Both fields are assigned only in the
 * constructor and exposed through getters, so an instance does not change once it is created.
 */
namespace CYSADEX.Presentation.Product.ViewModels
{
    /// <summary>
    /// Helper class for drop down items
    /// </summary>
    public class LookUpItemViewModel
    {
        private string _DisplayValue, _DisplayName;
        public LookUpItemViewModel(string displayValue, string displayName)
        {
            this._DisplayValue = displayValue;
            this._DisplayName = displayName;
        }
        public string DisplayValue { get { return _DisplayValue; } }
        public string DisplayName { get { return _DisplayName; } }
    }
}
