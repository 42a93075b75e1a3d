using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Holds one private static parse method per product family. Each method builds a new
    /// dictionary of feature code to value from the attribute positions in request.Parts.
    /// Parse_DEFKR_EU also rewrites one entry of request.Parts, so that request is changed after it
    /// runs.
    /// </summary>
    public partial class ParserGeneric : ParserBase
    {
        // Stahlumfassung Feuerbeständig EI30: Schraffur heraus - Türblatt EI30 Sonder-Türblatt EI30 (T55 / Blau)
        // Stahlumfassung Feuerbeständig EI60: Schraffur heraus - Türblatt EI60 Sonder-Türblatt EI60 (T55 / Blau)
        // Stahlumfassung Fluchtweg: Schraffur heraus - Türblatt Fluchtweg Sonder-Türblatt Fluchtweg (T55 / Blau)
        private static Dictionary<string, string> Parse_DEMKA100(IParserInput request)
        {
            // DEMKA100, DEMKA200 and DEMKA230 map the same three positions to the same codes:
            // 01.05 to DE02, 02.02 to DE1.11 and 02.03 to DE1.12. Changing one method does not
            // change its siblings.
            var result = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref result, true);        // Breite    
            Map("02.02", request.Parts, "DE1.11", ref result, true);      // Höhe
            Map("02.03", request.Parts, "DE1.12", ref result, true);      // Tiefe
            return result;
        }
        private static Dictionary<string, string> Parse_DEMKA200(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref result, true);        // Breite    
            Map("02.02", request.Parts, "DE1.11", ref result, true);      // Höhe
            Map("02.03", request.Parts, "DE1.12", ref result, true);      // Tiefe
            return result;
        }

        private static Dictionary<string, string> Parse_DEMKA230(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref result, true);        // Breite    
            Map("02.02", request.Parts, "DE1.11", ref result, true);      // Höhe
            Map("02.03", request.Parts, "DE1.12", ref result, true);      // Tiefe
            return result;
        }

        // Umfassungszarge für Türgriff: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau
        // Umfassungszarge für Zug / Druckgriff: einzelne Schraffur heraus - Türblatt Mittellage Sonder-Türblatt Blau
        // Stahlumfassung Nebeneingangstür (mit verschiebbarer Querschwelle): zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau
        private static Dictionary<string, string> Parse_DEXKA100(IParserInput request)
        {
            // The DEXKA family uses the same three-position layout as DEMKA, so the same codes
            // come out for the same positions.
            var result = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref result, true);        // Breite
            Map("02.02", request.Parts, "DE1.11", ref result, true);      // Höhe
            Map("02.03", request.Parts, "DE1.12", ref result, true);      // Tiefe
            return result;
        }

        // Stahlumfassung Fluchtweg Sonderform: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau
        // 2-flüglige Nebeneingangstür: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau
        // Nebeneingangstür (Holz-Stahl Sockel): zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau
        private static Dictionary<string, string> Parse_DEXKA200(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref result, true);        // Breite
            Map("02.02", request.Parts, "DE1.11", ref result, true);      // Höhe
            Map("02.03", request.Parts, "DE1.12", ref result, true);      // Tiefe
            return result;
        }

        // Nebeneingangstür mit 2 Stahlflügeln: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau
        private static Dictionary<string, string> Parse_DEXKA230(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref result, true);        // Breite
            Map("02.02", request.Parts, "DE1.11", ref result, true);      // Höhe
            Map("02.03", request.Parts, "DE1.12", ref result, true);      // Tiefe
            return result;
        }

        // Zweiflügelige Fluchtweg-Tür: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau
        private static Dictionary<string, string> Parse_DEXKA300(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref result, true);        // Breite
            Map("02.02", request.Parts, "DE1.11", ref result, true);      // Höhe
            Map("02.03", request.Parts, "DE1.12", ref result, true);      // Tiefe
            return result;
        }

        // Umfassungszarge brandgeschützt EI30/EI60: Schraffur heraus - Türblatt EI30 Sonder-Türblatt EI30 (T55 / Blau)
        private static Dictionary<string, string> Parse_DECF(IParserInput request)
        {            
            var result = new Dictionary<string, string>();            
            // Leading zeros are stripped before the width reaches DE02, so "0850" becomes "850". A
            // value made only of zeros trims to an empty string, not to "0".
            Map(GetErpAttributeValue("01.01", request.Parts, true).TrimStart('0'), "DE02", ref result);
            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref result);
            Map(GetErpAttributeValue("02.03", request.Parts, true), "DE1.12", ref result);                 
            // When 04.01 is unset, DE3 gets "0". DE02, DE1.14 and DE1.12 use the flag form of the
            // lookup instead of a default.
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref result);
            return result;
        }

        // Umfassungszarge: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau (T55 / Blau)
        // Umfassungszarge Nebeneingangstür: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau (T55 / Blau)
        private static Dictionary<string, string> Parse_DECA(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.01", request.Parts, true).TrimStart('0'), "DE02", ref result);
            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref result);
            Map(GetErpAttributeValue("02.03", request.Parts, true), "DE1.12", ref result);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref result);
            // Only DECA, DECB and DECAK read 03.01 into DE2. DECF and DECS stop at DE3.
            Map(GetErpAttributeValue("03.01", request.Parts, "0"), "DE2", ref result);
            return result;
        }

        // Umfassungszarge Fluchtweg Sonderform: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau (T55 / Blau)
        private static Dictionary<string, string> Parse_DECB(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.01", request.Parts, true).TrimStart('0'), "DE02", ref result);
            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref result);
            Map(GetErpAttributeValue("02.03", request.Parts, true), "DE1.12", ref result);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref result);
            Map(GetErpAttributeValue("03.01", request.Parts, "0"), "DE2", ref result);
            return result;
        }

        // Stumpfumfassung: Schraffur heraus - Türblatt Sonder-Türblatt Blau (T55 / Blau)
        private static Dictionary<string, string> Parse_DECS(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.01", request.Parts, true).TrimStart('0'), "DE02", ref result);
            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref result);
            Map(GetErpAttributeValue("02.03", request.Parts, true), "DE1.12", ref result);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref result);
            return result;
        }

        // Umfassungszarge mit Keil: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau (T55 / Blau)
        // Umfassungszarge mit Keil Nebeneingangstür: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau (T55 / Blau)
        private static Dictionary<string, string> Parse_DECAK(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // This family starts at 02.01, so no DE02 entry comes from this method.
            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref result);
            Map(GetErpAttributeValue("02.03", request.Parts, true), "DE1.12", ref result);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref result);
            Map(GetErpAttributeValue("03.01", request.Parts, "0"), "DE2", ref result);
            return result;
        }

        // Stumpfumfassung mit Wetterschenkel: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau (T55 / Blau)
        private static Dictionary<string, string> Parse_DETS(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref result);
            return result;
        }

        // Stumpfumfassung mit Eckstoss: zwei Schraffuren heraus - Türblatt Mittellage Sonder-Türblatt Blau (T55 / Blau)
        private static Dictionary<string, string> Parse_DETX(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // DETX sends 02.01 to DE1.10 rather than to the DE1.14 used by the other frame
            // families, and it adds 02.02 as DE1.11.
            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.10", ref result);
            Map(GetErpAttributeValue("02.02", request.Parts, true), "DE1.11", ref result);
            return result;
        }

        // Stahlumfassung aufgefuttert: Schraffur heraus
        private static Dictionary<string, string> Parse_ZAXSA(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // Attachment 01 feeds the FI0132 to FI0134 and FA0216/FA0217 codes, and attachment 02
            // feeds the ventilation codes FI0100 to FI0102.
            Map("01.01", request.Parts, "FI0132", ref result, true);      // Anschlagerhöhung links
            Map("01.02", request.Parts, "FI0133", ref result, true);      // Anschlagerhöhung rechts
            Map("01.03", request.Parts, "FI0134", ref result, true);      // Anschlagerhöhung drehbar
            Map("01.04", request.Parts, "FA0216", ref result, true);      // Umfassung erhöhen links (attachment #0)
            Map("01.05", request.Parts, "FA0217", ref result, true);      // Umfassung erhöhen rechts (attachment #0)
            Map("02.01", request.Parts, "FI0101", ref result, true);      // Belüftung oben
            Map("02.02", request.Parts, "FI0102", ref result, true);      // Belüftung unten
            Map("02.03", request.Parts, "FI0100", ref result, true);      // Belüftung           
            return result;
        }

        // Futter aufgedoppelt: Schraffur heraus
        private static Dictionary<string, string> Parse_ZAFDF(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Mappings for table 'tblFTS'
            Map("01.01", request.Parts, "FA0191", ref result, true);      // Array links
            Map("01.02", request.Parts, "FA0196", ref result, true);      // Umfassung verlängern links (attachment #0)
            // FA0197 to FA0199 and FA0108 fall back to "0" when unset. The other codes here use
            // the flag form.
            Map("01.04", request.Parts, "FA0197", ref result, "0");      // Umfassung verlängern links wert (attachment #0)
            Map("02.01", request.Parts, "FA0198", ref result, "0");      // Aufdopplung im Array links      
            Map("04.01", request.Parts, "FA0199", ref result, "0");      // Weitere Aufdopplung im Array links

            // Mappings for table 'tblFTSFeatures'
            Map("05.01", request.Parts, "FI0101", ref result, true);      // Belüftung oben
            Map("05.02", request.Parts, "FI0102", ref result, true);      // Belüftung unten
            Map("05.03", request.Parts, "FI0100", ref result, true);      // Belüftung     
            Map("06.01", request.Parts, "FA0108", ref result, "0");       // Mittelverschluß keine Umrüstung      

            return result;
        }

        // Futter aufgesetzt: Schraffur heraus
        private static Dictionary<string, string> Parse_ZAFSD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Mappings for table 'tblFTS'
            Map("01.01", request.Parts, "FA0121", ref result, true);      // Nut für Türschließer rechts
            Map("01.02", request.Parts, "FA0191", ref result, true);      // Array links
            Map("02.01", request.Parts, "FA0196", ref result, true);      // Umfassung verlängern links (attachment #0)
            Map("03.01", request.Parts, "FI0101", ref result, true);      // Belüftung oben
            Map("03.02", request.Parts, "FI0102", ref result, true);      // Belüftung unten

            return result;
        }

        // Schraffur-Futter aufgedoppelt: Schraffur heraus
        private static Dictionary<string, string> Parse_ZAFRK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Mappings for table 'tblFTS'
            Map("01.01", request.Parts, "FA0191", ref result, true);      // Array links

            // Mappings for table 'tblFTSFeatures'
            Map("02.01", request.Parts, "FI0116", ref result, true);      // Pressleisten einseitig anlaminieren
            Map("02.02", request.Parts, "FI0100", ref result, true);      // Belüftung     
            Map("03.01", request.Parts, "FA0108", ref result, true);      // Mittelverschluß keine Umrüstung      

            return result;
        }

        // Futter aufgedoppelt lackierfreundlich: Schraffur heraus
        private static Dictionary<string, string> Parse_ZAFRL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Mappings for table 'tblFTS'
            Map("01.01", request.Parts, "FA0191", ref result, true);      // Array links
            Map("01.02", request.Parts, "FA0196", ref result, true);      // Umfassung verlängern links (attachment #0)
            Map("01.04", request.Parts, "FA0197", ref result, true);     // Umfassung verlängern links wert (attachment #0)

            // Mappings for table 'tblFTSFeatures'
            Map("02.01", request.Parts, "FI0116", ref result, true);      // Pressleisten einseitig anlaminieren
            Map("02.02", request.Parts, "FI0100", ref result, true);      // Belüftung         
            Map("05.01", request.Parts, "FA0198", ref result, true);      // Aufdopplung im Array links   
            Map("03.01", request.Parts, "FA0108", ref result, "0");       // Mittelverschluß keine Umrüstung    


            return result;
        }

        private static Dictionary<string, string> Parse_DEFK_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // When 02.01 is unset, DE00 falls back to "DE". In this family 01.04 feeds DE20 and
            // 01.03 feeds DE06, the reverse of Parse_DEFK2_EU.
            Map("02.01", request.Parts, "DE00", ref result, "DE");                   // Land: DE --> 02.01
            Map("01.01", request.Parts, "DE02", ref result, "0");          // Breite
            Map("01.02", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("01.04", request.Parts, "DE20", ref result, "0");          // Weite
            Map("01.03", request.Parts, "DE06", ref result, "0");          // Tiefe
            Map("03.01", request.Parts, "DE1.10", ref result, true);          // Höhe     
            Map("03.02", request.Parts, "DE1.11", ref result, true);          // Breite
            Map("03.03", request.Parts, "DE1.12", ref result, true);          // Tiefe

            // A request without a double attachment always ends in NotSupportedException, so this
            // family can only be parsed with both attachments present.
            if (request.HasDoubleAttachment)
            {
                Map("04.01", request.Parts, "DE2.1", ref result, "0");       // Typ
                Map("05.01", request.Parts, "DE2.2", ref result, "0");      // Drehanschlag
            }
            else
            {
                throw new System.NotSupportedException();
            }

            if (request.HasDoubleAttachment)
            {
                Map("06.01", request.Parts, "DE3", ref result, true);       // Bearbeitung - Barcode, Holzbezeichnung, Oberfläche    
            }
            else
            {
                // Attachment 02 "Weitere Optionen" nicht vorhanden
                Map("05.01", request.Parts, "DE3", ref result, true);       // Bearbeitung - Barcode, Holzbezeichnung, Oberfläche    
            }

            return result;
        }

        // Futter/gleiche Breite:
        // 01.01		Breite
        // 01.02		Höhe
        // 01.03		Weite
        // 01.04		Tiefe
        // 02.01		Land
        // 03.01		Höhe
        // 03.02		Breite
        // 03.03		Tiefe
        // 04.01		Typ
        // 05.01		Drehanschlag
        // 06.01		Bearbeitung - Barcode, Holzbezeichnung, Oberfläche

        // Umfassung/gleiche Breite
        // 01.01		Breite
        // 01.02		Höhe
        // 01.03		Weite
        // 01.04		Tiefe
        // 02.01		Land
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Typ
        // 05.01        Drehanschlag
        // 06.01        Bearbeitung
        private static Dictionary<string, string> Parse_DEFK2_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // Here 01.03 is the Weite and goes to DE20, and 01.04 is the Tiefe and goes to DE06.
            Map("01.01", request.Parts, "DE02", ref result, "0");          // Breite
            Map("01.02", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("01.03", request.Parts, "DE20", ref result, "0");          // Weite
            Map("01.04", request.Parts, "DE06", ref result, "0");          // Tiefe
            Map("02.01", request.Parts, "DE00", ref result, "DE");                   // Land: DE --> 02.01
            Map("03.01", request.Parts, "DE1.10", ref result, true);          // Höhe     
            Map("03.02", request.Parts, "DE1.11", ref result, true);          // Breite
            Map("03.03", request.Parts, "DE1.12", ref result, true);          // Tiefe
            Map("04.01", request.Parts, "DE2.1", ref result, "0");       // Typ
            Map("05.01", request.Parts, "DE2.2", ref result, "0");      // Drehanschlag
            // When 06.01 is unset, DE3 gets "0". Parse_DEFK2_DV differs from this method only in
            // that default.
            Map("06.01", request.Parts, "DE3", ref result, "0");       // Bearbeitung - Barcode, Holzbezeichnung, Oberfläche    
            return result;
        }

        // Futter/gleiche Breite abweichende Wandanschlüsse:
        // 01.01		Breite
        // 01.02		Höhe
        // 01.03		Weite
        // 01.04		Tiefe
        // 02.01		Land
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Typ
        // 05.01        Drehanschlag
        // 06.01        Bearbeitung

        // Umfassung/gleiche Breite abweichende Wandanschlüsse:
        // 01.01		Breite
        // 01.02		Höhe
        // 01.03		Weite
        // 01.04		Tiefe
        // 02.01		Land
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Typ
        // 05.01        Drehanschlag
        // 06.01        Bearbeitung
        private static Dictionary<string, string> Parse_DEFKA2_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // This variant writes no DE20. It also reads the country 02.01 in the flag form, so no
            // "DE" default applies.
            Map("01.01", request.Parts, "DE02", ref result, "0");          // Breite
            Map("01.02", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("01.04", request.Parts, "DE06", ref result, "0");          // Tiefe
            Map("02.01", request.Parts, "DE00", ref result, true);                   // Land: DE --> 02.01
            Map("03.01", request.Parts, "DE1.10", ref result, true);          // Höhe     
            Map("03.02", request.Parts, "DE1.11", ref result, true);          // Breite
            Map("03.03", request.Parts, "DE1.12", ref result, true);          // Tiefe
            Map("04.01", request.Parts, "DE2.1", ref result, "0");       // Typ
            Map("05.01", request.Parts, "DE2.2", ref result, "0");      // Drehanschlag
            Map("06.01", request.Parts, "DE3", ref result, "0");       // Bearbeitung - Barcode, Holzbezeichnung, Oberfläche    
            return result;
        }

        // "DE3" --> "Z38DV" für Station 1, mit Attachment 1 (DE3 --> "Z38")
        private static Dictionary<string, string> Parse_DEFK2_DV(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref result, "0");          // Breite
            Map("01.02", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("01.03", request.Parts, "DE20", ref result, "0");          // Weite
            Map("01.04", request.Parts, "DE06", ref result, "0");          // Tiefe
            Map("02.01", request.Parts, "DE00", ref result, "DE");                   // Land: DE --> 02.01
            Map("03.01", request.Parts, "DE1.10", ref result, true);          // Höhe     
            Map("03.02", request.Parts, "DE1.11", ref result, true);          // Breite
            Map("03.03", request.Parts, "DE1.12", ref result, true);          // Tiefe
            Map("04.01", request.Parts, "DE2.1", ref result, "0");       // Typ
            Map("05.01", request.Parts, "DE2.2", ref result, "0");      // Drehanschlag
            // When 06.01 is unset, DE3 becomes "Z38DV" instead of "0". Everything else matches
            // Parse_DEFK2_EU.
            Map("06.01", request.Parts, "DE3", ref result, "Z38DV");       // Bearbeitung - Barcode, Holzbezeichnung, Oberfläche    
            return result;
        }

        // Minocel:
        // 01.01		Breite
        // 01.02		Höhe
        // 01.03		Tiefe
        // 02.01		Land
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Breite
        // 05.01        Höhe
        // 06.01        Fugenschnitt
        private static Dictionary<string, string> Parse_DEFKS_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref result, "0");          // Breite
            Map("01.02", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("01.03", request.Parts, "DE06", ref result, "0");          // Tiefe
            Map("02.01", request.Parts, "DE00", ref result, true);                   // Land: DE --> 02.01
            Map("03.01", request.Parts, "DE1.10", ref result, true);          // Höhe     
            Map("03.02", request.Parts, "DE1.11", ref result, true);          // Breite
            Map("03.03", request.Parts, "DE1.12", ref result, true);          // Tiefe
            Map("04.01", request.Parts, "DE3.1", ref result, "0");       // Breite
            // DE2 falls back to the two-character "00" here, not to the single "0" used by the
            // other defaults in this method.
            Map("05.01", request.Parts, "DE2", ref result, "00");       // Höhe
            Map("06.01", request.Parts, "DE3", ref result, true);       // Fugenschnitt    
            return result;
        }

        // Keilrahmen
        // 01.01    Lichte Breite [mm]
        // 01.02	Lichte Höhe [mm]
        // 01.03	Tiefe [mm]
        // 02.01	Länge [mm]
        // 03.01    Höhe [mm]
        // 03.02    Breite [mm]
        // 03.03    Tiefe [mm]
        // 04.01    Breite
        // 05.01    Höhe
        // 06.01    Fugenschnitt
        private static Dictionary<string, string> Parse_DEFKRS_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref result, "0");          // Breite
            Map("01.02", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("01.03", request.Parts, "DE06", ref result, "0");          // Tiefe
            // The frame length comes from 02.01 into DE09, and the depth comes from 03.01 into
            // DE1.14, not from the 03.01 to 03.03 triple used by the DEFK families.
            Map("02.01", request.Parts, "DE09", ref result, true);       // Länge
            Map("03.01", request.Parts, "DE1.14", ref result, true);       // Tiefe
            Map("04.01", request.Parts, "DE3.1", ref result, "0");       // Breite
            Map("05.01", request.Parts, "DE2", ref result, "0");       // Höhe
            Map("06.01", request.Parts, "DE3", ref result, true);       // Fugenschnitt    
            return result;
        }


        // Keilrahmen Futter/gleiche Breite:
        // 01.05		Stock ST
        // 01.01		Breite
        // 01.02		Höhe
        // 01.04		Weite
        // 01.03		Tiefe
        // 02.01		Länge
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Typ
        // 05.01        Drehanschlag
        // 06.01        Bearbeitung
        private static Dictionary<string, string> Parse_DEFKR_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // This family's layout is used as written: 01.01 feeds DE05 with the default "ST", and
            // the width, height and Weite move to 01.02, 01.04 and 01.05.
            Map("01.01", request.Parts, "DE05", ref result, "ST");          // Stock
            Map("01.02", request.Parts, "DE02", ref result, "0");          // Breite
            Map("01.04", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("01.05", request.Parts, "DE20", ref result, "0");          // Weite
            Map("01.03", request.Parts, "DE06", ref result, "0");          // Tiefe
            Map("02.01", request.Parts, "DE09", ref result, true);       // Länge
            Map("03.01", request.Parts, "DE1.14", ref result, true);       // Tiefe

            // The two branches read different positions. With a double attachment, Typ,
            // Drehanschlag and Bearbeitung sit at 04.01, 05.01 and 06.01. Without it, each sits
            // one slot earlier, and Typ is fixed.
            if (request.HasDoubleAttachment)
            {
                Map("04.01", request.Parts, "DE3.1", ref result, "0");       // Typ

                // This writes back into the caller's request. A 04.01 of "00" becomes "0" for
                // anything that reads request.Parts after this method. DE3.1 above has already
                // taken the unchanged value.
                if (request.Parts.ContainsKey("04.01") && String.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }

                Map("05.01", request.Parts, "DE2", ref result, "0");      // Drehanschlag
                Map("06.01", request.Parts, "DE3", ref result, "Z00");       // Bearbeitung - Barcode, Holzbezeichnung-Oberfläche      
            }
            else
            {
                // Without the second attachment, there is no Typ position, so DE3.1 is always "0".
                Map("0", "DE3.1", ref result);                             // Typ

                // This must run before 04.01 is mapped to DE2 below, so that a stored "00" reaches
                // DE2 as "0".
                if (request.Parts.ContainsKey("04.01") && String.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }
                Map("04.01", request.Parts, "DE2", ref result, "0");        // Drehanschlag
                Map("05.01", request.Parts, "DE3", ref result, "Z00");      // Bearbeitung - Barcode, Holzbezeichnung-Oberfläche                                   
            }

            return result;
        }

        // Keilrahmen Umfassung/gleiche Breite:
        // 01.01		Breite
        // 01.02		Höhe
        // 01.04		Weite
        // 01.03		Tiefe
        // 02.01		Länge
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Typ
        // 05.01        Drehanschlag
        // 06.01        Bearbeitung    
        private static Dictionary<string, string> Parse_DEFV_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // This family writes only DE09, DE1.14, DE2 and DE3. When 06.01 is unset, DE3 falls
            // back to "Z00".
            Map("02.01", request.Parts, "DE09", ref result, true);       // Länge
            Map("03.01", request.Parts, "DE1.14", ref result, true);       // Tiefe
            Map("04.01", request.Parts, "DE2", ref result, "0");       // Typ
            Map("06.01", request.Parts, "DE3", ref result, "Z00");       // Bearbeitung - Barcode, Holzbezeichnung-Oberfläche      
            return result;
        }

        // Keilrahmen Abstandshalter Kunststoff:
        // 02.02	Länge [mm]
        // 03.01	Höhe [mm]
        // 14.03	ARC-Code
        private static Dictionary<string, string> Parse_DEKU_K30_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // The prefix test is case-sensitive. An order code starting with "GEN_L" gives "L-KU",
            // and any other order code gives "KU".
            Map(request.Ordercode.ToString().StartsWith("GEN_L") ? "L-KU" : "KU", "DE01", ref result); // Abstandhalter Kunststoff
            string deo3, deo4;
            // The single 01.02 value is split into two flags for the front and back reinforcement.
            // "1-LB" sets both, "1" and "LB" set one each, and any other value, including the "0"
            // default, clears both.
            switch (GetErpAttributeValue("01.02", request.Parts, "0"))
            {
                case "1":
                    {
                        deo3 = "1";
                        deo4 = "0";
                        break;
                    }
                case "LB":
                    {
                        deo3 = "0";
                        deo4 = "LB";
                        break;
                    }
                case "1-LB":
                    {
                        deo3 = "1";
                        deo4 = "LB";
                        break;
                    }
                default:
                    {
                        deo3 = "0";
                        deo4 = "0";
                        break;
                    }
            }

            // DE03 and DE04 are always written, with "0" when the reinforcement is not selected.
            Map(deo3, "DE03", ref result); // Verstärkung vorne
            Map(deo4, "DE04", ref result); // Verstärkung hinten

            Map("01.03", request.Parts, "DE06", ref result, "0"); // Tiefe
            // In this family 03.01 and 03.02 go to DE1.14 and DE1.15, not to DE1.10 and DE1.11.
            Map("03.01", request.Parts, "DE1.14", ref result, true); // Höhe
            Map("03.02", request.Parts, "DE1.15", ref result, true); // Breite

            Map("06.01", request.Parts, "DE3", ref result, "0"); // Bearbeitung - Barcode. Holzbezeichnung, Oberfläche

            return result;
        }

        // Stumpfrahmen:
        // 01.01		Höhe
        // 02.01		Länge
        // 03.01        Höhe
        // 03.02        Breite
        // 03.33        Tiefe
        // 04.01        Länge Rahmen vorne unten
        // 04.02        Länge Rahmen vorne oben
        // 05.01        Bearbeitung
        private static Dictionary<string, string> Parse_DEEK_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref result, "0");          // Höhe
            Map("02.01", request.Parts, "DE00", ref result, true);       // Länge
            Map("03.01", request.Parts, "DE1.10", ref result, true);          // Höhe     
            Map("03.02", request.Parts, "DE1.11", ref result, true);          // Breite
            Map("03.03", request.Parts, "DE1.12", ref result, true);          // Tiefe

            var lengthFrontLower = GetErpAttributeValue("04.01", request.Parts, "0");  // --> 4.1
            var lengthFrontUpper = GetErpAttributeValue("04.02", request.Parts, "0");  // --> 4.2
            // The two lengths are joined as text, not added. Lower "1" and upper "2" give "12",
            // and lower "0" and upper "1" give "01". Only the case where both are unset, "00", is
            // collapsed to "0".
            var v = lengthFrontLower + lengthFrontUpper; if (v == "00") { v = "0"; }

            // DE2.2 therefore carries both front frame lengths in one value, lower first.
            Map(v, "DE2.2", ref result); // Länge Rahmen vorne unten/oben

            Map("05.01", request.Parts, "DE3", ref result, true);       // Bearbeitung - Barcode, Holzbezeichnung, Oberfläche                         
            return result;
        }

        // Stumpfrahmen mit Wetterschenkel:
        // 01.01		Höhe
        // 01.02        DE02
        // 01.03        DE04        
        // 02.01		Länge        
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Länge Rahmen vorne unten
        // 04.02        Länge Rahmen vorne oben
        // 05.01        Bearbeitung
        // 06.01        Kundenoberfläche
        // 06.02        RAL / Farbton
        // 06.03        Glanzgrad

        // <Surface type="P1" RalCode="9010" GlossLevel="50.0 %" StationBarcode="KF_002479" />
        // <Surface type="PS" RalCode="Beech spec." GlossLevel="100.0 %" StationBarcode="PP_K_002481" NcsCode="NCS S 6020-Y40R" />

        private static Dictionary<string, string> Parse_DEEK2_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // Unlike DE03 and DE04, the DE02 lookup uses the flag form, so it gets no "0"
            // fallback.
            Map("01.01", request.Parts, "DE02", ref result, true); // DE02
            Map("01.02", request.Parts, "DE03", ref result, "0"); // DE03
            Map("01.03", request.Parts, "DE04", ref result, "0"); // DE04
            Map("02.01", request.Parts, "DE00", ref result, true); // Länge        
            Map("03.01", request.Parts, "DE1.10", ref result, true); // Höhe     
            Map("03.02", request.Parts, "DE1.11", ref result, true); // Breite
            Map("03.03", request.Parts, "DE1.12", ref result, true); // Tiefe
            // This family reads the Zarge length from 07.03, while Parse_DXEKJS and Parse_DEEKJZ
            // read it from 06.03.
            Map("07.03", request.Parts, "DE2.1", ref result, "0"); // Länge Zarge
            var lengthFrontLower = GetErpAttributeValue("04.01", request.Parts, "0");  // --> 4.1
            var lengthFrontUpper = GetErpAttributeValue("04.02", request.Parts, "0");  // --> 4.2
            var v = lengthFrontLower + lengthFrontUpper; if (v == "00") { v = "0"; }

            Map(v, "DE2.2", ref result); // Länge Rahmen vorne unten/oben

            Map("05.01", request.Parts, "DE3", ref result, true); // Bearbeitung - Barcode, Holzbezeichnung, Oberfläche                         
            // The surface type comes from 06.01 and the colour from 06.02. The returned Surface,
            // RalCode and GlossLevel drive DE4 and DE5.x below.
            var surface = GetSurfaceOptions(request, "06.01", "06.02", 9010);

            // DE4 is written before the type is checked, so it holds the raw surface type even for
            // a type the switch rejects.
            Map(surface.Surface, "DE4", ref result);

            // Only "P1", "PS" and "0" are accepted. Any other surface type throws, and the partly
            // filled result is discarded.
            switch (surface.Surface)
            {
                case "P1":
                    {
                        Map(surface.RalCode, "DE5.1", ref result);
                        Map(surface.GlossLevel, "DE5", ref result);
                        break;
                    }
                // For "PS", DE5.0 is always the literal "NCS", and the shade comes from 06.03
                // rather than from GetSurfaceOptions.
                case "PS":
                    {
                        Map("NCS", "DE5.0", ref result);
                        Map("06.03", request.Parts, "DE5.4", ref result, "0");
                        break;
                    }
                // "0" means no surface, so no DE5 entries are written.
                case "0":
                    {
                        break;
                    }
                default:
                    {
                        throw new NotSupportedException();
                    }
            }

            // This must follow the 05.01 mapping. The indexer throws KeyNotFoundException if DE3
            // is not in result. The match is exact and case-sensitive, so "b24x" gives "0".
            var d = new[] { "B24X", "B230X", "B24SR", "B24A", "B24AS", "B24AM", "B24BKNE", "B24C", "B24D", "B230D" }.Contains(result["DE3"]) ? "2" : "0";

            Map(d, "DEB.03", ref result); // surface finish : --> 2 if B24X; B230X; B24SR; B24A; B24AS; B24AM; B24BKNE; B24C; B24D; B230D; else --> 0
            return result;
        }

        // Keilrahmen Jumbo
        // 01.02	Lichte Breite [mm]
        // 02.01	Länge [mm]
        // 03.01    Höhe [mm]
        // 03.02    Breite [mm]
        // 03.03    Tiefe [mm]
        // 06.03    Länge Zarge

        // 04.01    Länge Rahmen vorne unten
        // 04.02    Länge Rahmen vorne oben
        // 05.01    Bearbeitung

        // 01.02        DE02
        // 01.03        DE04        
        // 02.01		Länge        
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Länge Rahmen vorne unten
        // 04.02        Länge Rahmen vorne oben
        // 05.01        Bearbeitung
        // 06.01        Kundenoberfläche
        // 06.02        RAL / Farbton
        // 06.03        Glanzgrad
        // 09.01        Oberflächenlösung
        // 01.01        R oder L

        private static Dictionary<string, string> Parse_DXEKJS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // The series check ignores case. DE02, A10093, A10137 and both surface blocks are
            // written only for EK-JS-2014. Other series get only the mappings after this block.
            if (request.Serie.ToUpperInvariant() == "EK-JS-2014")
            {
                Map("01.01", request.Parts, "DE02", ref result, "0"); // DE02
                Map("01.02", request.Parts, "A10093", ref result, true); // A10093 --> X-Umrechnung
                Map("01.03", request.Parts, "A10137", ref result, "0"); // A10137 --> Referenz: A10140|100             

                // The first surface comes from 12.01/12.02. Only "P1" adds colour and gloss, under
                // DE5.1 and DE5.
                var surface = GetSurfaceOptions(request, "12.01", "12.02", 7030);

                Map(surface.Surface, "DE4", ref result);

                if (surface.Surface == "P1")
                {
                    Map(surface.RalCode, "DE5.1", ref result);
                    Map(surface.GlossLevel, "DE5", ref result);
                }

                // The second surface comes from 13.01/13.02 and goes to codes with an "a" suffix.
                // Here only "P2" adds colour and gloss.
                var surfaceNCS = GetSurfaceOptions(request, "13.01", "13.02", 7030);

                Map(surfaceNCS.Surface, "DE4a", ref result);

                if (surfaceNCS.Surface == "P2")
                {
                    Map(surfaceNCS.RalCode, "DE5.1a", ref result);
                    Map(surfaceNCS.GlossLevel, "DE5a", ref result);
                }
            }

            // When 02.01 is unset, DE00 falls back to "DE", as the country does in the DEFK
            // families.
            Map("02.01", request.Parts, "DE00", ref result, "DE"); // Länge
            Map("03.01", request.Parts, "DE1.10", ref result, true); // DE1.10
            Map("03.02", request.Parts, "DE1.11", ref result, true); // DE1.11

            Map("06.03", request.Parts, "DE2.1", ref result, "0");

            var lengthFrontLower = GetErpAttributeValue("04.01", request.Parts, "0");  // --> 4.1
            var lengthFrontUpper = GetErpAttributeValue("04.02", request.Parts, "0");  // --> 4.2
            // This uses the same text join as Parse_DEEK_EU: lower "1" and upper "2" give "12",
            // and "00" becomes "0".
            var v = lengthFrontLower + lengthFrontUpper; if (v == "00") { v = "0"; }

            Map(v, "DE2.2", ref result);

            // When 05.01 is unset, DE3 falls back to "B24".
            Map("05.01", request.Parts, "DE3", ref result, "B24");
            Map("09.01", request.Parts, "A10138", ref result, "0");

            return result;
        }

        // Holzzarge EK_JZ
        // 08.01        R oder L
        // 02.01	Länge [mm]
        // 03.01    Höhe [mm]
        // 03.02    Breite [mm]
        // 03.03    Tiefe [mm]

        // 04.01    Länge Rahmen vorne unten
        // 04.02    Länge Rahmen vorne oben
        // 05.01    Bearbeitung

        // 01.02        DE02
        // 01.03        DE04        
        // 02.01		Länge        
        // 03.01        Höhe
        // 03.02        Breite
        // 03.03        Tiefe
        // 04.01        Länge Rahmen vorne unten
        // 04.02        Länge Rahmen vorne oben
        // 05.01        Bearbeitung
        // 06.01        Kundenoberfläche
        // 06.02        RAL / Farbton
        // 06.03        Glanzgrad
        // 09.01        Oberflächenlösung
        // 01.01        R oder L

        private static Dictionary<string, string> Parse_DEEKJZ(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // When 01.01 is unset, DE03 falls back to "R".
            Map("01.01", request.Parts, "DE03", ref result, "R"); // R or L
            Map("01.02", request.Parts, "DE02", ref result, "0"); // DE02
            Map("01.03", request.Parts, "A10122", ref result, "0"); // Spiegelung von Dekor und Beschläge

            Map("02.01", request.Parts, "DE00", ref result, "DE"); // Länge
            Map("03.01", request.Parts, "DE1.10", ref result, true); // Breite
            Map("03.02", request.Parts, "DE1.11", ref result, true); // Höhe

            Map("06.03", request.Parts, "DE2.1", ref result, "0");

            var lengthFrontLower = GetErpAttributeValue("04.01", request.Parts, "0");  // --> 4.1
            var lengthFrontUpper = GetErpAttributeValue("04.02", request.Parts, "0");  // --> 4.2
            var v = lengthFrontLower + lengthFrontUpper; if (v == "00") { v = "0"; }

            Map(v, "DE2.2", ref result);

            Map("05.01", request.Parts, "DE3", ref result, "B24");
            Map("08.01", request.Parts, "DE05", ref result, "0"); // Holztyp

            // DE4 receives the surface selection directly, with "0" when 09.01 is unset.
            Map("09.01", request.Parts, "DE4", ref result, "0"); // Oberflächeselekt.

            // This reads 09.01 with the same "0" fallback as above. Only an exact "PS" or "P1"
            // adds DE5 entries.
            if (GetErpAttributeValue("09.01", request.Parts, "0") == "PS")
            {
                Map("DB", "DE5.0", ref result);
                Map("09.03", request.Parts, "DE5.1", ref result, true); // Bestellnummer der RAL / Poren-Farben
            }
            else if (GetErpAttributeValue("09.01", request.Parts, "0") == "P1")
            {
                // DE4 is already set above. This call is used only for RalCode and GlossLevel.
                var surface = GetSurfaceOptions(request, "09.01", "09.02", 0);
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        // EF-1EK100 / EF-2EK100
        // 03.02        Holztyp
        // 13.05        Oberflächenlösung ===> ATTACHMENT #13
        // 04.01        Sonderhöhe
        // 02.04        Kondensatbildung (DH <> 1500) - in xml: TextAreaControl 

        // EF-1EK50, EF-2EK50
        // 03.02        Holztyp
        // 13.05        Oberflächenlösung ===> ATTACHMENT #13
        // 04.01        Sonderhöhe

        // - Pegasus Materialsatz
        // - 11121001 Pegasus Typ 0 Pegasus Materialsatz für EF/EI-Gruppen Standard --> DN0,5, MT13, aufgeleimt
        // - 11122001 Pegasus Typ 2 Pegasus Materialsatz für EF/EI-Gruppen Resonanz --> DN0,5, Eiche geölt, aufgeleimt
        // - 11123001 Pegasus Typ 3 Pegasus Materialsatz für EF/EI-Gruppen Pendel --> DN0,5, MT26, aufgeleimt
        private static Dictionary<string, string> Parse_Pegasus(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Parameters for EF-2EK100
            Map("01.03", request.Parts, "NO03", ref result, true);       // h        
            Map("02.01", request.Parts, "NO1.14", ref result, true);       // Tiefe

            // Parameters for EF-2EK100 and EF-2EK50
            var dh = GetErpAttributeValue("04.01", request.Parts, true);
            // A two-character humidity value gets a dot inserted, so "15" becomes "1.5". Values of
            // any other length pass through unchanged.
            if (dh.Length == 2)
            {
                // Humidity value (DH=yz) in correct format
                dh = $"{dh.First()}.{(dh.Last())}";
            }

            // The humidity value goes out under the key "04.01", the same text as its attribute
            // position.
            Map(dh, "04.01", ref result);                                         // Kondensatbildung (DH <> 1500)
            Map("13.05", request.Parts, "NO05", ref result, "0");           // Oberflächeselektion
            Map("05.02", request.Parts, "NO02", ref result, "0");           // Sonderhöhe

            return result;
        }

        // EK-LKK (Lüftungskombikasten)
        // 02.01        Tiefe
        // 03.01        Breite
        // 02.04        FTR Profile (AutoInitialValue) --> Attribut über X-Umrechnung
        // 06.01        Kondensatbildung (DH <> 1500)
        private static Dictionary<string, string> Parse_LKK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("02.01", request.Parts, "NO1.10", ref result, true); // Tiefe
            // When 02.04 is unset, NO1.12 falls back to "1500".
            Map("02.04", request.Parts, "NO1.12", ref result, "1500"); // FTR Profile 1500
            Map("06.01", request.Parts, "NO3.1", ref result, "0"); // Kondensatbildung (DH <> 1500)                                   

            return result;

        }

        // Holzzarge EK-ELG
        // 02.01 Tiefe in der Form "070.0 mm"
        private static Dictionary<string, string> Parse_EL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // Parse_EL and Parse_WL are identical: only 02.01 goes to DE1.14.
            Map("02.01", request.Parts, "DE1.14", ref result, true); // Tiefe                                
            return result;

        }

        // Holzzarge EK-WL
        // 02.01 Tiefe in der Form "070.0 mm"
        private static Dictionary<string, string> Parse_WL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.14", ref result, true); // Tiefe                                
            return result;
        }
    }
}
