/*
 * Chooses a price-list code for a generic article: an article containing "CZCK" gets its own code,
 * otherwise an article starting with "CH" gets a different code from all others.
 */
namespace CYSADEX.Services.FeatureList
{
    using CYSADEX.Services.FeatureList.Parser;
    using NLog;
    public static class FeatureListHelper
    {
        #region Public Methods

        public static string GetPriceListName(string genericArticle)
        {
            string result;
            if (genericArticle.Contains("CZCK"))
            {
                result = "FA0002";
            }
            else
            {
                // A null article throws at the Contains check, and an article shorter than two
                // characters throws ArgumentOutOfRangeException here.
                result = (genericArticle.Substring(0, 2) == "CH")
                    ? "CHB.04"
                    : "DEB.04";
            }

            return result;
        }

        #endregion
    }
}
