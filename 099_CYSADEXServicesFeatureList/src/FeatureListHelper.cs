/*
 * Chooses a price list name for a generic article. Articles matched by a fixed list of
 * "CZ"-prefixed names get "FA0002". Any other article is routed by its first two characters: "CH"
 * and "NO" have their own lists, and every other code gets "DEB.04".
 */
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList
{
    public static class FeatureListHelper
    {
        public static string GetPriceListName(string genericArticle)
        {
            if (ShouldUseFA0002PriceListAttribute(genericArticle))
            {
                return "FA0002";
            }

            var countryCode = genericArticle.Substring(0, 2);

            if (countryCode == "CH")
                return "CHB.04";
            else if (countryCode == "NO")
                return "NOB.04";
            else
                return "DEB.04";
        }

        private static bool ShouldUseFA0002PriceListAttribute(string generalArticle)
        {
            // Matches when a listed name contains the article, not the other way round, so "CZPF"
            // matches through "CZPFN" and an empty string matches every entry. A null article
            // throws.
            return ListOfGeneralArticleThatShouldUseNewPriceAttribute().Any(x => x.Contains(generalArticle));
        }

        private static List<string> ListOfGeneralArticleThatShouldUseNewPriceAttribute()
        {
            return new List<string>
            {
                "CZCK",
                AddCzechPrefixTo("PFN"),
                AddCzechPrefixTo("PFC"),
                AddCzechPrefixTo("PFS"),
                AddCzechPrefixTo("PFG"),
                AddCzechPrefixTo("ZLW"),
                AddCzechPrefixTo("ACFI"),
                AddCzechPrefixTo("MFC"),
                AddCzechPrefixTo("MFI")
            };
        }

        private static string AddCzechPrefixTo(string generalArticleName)
        {
            return "CZ" + generalArticleName;
        }
    }
}
