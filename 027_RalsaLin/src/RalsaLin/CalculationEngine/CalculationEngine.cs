using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.CalculationEngine
{
    /// <summary>
    /// Represents an engine for parsing expressions.
    /// </summary>
    [SuppressMessage("Microsoft.Design", "CA1001:TypesThatOwnDisposableFieldsShouldBeDisposable", Justification = "This type is intended to be used with a garbage collector.")]
    internal abstract class ExpressionParser
    {
        /// <summary>
        /// Lazily built, sorted snapshot of the function names; reset to null whenever a function
        /// is registered.
        /// </summary>
        ReadOnlyCollection<string> functionNames;

        /// <summary>
        /// Gets the default culture information for parsing expressions.  By default, the invariant culture is used.
        /// </summary>
        public static readonly CultureInfo DefaultCulture = CultureInfo.InvariantCulture;

        /// <summary>
        /// Gets the culture information to use when parsing expressions.
        /// </summary>
        /// <value>A <see cref="CultureInfo"/> object.</value>
        public CultureInfo Culture { get; }

        /// <summary>
        /// Initializes a new instance of the <see cref="ExpressionParser"/> class.
        /// </summary>
        protected ExpressionParser()
            : this(DefaultCulture)
        {
        }

        /// <summary>
        /// Represents the list of functions.
        /// </summary>
        protected readonly Dictionary<string, FunctionInfo> functions = new Dictionary<string, FunctionInfo>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Initializes a new instance of the <see cref="ExpressionParser"/> class with the specified culture information.
        /// </summary>
        /// <param name="culture">A <see cref="CultureInfo"/> object.</param>
        [SuppressMessage("Microsoft.Globalization", "CA1304:SpecifyCultureInfo", MessageId = "System.Char.ToLower(System.Char)", Justification = "Using the ToLower(CultureInfo) method would result in calling ToLower twice.")]
        protected ExpressionParser(CultureInfo culture)
        {
            if (culture == null)
            {
                // The culture is required because ListSeparator and function-name sorting both
                // read it.
                throw new ArgumentNullException("culture");
            }

            Culture = culture;
        }

        /// <summary>
        /// Gets the list separator of the culture used for parsing.
        /// </summary>
        public string ListSeparator
        {
            get { return Culture.TextInfo.ListSeparator; }
        }

        /// <summary>
        /// Gets a list of available functions.
        /// </summary>
        /// <value>A <see cref="String"/> collection with the list of available functions.</value>
        [SuppressMessage("Microsoft.Performance", "CA1819:PropertiesShouldNotReturnArrays", Justification = "Exposing an array is the best option in this case.")]
        public ReadOnlyCollection<string> Functions
        {
            get
            {
                // The cached list is rebuilt on the first read after any registration.
                if (functionNames == null)
                {
                    string[] names = new string[functions.Count];
                    functions.Keys.CopyTo(names, 0);
                    // Sorts case-insensitively by the parser's culture, matching the
                    // case-insensitive dictionary keys.
                    Array.Sort(names, StringComparer.Create(Culture, true));
                    functionNames = new ReadOnlyCollection<string>(names);
                }
                return functionNames;
            }
        }

        /// <summary>
        /// Evaluates the specified expression.
        /// </summary>
        /// <param name="expression">The expression to evaluate.</param>
        /// <param name="context">The expression context.</param>
        /// <returns>The result of the evaluation.</returns>
        public abstract Expression Parse(string expression, ExpressionContext context);

        /// <summary>
        /// Registers a function.
        /// </summary>
        /// <param name="name">The function name.</param>
        /// <param name="parametersCount">The number of parameters in the function.</param>
        /// <param name="del">A Delegate that represents the function.</param>
        /// <param name="parametersInfo">The parameter info.</param>
        public void RegisterFunction(string name, int parametersCount, FunctionDelegate del, ParametersInfo parametersInfo, string prefix)
        {
            // Fixed arity: minimum and maximum parameter counts are the same value.
            RegisterFunction(name, parametersCount, parametersCount, del, false, parametersInfo, prefix);
        }

        /// <summary>
        /// Registers a function.
        /// </summary>
        /// <param name="name">The function name.</param>
        /// <param name="parametersMin">The minimum number of parameters in the function.</param>
        /// <param name="parametersMax">The maximum number of parameters in the function.</param>
        /// <param name="del">A Delegate that represents the function.</param>
        /// <param name="parametersInfo">The parameter info.</param>
        public void RegisterFunction(string name, int parametersMin, int parametersMax, FunctionDelegate del, ParametersInfo parametersInfo, string prefix)
        {
            RegisterFunction(name, parametersMin, parametersMax, del, false, parametersInfo, prefix);
        }

        /// <summary>
        /// Registers a function.
        /// </summary>
        /// <param name="name">The function name.</param>
        /// <param name="parametersMin">The minimum number of parameters in the function.</param>
        /// <param name="parametersMax">The maximum number of parameters in the function.</param>
        /// <param name="del">A Delegate that represents the function.</param>
        /// <param name="optionalParenthesis">Whether to use optional parenthesis or not.</param>
        /// <param name="parametersInfo">The parameter info.</param>
        public void RegisterFunction(string name, int parametersMin, int parametersMax, FunctionDelegate del, bool optionalParenthesis, ParametersInfo parametersInfo, string prefix)
        {
            if (string.IsNullOrEmpty(name))
            {
                throw new ArgumentException("Argument cannot be null or empty.", "name");
            }

            // Invalidates the cached name list before adding so the next Functions read includes
            // the new name.
            functionNames = null;
            // Dictionary.Add throws ArgumentException when a name is already registered, ignoring
            // case, so a function cannot be silently replaced.
            functions.Add(name, new FunctionInfo(name, parametersMin, parametersMax, del, optionalParenthesis, parametersInfo, prefix));
        }
    }

    /// <summary>
    /// Represents a token.
    /// </summary>
    [SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses", Justification = "This type does not have instances because data cannot be obtained in advance.")]
    [DebuggerDisplay("{TokenType,nq}: {Value}, {Position}")]
    internal sealed class ExpressionToken
    {
        /// <summary>
        /// Gets the token type.
        /// </summary>
        /// <value>A <see cref="ExpressionTokenType"/> value.</value>
        public ExpressionTokenType TokenType { get; }

        /// <summary>
        /// Gets the token value.
        /// </summary>
        /// <value>An <see cref="Object"/> representing the token value.</value>
        public object Value { get; }

        /// <summary>
        /// Gets the token position.
        /// </summary>
        /// <value>A <see cref="int"/> value representing the position of the token.</value>
        public int Position { get; }

        /// <summary>
        /// Initializes a new instance of the <see cref="ExpressionToken"/> class with the type and position.
        /// </summary>
        /// <param name="tokenType">The token type.</param>
        /// <param name="position">The token position.</param>
        public ExpressionToken(ExpressionTokenType tokenType, object value, int position)
        {
            TokenType = tokenType;
            Value = value;
            Position = position;
        }
    }

    /// <summary>
    /// Represents the data used when evaluating an expression.
    /// </summary>
    [SuppressMessage("Microsoft.Design", "CA1063:ImplementIDisposableCorrectly", Justification = "This type is intended to be used with a garbage collector.")]
    [SuppressMessage("Microsoft.Maintainability", "CA1061:DoNotHideBaseClassMethods", Justification = "The data class is being used except in GetHashCode, the Value property and ConvertValue method.")]
    internal abstract class ExpressionContext
    {
        /// <summary>
        /// Gets the parser.
        /// </summary>
        /// <value>An <see cref="ExpressionParser"/> object.</value>
        public ExpressionParser Parser { get; }

        public abstract bool ResolveMathFunctionsWithDecimalType { get; }

        public abstract bool IsArrayFormula { get; }

        /// <summary>
        /// Gets the culture information to use when evaluating an expression.
        /// </summary>
        /// <value>A <see cref="CultureInfo"/> object.</value>
        public CultureInfo EvaluationCultureInfo { get; }

        /// <summary>
        /// Initializes a new instance of the <see cref="ExpressionContext"/> class with the specified parser and evaluation culture information.
        /// </summary>
        /// <param name="parser">An <see cref="ExpressionParser"/> object.</param>
        /// <param name="evaluationCultureInfo">A <see cref="CultureInfo"/> object.</param>
        public ExpressionContext(ExpressionParser parser, CultureInfo evaluationCultureInfo)
        {
            // Both parser and culture are required; null for either throws at construction.
            Parser = parser ?? throw new ArgumentNullException("parser");
            EvaluationCultureInfo = evaluationCultureInfo ?? throw new ArgumentNullException("evaluationCultureInfo");
        }

        public virtual double ConvertDateToDouble(DateTime value)
        {
            // OLE Automation date: days since 30 December 1899, with the time as a fraction, e.g.
            // noon on 1 January 1900 gives 2.5.
            return value.ToOADate();
        }

        public virtual DateTime ConvertDoubleToDate(double value)
        {
            // Throws ArgumentException for values outside the OLE Automation date range.
            return DateTime.FromOADate(value);
        }

        /// <summary>
        /// The base context never caches: lookups always miss and Cache and
        /// DisallowCachingForCurrentState do nothing unless overridden.
        /// </summary>
        public virtual bool TryGetValueFromCache(Expression expression, out object result)
        {
            result = null;
            return false;
        }

        public virtual void Cache(Expression expression, object result)
        {
        }

        public virtual void DisallowCachingForCurrentState()
        {
        }

        public virtual object ConvertValue(object value, Type conversionType)
        {
#pragma warning disable CA1304 // Specify CultureInfo
            // Converts with the evaluation culture, so number and date strings are parsed by that
            // culture's formats, not the parser's.
            return Convert.ChangeType(value, conversionType, EvaluationCultureInfo);
#pragma warning restore CA1304 // Specify CultureInfo
        }
    }
}
