using System;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Marks a parse method with the ERP article it builds the feature list for.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public class ParserAttribute : Attribute
    {
        public ParserAttribute(string article)
        {
            Article = article;
        }

        public string Article { get; }
    }
}
