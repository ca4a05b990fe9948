/*
 * Maps free-form text naming an Italian province to its two-letter code by substring search.
 * GetSiglaProvincia trims and lowercases the text, then tests it against a fixed list of lowercase
 * key fragments, each paired with a code. For every key it finds, it records where the key's last
 * occurrence starts. Among all hits the one starting furthest to the right wins, and ties go to
 * the key tested first. Text matching no key comes back unchanged apart from trimming and case,
 * and empty text comes back as "**". Nothing is kept between calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace WebBrowserLibrary.Utility
{
    /// <summary>
    /// Holds only the static lookup method; creating an instance gives access to nothing extra.
    /// </summary>
    public class ProvinciaUtility
    {
        /// <summary>
        /// Returns the code for the province named anywhere in the text, or the uppercased trimmed
        /// text when no key occurs in it. The result is typed as Object but is a non-null string on
        /// every path. A null argument throws NullReferenceException at the first Trim call, before
        /// any matching happens.
        /// </summary>
        public static Object GetSiglaProvincia(String provincia)
        {
            // Trimming strips only the ends, so inner spacing stays as typed: the keys containing
            // a space, "reggio ca", "reggio em" and "la sp", match only with exactly one space
            // there. ToLower uses the current culture and the searches below compare ordinally, so
            // this lowering is what makes the matching case-insensitive.
            provincia = provincia.Trim().ToLower();
            // Each entry pairs the start index of a key's last occurrence with its code. Entries
            // are added in the order the keys are tested, and that order decides ties in the
            // selection after the search block.
            List<Tuple<int, String>> tuples = new List<Tuple<int, string>>();
            // Blank input, including text that was only whitespace before trimming, becomes "**";
            // no key contains '*', so nothing is added and the method returns "**". This if
            // statement ends at its semicolon, so the braced block that follows runs for every
            // input, not only for blank text.
            if (provincia.Length < 1) provincia = "**";
            {

                // Both Reggio keys carry the shared word plus the start of the second one, since
                // "reggio" alone cannot tell the two apart. For "reggio calabria", this key hits
                // at 0 and "calab" hits at 7, both giving RC, so the result is RC whichever entry
                // wins.
                if( provincia.ToLower().LastIndexOf("reggio ca", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("reggio ca", StringComparison.Ordinal),"RC"));

                // This key must see "reggio", one space and "em"; for "reggioemilia" it finds
                // nothing, but "emilia" still hits at 6 and the result is RE.
                if( provincia.ToLower().LastIndexOf("reggio em", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("reggio em", StringComparison.Ordinal),"RE"));

                // A bare "emilia" also yields RE. For "reggio emilia" the "reggio em" key hits at
                // 0 and this key at 7, and since both carry RE the selection cannot pick a
                // different code.
                if( provincia.ToLower().LastIndexOf("emilia", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("emilia", StringComparison.Ordinal),"RE"));

                // Six-character keys are needed here because "catan" begins both names; "catani"
                // and "catanz" part them at the sixth letter, so "catanzaro" adds only CZ and
                // "catania" only CT.
                if( provincia.ToLower().LastIndexOf("catani", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("catani", StringComparison.Ordinal),"CT"));

                if( provincia.ToLower().LastIndexOf("catanz", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("catanz", StringComparison.Ordinal),"CZ"));

                // Most keys are the first five letters of a name and may sit anywhere in the text,
                // not only at its start. For "provincia di agrigento", "agrig" is found at index
                // 13 and no other key occurs, so the result is AG.
                if( provincia.ToLower().LastIndexOf("agrig", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("agrig", StringComparison.Ordinal),"AG"));

                if( provincia.ToLower().LastIndexOf("aless", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("aless", StringComparison.Ordinal),"AL"));

                if( provincia.ToLower().LastIndexOf("ancon", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("ancon", StringComparison.Ordinal),"AN"));

                if( provincia.ToLower().LastIndexOf("aosta", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("aosta", StringComparison.Ordinal),"AO"));

                if( provincia.ToLower().LastIndexOf("arezz", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("arezz", StringComparison.Ordinal),"AR"));

                if( provincia.ToLower().LastIndexOf("ascol", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("ascol", StringComparison.Ordinal),"AP"));

                if( provincia.ToLower().LastIndexOf("avell", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("avell", StringComparison.Ordinal),"AV"));

                // Barletta uses "barle" while Bari uses the shorter "bari" further down;
                // "barletta" does not contain "bari", so the two never both match that name.
                if( provincia.ToLower().LastIndexOf("barle", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("barle", StringComparison.Ordinal),"BT"));

                if( provincia.ToLower().LastIndexOf("bellu", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("bellu", StringComparison.Ordinal),"BL"));

                if( provincia.ToLower().LastIndexOf("benev", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("benev", StringComparison.Ordinal),"BN"));

                if( provincia.ToLower().LastIndexOf("berga", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("berga", StringComparison.Ordinal),"BG"));

                if( provincia.ToLower().LastIndexOf("biell", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("biell", StringComparison.Ordinal),"BI"));

                if( provincia.ToLower().LastIndexOf("bolog", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("bolog", StringComparison.Ordinal),"BO"));

                if( provincia.ToLower().LastIndexOf("bolza", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("bolza", StringComparison.Ordinal),"BZ"));

                if( provincia.ToLower().LastIndexOf("bresc", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("bresc", StringComparison.Ordinal),"BS"));

                if( provincia.ToLower().LastIndexOf("brind", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("brind", StringComparison.Ordinal),"BR"));

                if( provincia.ToLower().LastIndexOf("cagli", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("cagli", StringComparison.Ordinal),"CA"));

                if( provincia.ToLower().LastIndexOf("calta", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("calta", StringComparison.Ordinal),"CL"));

                // The five letters must appear together, so "campidano" in "medio campidano" does
                // not add CB; that text adds only VS through "medio".
                if( provincia.ToLower().LastIndexOf("campo", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("campo", StringComparison.Ordinal),"CB"));

                if( provincia.ToLower().LastIndexOf("carbo", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("carbo", StringComparison.Ordinal),"CI"));

                if( provincia.ToLower().LastIndexOf("caser", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("caser", StringComparison.Ordinal),"CE"));

                if( provincia.ToLower().LastIndexOf("chiet", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("chiet", StringComparison.Ordinal),"CH"));

                if( provincia.ToLower().LastIndexOf("cosen", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("cosen", StringComparison.Ordinal),"CS"));

                if( provincia.ToLower().LastIndexOf("cremo", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("cremo", StringComparison.Ordinal),"CR"));

                if( provincia.ToLower().LastIndexOf("croto", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("croto", StringComparison.Ordinal),"KR"));

                if( provincia.ToLower().LastIndexOf("cuneo", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("cuneo", StringComparison.Ordinal),"CN"));

                if( provincia.ToLower().LastIndexOf("fermo", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("fermo", StringComparison.Ordinal),"FM"));

                if( provincia.ToLower().LastIndexOf("ferra", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("ferra", StringComparison.Ordinal),"FE"));

                if( provincia.ToLower().LastIndexOf("firen", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("firen", StringComparison.Ordinal),"FI"));

                if( provincia.ToLower().LastIndexOf("foggi", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("foggi", StringComparison.Ordinal),"FG"));

                // Ordinal search matches only the same characters, so this accented key does not
                // match text spelled "forli" without the accent, and such text falls through
                // unmatched.
                if( provincia.ToLower().LastIndexOf("forlì", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("forlì", StringComparison.Ordinal),"FC"));

                if( provincia.ToLower().LastIndexOf("frosi", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("frosi", StringComparison.Ordinal),"FR"));

                if( provincia.ToLower().LastIndexOf("genov", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("genov", StringComparison.Ordinal),"GE"));

                if( provincia.ToLower().LastIndexOf("goriz", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("goriz", StringComparison.Ordinal),"GO"));

                if( provincia.ToLower().LastIndexOf("gross", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("gross", StringComparison.Ordinal),"GR"));

                if( provincia.ToLower().LastIndexOf("imper", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("imper", StringComparison.Ordinal),"IM"));

                if( provincia.ToLower().LastIndexOf("isern", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("isern", StringComparison.Ordinal),"IS"));

                // This key includes the space, so "la spezia" maps to SP, while "laspezia", or a
                // form with two spaces, finds no key and is returned as typed, uppercased.
                if( provincia.ToLower().LastIndexOf("la sp", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("la sp", StringComparison.Ordinal),"SP"));

                // The key skips the leading article, so "l'aquila" is found at index 2 and gives
                // AQ.
                if( provincia.ToLower().LastIndexOf("aquil", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("aquil", StringComparison.Ordinal),"AQ"));

                if( provincia.ToLower().LastIndexOf("latin", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("latin", StringComparison.Ordinal),"LT"));

                // Lecce and Lecco share their first four letters, so both keys are the full names.
                if( provincia.ToLower().LastIndexOf("lecce", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("lecce", StringComparison.Ordinal),"LE"));

                if( provincia.ToLower().LastIndexOf("lecco", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("lecco", StringComparison.Ordinal),"LC"));

                if( provincia.ToLower().LastIndexOf("livor", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("livor", StringComparison.Ordinal),"LI"));

                if( provincia.ToLower().LastIndexOf("lucca", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("lucca", StringComparison.Ordinal),"LU"));

                if( provincia.ToLower().LastIndexOf("macer", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("macer", StringComparison.Ordinal),"MC"));

                if( provincia.ToLower().LastIndexOf("manto", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("manto", StringComparison.Ordinal),"MN"));

                if( provincia.ToLower().LastIndexOf("massa", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("massa", StringComparison.Ordinal),"MS"));

                if( provincia.ToLower().LastIndexOf("mater", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("mater", StringComparison.Ordinal),"MT"));

                if( provincia.ToLower().LastIndexOf("messi", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("messi", StringComparison.Ordinal),"ME"));

                if( provincia.ToLower().LastIndexOf("milan", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("milan", StringComparison.Ordinal),"MI"));

                if( provincia.ToLower().LastIndexOf("moden", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("moden", StringComparison.Ordinal),"MO"));

                // Monza and Brianza each have a key with the same code MB, so "monza e brianza"
                // returns MB whether the hit at 0 or the one at 8 is taken.
                if( provincia.ToLower().LastIndexOf("monza", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("monza", StringComparison.Ordinal),"MB"));
                
                if( provincia.ToLower().LastIndexOf("brian", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("brian", StringComparison.Ordinal),"MB"));

                if( provincia.ToLower().LastIndexOf("napol", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("napol", StringComparison.Ordinal),"NA"));

                if( provincia.ToLower().LastIndexOf("novar", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("novar", StringComparison.Ordinal),"NO"));

                if( provincia.ToLower().LastIndexOf("nuoro", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("nuoro", StringComparison.Ordinal),"NU"));

                if( provincia.ToLower().LastIndexOf("olbia", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("olbia", StringComparison.Ordinal),"OT"));

                if( provincia.ToLower().LastIndexOf("orist", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("orist", StringComparison.Ordinal),"OR"));

                if( provincia.ToLower().LastIndexOf("padov", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("padov", StringComparison.Ordinal),"PD"));

                if( provincia.ToLower().LastIndexOf("paler", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("paler", StringComparison.Ordinal),"PA"));

                if( provincia.ToLower().LastIndexOf("parma", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("parma", StringComparison.Ordinal),"PR"));

                if( provincia.ToLower().LastIndexOf("pavia", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("pavia", StringComparison.Ordinal),"PV"));

                if( provincia.ToLower().LastIndexOf("perug", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("perug", StringComparison.Ordinal),"PG"));

                // Pesaro and Pescara split at their fourth letter, which the five-letter keys
                // "pesar" and "pesca" already cover.
                if( provincia.ToLower().LastIndexOf("pesar", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("pesar", StringComparison.Ordinal),"PU"));

                if( provincia.ToLower().LastIndexOf("pesca", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("pesca", StringComparison.Ordinal),"PE"));

                if( provincia.ToLower().LastIndexOf("piace", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("piace", StringComparison.Ordinal),"PC"));

                // "pisto" and the later "pisa" part at the fourth letter, so "pistoia" adds only
                // PT and "pisa" only PI.
                if( provincia.ToLower().LastIndexOf("pisto", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("pisto", StringComparison.Ordinal),"PT"));

                if( provincia.ToLower().LastIndexOf("porde", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("porde", StringComparison.Ordinal),"PN"));

                if( provincia.ToLower().LastIndexOf("poten", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("poten", StringComparison.Ordinal),"PZ"));

                if( provincia.ToLower().LastIndexOf("prato", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("prato", StringComparison.Ordinal),"PO"));

                if( provincia.ToLower().LastIndexOf("ragus", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("ragus", StringComparison.Ordinal),"RG"));

                if( provincia.ToLower().LastIndexOf("raven", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("raven", StringComparison.Ordinal),"RA"));

                // A bare "calab" maps to RC like the "reggio ca" key, so text naming only Calabria
                // also returns RC.
                if( provincia.ToLower().LastIndexOf("calab", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("calab", StringComparison.Ordinal),"RC"));

                if( provincia.ToLower().LastIndexOf("rieti", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("rieti", StringComparison.Ordinal),"RI"));

                if( provincia.ToLower().LastIndexOf("rimin", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("rimin", StringComparison.Ordinal),"RN"));

                if( provincia.ToLower().LastIndexOf("rovig", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("rovig", StringComparison.Ordinal),"RO"));

                if( provincia.ToLower().LastIndexOf("saler", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("saler", StringComparison.Ordinal),"SA"));

                // The code letters need not appear in the key, as "medio" giving VS shows, so the
                // code cannot be derived from the key and must be kept next to it.
                if( provincia.ToLower().LastIndexOf("medio", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("medio", StringComparison.Ordinal),"VS"));

                if( provincia.ToLower().LastIndexOf("sassa", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("sassa", StringComparison.Ordinal),"SS"));

                if( provincia.ToLower().LastIndexOf("savon", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("savon", StringComparison.Ordinal),"SV"));

                if( provincia.ToLower().LastIndexOf("siena", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("siena", StringComparison.Ordinal),"SI"));

                if( provincia.ToLower().LastIndexOf("sirac", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("sirac", StringComparison.Ordinal),"SR"));

                if( provincia.ToLower().LastIndexOf("sondr", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("sondr", StringComparison.Ordinal),"SO"));

                if( provincia.ToLower().LastIndexOf("taran", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("taran", StringComparison.Ordinal),"TA"));

                // "teram" and "terni" differ from the fourth letter on, so Teramo and Terni never
                // match each other's key.
                if( provincia.ToLower().LastIndexOf("teram", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("teram", StringComparison.Ordinal),"TE"));

                if( provincia.ToLower().LastIndexOf("terni", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("terni", StringComparison.Ordinal),"TR"));

                if( provincia.ToLower().LastIndexOf("torin", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("torin", StringComparison.Ordinal),"TO"));

                if( provincia.ToLower().LastIndexOf("oglia", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("oglia", StringComparison.Ordinal),"OG"));

                if( provincia.ToLower().LastIndexOf("trapa", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("trapa", StringComparison.Ordinal),"TP"));

                if( provincia.ToLower().LastIndexOf("trent", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("trent", StringComparison.Ordinal),"TN"));

                if( provincia.ToLower().LastIndexOf("trevi", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("trevi", StringComparison.Ordinal),"TV"));

                if( provincia.ToLower().LastIndexOf("tries", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("tries", StringComparison.Ordinal),"TS"));

                if( provincia.ToLower().LastIndexOf("udine", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("udine", StringComparison.Ordinal),"UD"));

                if( provincia.ToLower().LastIndexOf("venez", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("venez", StringComparison.Ordinal),"VE"));

                if( provincia.ToLower().LastIndexOf("verba", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("verba", StringComparison.Ordinal),"VB"));

                if( provincia.ToLower().LastIndexOf("verce", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("verce", StringComparison.Ordinal),"VC"));

                if( provincia.ToLower().LastIndexOf("veron", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("veron", StringComparison.Ordinal),"VR"));

                if( provincia.ToLower().LastIndexOf("vicen", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("vicen", StringComparison.Ordinal),"VI"));

                if( provincia.ToLower().LastIndexOf("viter", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("viter", StringComparison.Ordinal),"VT"));

                // Every key from here on is four letters long. A shorter key can occur inside more
                // words, and a hit anywhere in the text counts, with the rightmost hit deciding
                // the code.
                if( provincia.ToLower().LastIndexOf("vibo", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("vibo", StringComparison.Ordinal),"VV"));

                if( provincia.ToLower().LastIndexOf("pisa", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("pisa", StringComparison.Ordinal),"PI"));

                if( provincia.ToLower().LastIndexOf("lodi", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("lodi", StringComparison.Ordinal),"LO"));

                if( provincia.ToLower().LastIndexOf("bari", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("bari", StringComparison.Ordinal),"BA"));

                if( provincia.ToLower().LastIndexOf("asti", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("asti", StringComparison.Ordinal),"AT"));

                if( provincia.ToLower().LastIndexOf("como", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("como", StringComparison.Ordinal),"CO"));

                // "ravenna" contains "enna" three characters after its own start, so this key is
                // skipped when its last occurrence sits exactly there. For "ravenna", "raven" hits
                // at 0 and "enna" at 3, which equals 0 + 3, so EN is not added and the result is
                // RA; without the check, EN at 3 would outrank RA at 0. Plain "enna" contains no
                // "ravenna" and adds EN at 0.
                if( provincia.ToLower().LastIndexOf("enna", StringComparison.Ordinal) >=0 && (provincia.ToLower().LastIndexOf("ravenna", StringComparison.Ordinal) < 0 || provincia.ToLower().LastIndexOf("enna", StringComparison.Ordinal) != provincia.ToLower().LastIndexOf("ravenna", StringComparison.Ordinal) + 3)) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("enna", StringComparison.Ordinal),"EN"));

                // "roma" can also sit inside longer words: in "emilia-romagna" it hits at 7 while
                // "emilia" hits at 0, so RM outranks RE there.
                if( provincia.ToLower().LastIndexOf("roma", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("roma", StringComparison.Ordinal),"RM"));

                // "vare" is a prefix of "varese" and the last key tested, so its entry comes last
                // in the list and loses any tie on start index.
                if( provincia.ToLower().LastIndexOf("vare", StringComparison.Ordinal) >=0) tuples.Add(new Tuple<int, string>(provincia.ToLower().LastIndexOf("vare", StringComparison.Ordinal),"VA"));

            }

        // Sorting by start index descending and taking the first entry picks the key whose last
        // occurrence starts furthest right. OrderByDescending is stable, so among equal indexes
        // the key tested earlier wins. For "milano, roma", "milan" is at 0 and "roma" at 8, so RM
        // is chosen. FirstOrDefault gives null when no key matched.
        var resultSiglaProvincia = tuples.OrderByDescending(e => e.Item1).FirstOrDefault();



        // Null here means no key occurred, and provincia keeps the trimmed, lowercased input or
        // "**".
        if (resultSiglaProvincia != null)
          {
              // A match replaces the whole text with the code; the position of the hit is not
              // returned.
              provincia = resultSiglaProvincia.Item2;
          }

          // Codes are already uppercase and pass through unchanged; unmatched text is uppercased
          // with the current culture, so " Xyz " comes back as "XYZ".
          provincia = provincia.ToUpper();
          // Callers get either the code or the normalized text through the same return, with no
          // flag telling which case occurred.
          return provincia;
        }

    }
}
