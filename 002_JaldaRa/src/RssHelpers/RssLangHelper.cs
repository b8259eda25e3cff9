/*
 * Turns each RssLanguages value into a lowercase two-letter language code string through one
 * static switch, with no instance state or setup. GetLanguageCode is the only entry point: the
 * caller passes an enum value, the matching case assigns its code, and that code is returned, so
 * RssLanguages.Persian gives "fa". A value that matches no case falls through the switch and comes
 * back as an empty string instead of raising an error, so callers that need a code must check for
 * that. The codes are standard two-letter language identifiers, which is why many of them differ
 * from the first letters of the English name.
 */
using JaldaRa.RssElements;

namespace JaldaRa.RssHelpers
{
    /// <summary>
    /// helper class for strong type the inputs of user
    /// </summary>
    sealed class RssLangHelper
    {
        #region -- static helper methods interface ..
        /// <summary>
        /// convert RssLanguages type to its appropriate string 
        /// </summary>
        public static string GetLanguageCode(RssLanguages langName)
        {
            // Starts as string.Empty, so any value with no matching case returns an empty string.
            // Every assignment below is a non-null literal, so the method never returns null.
            string result = string.Empty;
            // There is no default branch, so a value such as an integer cast to RssLanguages that
            // matches no label skips every case and leaves result empty. Case labels must be
            // distinct constants, so at most one case runs, sets result and breaks.
            switch (langName)
            {
                // Persian and English are listed ahead of the alphabetical run below. Their
                // position has no effect on the result, because switch labels are matched by value
                // and not by order.
                case RssLanguages.Persian:
                    result = "fa";
                    break;
                case RssLanguages.English:
                    result = "en";
                    break;
                // From here the cases run alphabetically by English name, ignoring letter case.
                // Keeping a new language in its alphabetical place keeps the list easy to scan,
                // and a second label for the same value would not compile.
                case RssLanguages.Abkhazian:
                    result = "ab";
                    break;
                // The code "om" shares no letters with the enum name, so codes cannot be produced
                // by cutting enum names down. Each code has to be written out in its own case.
                case RssLanguages.Afan:
                    result = "om";
                    break;
                case RssLanguages.Afar:
                    result = "aa";
                    break;
                case RssLanguages.Afrikaans:
                    result = "af";
                    break;
                // Albanian gives "sq" and Armenian gives "hy". Both are cases where the standard
                // code comes from the language's own name and not its English name.
                case RssLanguages.Albanian:
                    result = "sq";
                    break;
                case RssLanguages.Amharic:
                    result = "am";
                    break;
                case RssLanguages.Arabic:
                    result = "ar";
                    break;
                case RssLanguages.Armenian:
                    result = "hy";
                    break;
                case RssLanguages.Assamese:
                    result = "as";
                    break;
                case RssLanguages.Aymara:
                    result = "ay";
                    break;
                case RssLanguages.Azerbaijani:
                    result = "az";
                    break;
                case RssLanguages.Bashkir:
                    result = "ba";
                    break;
                // Basque maps to "eu", another code that does not start with the English name's
                // first letter.
                case RssLanguages.Basque:
                    result = "eu";
                    break;
                case RssLanguages.Bengali:
                    result = "bn";
                    break;
                // Bhutani maps to "dz"; a guess such as "bh" would be wrong, and "bh" already
                // belongs to Bihari two cases below.
                case RssLanguages.Bhutani:
                    result = "dz";
                    break;
                case RssLanguages.Bihari:
                    result = "bh";
                    break;
                case RssLanguages.Bislama:
                    result = "bi";
                    break;
                case RssLanguages.Breton:
                    result = "br";
                    break;
                case RssLanguages.Bulgarian:
                    result = "bg";
                    break;
                // Burmese gives "my" and Cambodian gives "km". Neither code starts with the first
                // letter of its name.
                case RssLanguages.Burmese:
                    result = "my";
                    break;
                case RssLanguages.Byelorussian:
                    result = "be";
                    break;
                case RssLanguages.Cambodian:
                    result = "km";
                    break;
                case RssLanguages.Catalan:
                    result = "ca";
                    break;
                // Chinese gives the plain language code "zh" with no region part. The method only
                // ever returns a bare two-letter code and never a tag such as "zh-cn".
                case RssLanguages.Chinese:
                    result = "zh";
                    break;
                case RssLanguages.Corsican:
                    result = "co";
                    break;
                // Croatian "hr", Serbian "sr" and Serbo_croatian "sh" are three separate enum
                // values with three separate codes. Picking one of them in a caller selects
                // exactly one of these strings.
                case RssLanguages.Croatian:
                    result = "hr";
                    break;
                case RssLanguages.Czech:
                    result = "cs";
                    break;
                case RssLanguages.Danish:
                    result = "da";
                    break;
                case RssLanguages.Dutch:
                    result = "nl";
                    break;
                case RssLanguages.Esperanto:
                    result = "eo";
                    break;
                case RssLanguages.Estonian:
                    result = "et";
                    break;
                case RssLanguages.Faroese:
                    result = "fo";
                    break;
                case RssLanguages.Fiji:
                    result = "fj";
                    break;
                case RssLanguages.Finnish:
                    result = "fi";
                    break;
                case RssLanguages.french:
                    result = "fr";
                    break;
                case RssLanguages.Frisian:
                    result = "fy";
                    break;
                case RssLanguages.Galician:
                    result = "gl";
                    break;
                // Georgian, German and Greek give "ka", "de" and "el". All three codes come from
                // the language's own name rather than its English spelling.
                case RssLanguages.Georgian:
                    result = "ka";
                    break;
                case RssLanguages.German:
                    result = "de";
                    break;
                case RssLanguages.Greek:
                    result = "el";
                    break;
                // Greenlandic returns "kl" rather than anything beginning with "g".
                case RssLanguages.Greenlandic:
                    result = "kl";
                    break;
                case RssLanguages.Guarani:
                    result = "gn";
                    break;
                case RssLanguages.Gujarati:
                    result = "gu";
                    break;
                case RssLanguages.Hausa:
                    result = "ha";
                    break;
                // Hebrew returns "he". This is the only code this method produces for that
                // language.
                case RssLanguages.Hebrew:
                    result = "he";
                    break;
                case RssLanguages.Hindi:
                    result = "hi";
                    break;
                case RssLanguages.Hungarian:
                    result = "hu";
                    break;
                case RssLanguages.Icelandic:
                    result = "is";
                    break;
                case RssLanguages.Indonesian:
                    result = "id";
                    break;
                // Interlingua gives "ia" and Interlingue gives "ie". The names differ only in
                // their last letter, so swapping these two cases would quietly swap the output.
                case RssLanguages.Interlingua:
                    result = "ia";
                    break;
                case RssLanguages.Interlingue:
                    result = "ie";
                    break;
                case RssLanguages.Inuktitut:
                    result = "iu";
                    break;
                case RssLanguages.Inupiak:
                    result = "ik";
                    break;
                // Irish gives "ga", while Scots_gaelic further down gives "gd". These are two
                // Gaelic languages with different codes.
                case RssLanguages.Irish:
                    result = "ga";
                    break;
                case RssLanguages.Italian:
                    result = "it";
                    break;
                case RssLanguages.Japanese:
                    result = "ja";
                    break;
                case RssLanguages.Javanese:
                    result = "jv";
                    break;
                case RssLanguages.Kannada:
                    result = "kn";
                    break;
                case RssLanguages.Kashmiri:
                    result = "ks";
                    break;
                case RssLanguages.Kazakh:
                    result = "kk";
                    break;
                // Kinyarwanda gives "rw" and Kurundi gives "rn". Both codes skip the first letter
                // of the English name.
                case RssLanguages.Kinyarwanda:
                    result = "rw";
                    break;
                case RssLanguages.kirghiz:
                    result = "ky";
                    break;
                case RssLanguages.Korean:
                    result = "ko";
                    break;
                case RssLanguages.Kurdish:
                    result = "ku";
                    break;
                case RssLanguages.Kurundi:
                    result = "rn";
                    break;
                // Laothian returns "lo".
                case RssLanguages.Laothian:
                    result = "lo";
                    break;
                case RssLanguages.Latin:
                    result = "la";
                    break;
                case RssLanguages.Latvian:
                    result = "lv";
                    break;
                case RssLanguages.Lingala:
                    result = "ln";
                    break;
                case RssLanguages.Lithuanian:
                    result = "lt";
                    break;
                case RssLanguages.Macedonian:
                    result = "mk";
                    break;
                case RssLanguages.Malagasy:
                    result = "mg";
                    break;
                case RssLanguages.Malay:
                    result = "ms";
                    break;
                case RssLanguages.Malayalam:
                    result = "ml";
                    break;
                case RssLanguages.Maltese:
                    result = "mt";
                    break;
                case RssLanguages.Maori:
                    result = "mi";
                    break;
                case RssLanguages.Marathi:
                    result = "mr";
                    break;
                // Moldavian returns "mo", which is separate from the "ro" that Romanian returns
                // below.
                case RssLanguages.Moldavian:
                    result = "mo";
                    break;
                case RssLanguages.Mongolian:
                    result = "mn";
                    break;
                case RssLanguages.Nauru:
                    result = "na";
                    break;
                case RssLanguages.Nepali:
                    result = "ne";
                    break;
                case RssLanguages.Norwegian:
                    result = "no";
                    break;
                case RssLanguages.Occitan:
                    result = "oc";
                    break;
                case RssLanguages.Oriya:
                    result = "or";
                    break;
                case RssLanguages.Pashto:
                    result = "ps";
                    break;
                case RssLanguages.Polish:
                    result = "pl";
                    break;
                case RssLanguages.Portuguese:
                    result = "pt";
                    break;
                case RssLanguages.Punjabi:
                    result = "pa";
                    break;
                case RssLanguages.Quechua:
                    result = "qu";
                    break;
                // The underscore in Rhaeto_romance is only part of the enum name; the returned
                // code is still just the two letters "rm".
                case RssLanguages.Rhaeto_romance:
                    result = "rm";
                    break;
                case RssLanguages.Romanian:
                    result = "ro";
                    break;
                case RssLanguages.Russian:
                    result = "ru";
                    break;
                case RssLanguages.Samoan:
                    result = "sm";
                    break;
                case RssLanguages.Sangho:
                    result = "sg";
                    break;
                case RssLanguages.Sanskrit:
                    result = "sa";
                    break;
                case RssLanguages.Scots_gaelic:
                    result = "gd";
                    break;
                case RssLanguages.Serbian:
                    result = "sr";
                    break;
                case RssLanguages.Serbo_croatian:
                    result = "sh";
                    break;
                // Sesotho gives "st", Setswana gives "tn" and Siswati gives "ss". These three
                // neighbouring names map to codes that each have to be checked on their own.
                case RssLanguages.Sesotho:
                    result = "st";
                    break;
                case RssLanguages.Setswana:
                    result = "tn";
                    break;
                case RssLanguages.Shona:
                    result = "sn";
                    break;
                case RssLanguages.Sindhi:
                    result = "sd";
                    break;
                // Singhalese returns "si".
                case RssLanguages.Singhalese:
                    result = "si";
                    break;
                case RssLanguages.Siswati:
                    result = "ss";
                    break;
                case RssLanguages.Slovak:
                    result = "sk";
                    break;
                case RssLanguages.Slovenian:
                    result = "sl";
                    break;
                case RssLanguages.Somali:
                    result = "so";
                    break;
                case RssLanguages.Spanish:
                    result = "es";
                    break;
                case RssLanguages.Sundanese:
                    result = "su";
                    break;
                case RssLanguages.Swahili:
                    result = "sw";
                    break;
                case RssLanguages.Swedish:
                    result = "sv";
                    break;
                case RssLanguages.Tagalog:
                    result = "tl";
                    break;
                case RssLanguages.Tajik:
                    result = "tg";
                    break;
                case RssLanguages.Tamil:
                    result = "ta";
                    break;
                case RssLanguages.Tatar:
                    result = "tt";
                    break;
                case RssLanguages.Telugu:
                    result = "te";
                    break;
                case RssLanguages.Thai:
                    result = "th";
                    break;
                // Tibetan returns "bo", another code with no letter in common with the start of
                // the name.
                case RssLanguages.Tibetan:
                    result = "bo";
                    break;
                case RssLanguages.Tigrinya:
                    result = "ti";
                    break;
                case RssLanguages.Tonga:
                    result = "to";
                    break;
                case RssLanguages.Tsonga:
                    result = "ts";
                    break;
                case RssLanguages.Turkish:
                    result = "tr";
                    break;
                case RssLanguages.Turkmen:
                    result = "tk";
                    break;
                case RssLanguages.Twi:
                    result = "tw";
                    break;
                // Uigur returns "ug".
                case RssLanguages.Uigur:
                    result = "ug";
                    break;
                case RssLanguages.Ukrainian:
                    result = "uk";
                    break;
                case RssLanguages.Urdu:
                    result = "ur";
                    break;
                case RssLanguages.Uzbek:
                    result = "uz";
                    break;
                case RssLanguages.Vietnamese:
                    result = "vi";
                    break;
                case RssLanguages.Volapuk:
                    result = "vo";
                    break;
                // Welsh returns "cy". Tracing it through: result starts empty, this case assigns
                // "cy", break leaves the switch, and the return below hands back "cy".
                case RssLanguages.Welsh:
                    result = "cy";
                    break;
                case RssLanguages.Wolof:
                    result = "wo";
                    break;
                case RssLanguages.Xhosa:
                    result = "xh";
                    break;
                case RssLanguages.Yiddish:
                    result = "yi";
                    break;
                case RssLanguages.Yoruba:
                    result = "yo";
                    break;
                // Zhuang gives "za" and is the second-to-last case. Any enum value added later
                // needs its own case here, or it will return an empty string.
                case RssLanguages.Zhuang:
                    result = "za";
                    break;
                case RssLanguages.Zulu:
                    result = "zu";
                    break;
            }
            // Gives back a two-letter lowercase code for every listed value and an empty string
            // for anything else. No exception is thrown on either path.
            return result;
        }
        #endregion
    }
}
