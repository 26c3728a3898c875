/*
 * Models a mail merge IF field instruction as two compared expressions, a comparison operator and
 * one or two result arguments. The shape comes from the named groups of one compiled,
 * culture-invariant regular expression. Instances are created only through the private
 * constructor.
 */
using System.Text.RegularExpressions;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.MailMerging
{
    internal sealed class IfFieldInfo
    {
        /// <summary>
        /// For IF "a b" = 5 yes no, the groups are expression1 "a b" (quotes excluded),
        /// fieldOperator "=", expression2 "5", fieldArgument1 "yes" and fieldArgument2 "no". The
        /// operator must be followed by whitespace, so for "&lt;=" the "&lt;" alternative fails at
        /// the "=" and the engine backtracks to "&lt;=". The second argument is optional, so its
        /// group has an empty Value when absent. The pattern is not anchored.
        /// </summary>
        private static readonly Regex fieldInstructionRegex = new Regex("IF\\s+(\"(?<expression1>.*?)\"|(?<expression1>\\S+?))\\s+(?<fieldOperator>=|<>|<|>|<=|>=)\\s+(\"(?<expression2>.*?)\"|(?<expression2>\\S+?))\\s+(\"(?<fieldArgument1>.*?)\"|(?<fieldArgument1>\\S+))(\\s+(\"(?<fieldArgument2>.*?)\"|(?<fieldArgument2>\\S+)))?", RegexOptions.Compiled | RegexOptions.CultureInvariant);

        public string Expression1
        {
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public IfFieldOperator FieldOperator
        {
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public string Expression2
        {
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public string FieldArgument1
        {
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public string FieldArgument2
        {
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }

        /// <summary>
        /// Undefined is member zero and therefore the enum's default value.
        /// </summary>
        internal enum IfFieldOperator
        {
            Undefined,
            Equal,
            NotEqual,
            Less,
            LessEqual,
            Greater,
            GreaterEqual
        }

        /// <summary>
        /// Private, so callers outside the class cannot create instances directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private IfFieldInfo(string expression1, IfFieldOperator fieldOperator, string expression2, string fieldArgument1, string fieldArgument2)
        {
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string CalculateValue()
        {
            return default(string);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IfFieldInfo Parse(string instructionText)
        {
            return default(IfFieldInfo);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string ResolveFieldArgument(string fieldArgument, string quotedFieldArgument)
        {
            return default(string);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string UnquoteFieldArgument(string quotedFieldArgument)
        {
            return default(string);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IfFieldOperator OperatorFromString(string value)
        {
            return default(IfFieldOperator);
        }
    }
}
