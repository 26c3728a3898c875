/*
 * Parses the instruction text of a MERGEFIELD field into a read-only record of its name and
 * switches. Parse strips the field type, splits the rest into entries, and dispatches each switch
 * on its second character to collect format entries, text before and after, a preserve-formatting
 * flag and one numeric or date format string. A malformed or unknown switch, a second format
 * string, or \f, \m and a format string all together raise InvalidOperationException. The
 * constructor is private, and Parse builds the instance from the checked values.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Office.Document.MailMerging
{
	using External.Collections;
	using External.Utils;
	using OfmlOString = External.Utils.Optional<string>;

	    // Represents information about a merge field.
	    internal sealed partial class MergeFieldInfo
	    {
	        // Constructor.
	        private MergeFieldInfo(string name, GeneralFieldFormat format, string textBefore, string textAfter, bool preserveFormatting, string formatString)
	        {
	            this.name = name;
	            this.format = format;
	            this.textBefore = textBefore;
	            this.textAfter = textAfter;
	            this.preserveFormatting = preserveFormatting;
	            this.formatString = formatString;
	        }
	
	        // Parses an instruction text to return attribute information.
	        public static MergeFieldInfo Parse(string instructionText)
	        {
	            string name;
	            var format = new GeneralFieldFormat();
	            string textBefore = null;
	            string textAfter = null;
	            bool preserveFormatting = false;
	            // Starts without a value, so HasValue records whether a \# or \@ switch has
	            // already been seen.
	            OfmlOString formatString = new OfmlOString();
	
	            // Remove the 'MERGEFIELD' and leading/trailing spaces from the string.
	            string strField = FormattedTextHelper.RemoveFieldType(instructionText);
	
	            // The first entry is taken as the field name and every later entry as a switch.
	            List<string> arrSwitch = GetSwitch(strField);
	
	            // With no entries, the whole stripped text becomes the name.
	            if (arrSwitch.Count == 0)
	                name = strField;
	            else
	            {
	                if (strField.Length==0)
	                    throw new InvalidOperationException("Merge field name must be defined.");
	                
	                name = arrSwitch[0];
	                for (int i = 1; i < arrSwitch.Count; i++)
	                {
	                    string strSwitch = arrSwitch[i];
	                    // Each switch must start with a backslash.
	                    if (strSwitch[0] != '\\')
	                        throw new InvalidOperationException("Merge field instruction is not valid.");
	
	                    // A lone backslash has no switch letter to dispatch on.
	                    if (strSwitch.Length==1)
	                        throw new InvalidOperationException("Merge field instruction '" + instructionText + "' is not valid.");
	
	                    // Drops the backslash and the switch letter: "\*Upper" gives "Upper", and
	                    // "\v" gives an empty string.
	                    string strSwitchValue = strSwitch.Substring(2);
	
	                    // An accepted switch continues with the next entry; a break or an
	                    // unmatched letter falls through to the throw after the switch.
	                    switch (strSwitch[1])
	                    {
	                        case '*':
	                            format.Add(strSwitchValue);
	                            continue;
	
	                        case 'f':
	                            // A repeated \f replaces the earlier text; \m below behaves the
	                            // same way.
	                            textBefore = GetText(strSwitchValue);
	                            continue;
	
	                        case 'm':
	                            textAfter = GetText(strSwitchValue);
	                            continue;
	
	                        case 'v':
	                            // "\v" alone sets the flag, while "\vx" leaves "x", breaks and is
	                            // rejected.
	                            if (strSwitchValue.Length == 0) // No other arguments allowed
	                            {
	                                preserveFormatting = true;
	                                continue;
	                            }
	                            break;
	
	                        case '#':
	                        case '@':
	                            // \# and \@ share one slot, so giving both, or either one twice,
	                            // throws.
	                            if (formatString.HasValue)
	                                throw new InvalidOperationException("Merge field instruction '" + instructionText + "' has multiple format strings specified.");
	
	                            formatString = new OfmlOString(strSwitchValue);
	                            continue;
	                    }
	
	                    throw new InvalidOperationException("'" + strSwitch + "' is an invalid switch for MERGEFIELD instruction.");
	                }
	
	                // Any two of these three may appear together; only the full combination is
	                // rejected.
	                if (textBefore != null && textAfter != null && formatString.HasValue)
	                    throw new InvalidOperationException("Merge field instruction '" + instructionText + "' cannot have all three optional text before, text after and format string switches.");
	            }
	
	
	            // When no \# or \@ switch was seen, FormatString holds whatever Value0OrDefault
	            // gives for the empty optional.
	            return new MergeFieldInfo(name, format, textBefore, textAfter, preserveFormatting, formatString.Value0OrDefault);
	        }
	
	
	        // 'name'
	        public string Name { get { return name; } }
	        private readonly string name;
	
	        // '\* format'
	        public GeneralFieldFormat Format { get { return format; } }
	        private readonly GeneralFieldFormat format;
	
	        // '\f text'
	        public string TextBefore { get { return textBefore; } }
	        private readonly string textBefore;
	
	        // '\m text'
	        public string TextAfter { get { return textAfter; } }
	        private readonly string textAfter;
	
	        // '\v'
	        public bool PreserveFormatting { get { return preserveFormatting; } }
	        private readonly bool preserveFormatting;
	
	        // '\# numeric_format' or '\@ date_time_format'
	        public string FormatString { get { return formatString; } }
	        private readonly string formatString;
	    }
}
