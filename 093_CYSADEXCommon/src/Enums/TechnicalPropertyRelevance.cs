using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace CYSADEX.Common.Enums
{
    /// <summary>
    /// Merkmal für Bezug zu Ausgabe
    /// Steuert, ob der Merkmul in den jeweiligen Liste ausgegeben wird ja/nein (3 einzelne)
    /// None = Filtert das technische Merkmal raus - Das Property wird nicht geladen - Diese Funktion ist erst seit Fan 2.0 vorhanden
    /// ranging value which controll the behavior
    /// </summary>
    [Flags]
    public enum TechnicalPropertyRelevance
    {
        None = 0,
        Report = 1, //Default
        BillOfMaterials = 2,
        SpecificationText = 4,
        Combined = Report | BillOfMaterials | SpecificationText,
        Always = Report,
        PdfOutput = Report,
        PartsList = BillOfMaterials,
        Technical = Report
    }

    public static class TechnicalPropertyRelevanceHelper
    {
        /// <summary>
        /// IsRelevant returns true only when every bit of check is set in state. For example, state
        /// 3 (Report and BillOfMaterials) with check 2 gives true, and with check 4 gives false.
        /// </summary>
        public static bool IsRelevant(TechnicalPropertyRelevance state, TechnicalPropertyRelevance check)
        {
            //none means no direct check
            if (check == TechnicalPropertyRelevance.None && state != TechnicalPropertyRelevance.None) return false;
            return (state & check) == check;
        }
        /// <summary>
        /// Get Relevance All Flag
        /// UPDATE THIS METHOD if new FLAG AND IS counted into general
        /// </summary>
        /// <returns></returns>
        public static TechnicalPropertyRelevance GetRelevanceAll()
        {
            // The result is 7. Any new flag that should count as relevant everywhere must be added
            // here, or callers that use this mask will leave it out.
            return TechnicalPropertyRelevance.Report | TechnicalPropertyRelevance.BillOfMaterials | TechnicalPropertyRelevance.SpecificationText;
        }

        /// <summary>
        /// The call and the method body exist only in DEBUG builds. The dictionary is built and
        /// then dropped, so there is no effect outside this method.
        /// </summary>
        [Conditional("DEBUG")]
        public static void RelevanceDict()
        {
            var Relevance = new Dictionary<int, string>();
            Relevance.Add((int)TechnicalPropertyRelevance.None, TechnicalPropertyRelevance.None.ToString());
            Relevance.Add((int)TechnicalPropertyRelevance.Report, TechnicalPropertyRelevance.Report.ToString());
            Relevance.Add((int)TechnicalPropertyRelevance.BillOfMaterials, TechnicalPropertyRelevance.BillOfMaterials.ToString());            
            Relevance.Add((int)TechnicalPropertyRelevance.SpecificationText, TechnicalPropertyRelevance.SpecificationText.ToString());
            // The key 7 differs from each single flag key, so Add does not throw here. An "all"
            // mask equal to one flag would throw a duplicate key error.
            Relevance.Add((int)GetRelevanceAll(), GetRelevanceAll().ToString());
        }
    }
}
