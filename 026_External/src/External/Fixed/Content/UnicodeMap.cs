/*
 * Builds a character-to-string map from the ASCII text of a ToUnicode-style CMap and uses it to
 * decode strings. Read finds each bfrange or bfchar section, expands ranges into consecutive code
 * points and parses single entries. All of these go into one dictionary, where a later entry for
 * the same code replaces an earlier one. Decode then replaces each mapped character and passes the
 * others through.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace External.Fixed.Content
{
    sealed class UnicodeMap
    {
        #region static members
        /// <summary>
        /// The lazy match with Singleline lets a section span lines and stop at its first end
        /// marker.
        /// </summary>
        static readonly Regex RangeOrCharRegex = new Regex(@"(beginbfrange|beginbfchar)(.*?)end(bfrange|bfchar)", RegexOptions.Singleline);
        static readonly Regex RangeRegex = new Regex(@"<([0-9a-fA-F]{4})><([0-9a-fA-F]{4})><([0-9a-fA-F]{4})>");
        static readonly Regex CharRegex = new Regex(@"<([0-9a-fA-F]{4})><([0-9a-fA-F<>]+)>");

        public static UnicodeMap Read(byte[] bytes)
        {
            string data = Encoding.ASCII.GetString(bytes);

            UnicodeMap output = new UnicodeMap();

            foreach (Match rangeOrCharMatch in UnicodeMap.RangeOrCharRegex.Matches(data))
            {
                string type = rangeOrCharMatch.Groups[1].Value;
                string values = rangeOrCharMatch.Groups[2].Value;

                if (type == "beginbfrange")
                {
                    MatchCollection matches = UnicodeMap.RangeRegex.Matches(values);
                    foreach (Match match in matches)
                    {
                        int from = Convert.ToInt32(match.Groups[1].Value, 16);
                        int to = Convert.ToInt32(match.Groups[2].Value, 16);
                        int dest = Convert.ToInt32(match.Groups[3].Value, 16);

                        // Destinations increase with the source code: <0020><0022><0041> maps
                        // 0x20, 0x21 and 0x22 to "A", "B" and "C".
                        for (int i = from; i <= to; i++)
                        {
                            output.map[(char)i] = char.ConvertFromUtf32(dest).ToString();                            
                            dest++;
                        }
                    }
                }
                else
                {
                    MatchCollection matches = UnicodeMap.CharRegex.Matches(values);
                    foreach (Match match in matches)
                    {
                        char inputIndex = (char)Convert.ToUInt16(match.Groups[1].Value, 16);
                        output.map[inputIndex] = UnicodeMap.ParseDestinationString(match.Groups[2].Value);
                    }
                }
            }

            return output;
        }

        static string ParseDestinationString(string value)
        {
            StringBuilder output = new StringBuilder();

            // A bracketed list gives one code point per hex group; otherwise the value is split
            // into 4-digit UTF-16 units, so "00660069" becomes "fi", and a length that is not a
            // multiple of 4 makes Substring throw.
            if (value.Contains("<"))
            {
                foreach (string unicode in value.Split(new[] { '<', '>' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    output.Append(char.ConvertFromUtf32(Convert.ToInt32(unicode, 16)));
                }
            }
            else
            {
                for (int i = 0; i < value.Length; i += 4)
                {
                    output.Append((char)Convert.ToUInt16(value.Substring(i, 4), 16));
                }
            }

            return output.ToString();
        }
        #endregion


        #region Member variables

        readonly IDictionary<char, string> map = new Dictionary<char, string>();
        #endregion
        #region Methods
        public string Decode(string value)
        {
            StringBuilder output = new StringBuilder();
            foreach (char c in value)
            {
                // Characters with no entry are copied unchanged, so an empty map returns the input
                // as it is.
                if (this.map.ContainsKey(c))
                {
                    output.Append(this.map[c]);
                }
                else
                {
                    output.Append(c);
                }
            }
            return output.ToString();
        }
        #endregion
    }
}
