/*
 * Represents a function call in a formula tree. The parameters are checked against FunctionInfo at
 * construction, and evaluation hands the parameter list to the info's delegate. Results go through
 * the context cache, except in array formulas with spillable parameters: there the call is mapped
 * over each element of those parameters' ranges through RangeCalculator. Optimize folds calls
 * whose arguments are all literals into a LiteralExpression. ToString writes the call back as
 * formula text with an optional prefix. Null Parameters means no parentheses are written at all,
 * which differs from an empty list.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using RalsaLin.Office.CalculationEngine.Ranges;

namespace RalsaLin.Office.CalculationEngine.Expressions
{
    /// <summary>
    /// Represents a named function (such as AVERAGE(), SUM(), OR()) 
    /// with a certain, possibly zero (empty parantheses in Excel formula syntax) 
    /// amount of parameters.
    /// </summary>
    internal class FunctionExpression : Expression
    {
        /// <summary>
        /// A null prefix makes ToString fall back to Info.Prefix.
        /// </summary>
        internal const string NoPrefix = null;
        internal const string XlfnPrefix = "_xlfn.";
        internal const string XlfnXlwsPrefix = "_xlfn._xlws.";
        /// <summary>
        /// Ordered longest first: "_xlfn._xlws." (12 chars) comes before "_xlfn." (6 chars), which
        /// is also its leading part, so an in-order prefix match finds the longer one.
        /// </summary>
        internal static readonly IList<string> FunctionPrefixes = new[] { XlfnPrefix, XlfnXlwsPrefix }
            .OrderByDescending(x => x.Length)
            .ToList();
        /// <summary>
        /// Returned by GetChildExpressions when Parameters is null, so callers get an empty
        /// sequence rather than null.
        /// </summary>
        private static readonly IEnumerable<Expression> EmptyParameters = new Expression[0];

        /// <summary>
        /// The description of the function.
        /// </summary>
        public FunctionInfo Info { get; private set; }

        /// <summary>
        /// The parameters to the function if any. May be null, which is different from
        /// being an empty, but not nulle collection.
        /// </summary>
        public ReadOnlyCollection<Expression> Parameters { get; private set; }

        /// <summary>
        /// When set and non-empty, this is written before the name in place of Info.Prefix.
        /// </summary>
        public string FunctionPrefix { get; private set; }

        /// <summary>
        /// Creates a function with parameters.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="parameters"></param>
        public FunctionExpression(FunctionInfo info, IList<Expression> parameters)
            : this(info, parameters, NoPrefix)
        {
            
        }

        public FunctionExpression(FunctionInfo info, IList<Expression> parameters, string functionPrefix)
        {
            Info = info ?? throw new ArgumentNullException("info");
            // Validation sees the raw argument, which may be null. The ReadOnlyCollection wraps
            // the caller's list rather than copying it.
            Info.CheckParameters(parameters);

            if (parameters != null)
            {
                Parameters = new ReadOnlyCollection<Expression>(parameters);
            }

            FunctionPrefix = functionPrefix;
        }

        public sealed override ExpressionType ExpressionType
        {
            get { return ExpressionType.Function; }
        }

        internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, ExpressionContext context)
        {
            if (insertSpace && formatted)
            {
                buffer.Append(' ');
            }

            // An explicit FunctionPrefix takes precedence over Info.Prefix. For example,
            // FunctionPrefix "_xlfn." with name "X" writes "_xlfn.X" whatever Info.Prefix holds.
            if (!string.IsNullOrEmpty(FunctionPrefix))
            {
                buffer.Append(FunctionPrefix);
            }
            else if (Info.Prefix != null)
            {
                buffer.Append(Info.Prefix);
            }

            buffer.Append(Info.Name);
            // With null Parameters only the name is written; an empty list writes "NAME()".
            if (Parameters != null)
            {
                buffer.Append('(');

                for (int i = 0; i < Parameters.Count; i++)
                {
                    // Only arguments after the first may get a leading space, which falls after
                    // the culture's list separator.
                    bool param_insert_space = i > 0;
                    Parameters[i].ToString(buffer, param_insert_space, formatted, context);
                    if (i < Parameters.Count - 1)
                    {
                        buffer.Append(ExpressionParser.DefaultCulture.TextInfo.ListSeparator);
                    }
                }

                buffer.Append(')');
            }
        }

        public override object Evaluate(ExpressionContext context)
        {
            object value;
            // A cache hit returns before the spilling check, so a cached call never spills again.
            if (context.TryGetValueFromCache(this, out value))
            {
                return value;
            }
            if (context.IsArrayFormula)
            {
                // Spilling is used only in array formulas, and only when the info reports at least
                // one spillable position for the actual argument count (0 when Parameters is
                // null).
                if (Info.ParametersInfo.GetSpillableParameters(Parameters?.Count ?? 0).Count > 0)
                {
                    // there is a parameter that potentially can spill.
                    return EvaluateWithSpilling(context);
                }
            }

            value = Evaluate(Info, Parameters, context);
            // When the function cannot be cached, the context is told via
            // DisallowCachingForCurrentState instead of storing the value.
            if (Info.CanBeCached())
            {
                context.Cache(this, value);
            }
            else
            {
                context.DisallowCachingForCurrentState();
            }

            return value;
        }

        public IRange EvaluateWithSpilling(ExpressionContext context)
        {
            // This is a working copy: the mapping callback overwrites the spillable positions in
            // it for each element, leaving Parameters itself unchanged.
            var parameters = Parameters.ToList();
            var spillableParameters = Info.ParametersInfo.GetSpillableParameters(Parameters?.Count ?? 0);
            // Each spillable parameter is evaluated to a range. The callback treats values[i] as
            // the element for position spillableParameters[i] and re-evaluates the whole call with
            // those elements substituted. The last lambda turns an exception into a FuncExpression
            // that rethrows it when evaluated.
            return RangeCalculator.Map(
                spillableParameters
                    .Select(spillableParameter => EvaluateSpillableParameter(parameters[spillableParameter], context))
                    .ToArray(),
                values =>
                {
                    for (var i = 0; i < spillableParameters.Count; i++)
                    {
                        // Elements that are already expressions are substituted directly; any
                        // other value is wrapped in a LiteralExpression, since the delegate takes
                        // expressions.
                        parameters[spillableParameters[i]] = (values[i] as Expression) ?? new LiteralExpression(values[i]);
                    }

                    return Evaluate(Info, parameters, context);
                }, exception => new FuncExpression(() => throw exception));
        }

        private IRange EvaluateSpillableParameter(Expression expression, ExpressionContext context)
        {
            // A failure here is not propagated. It becomes a one-cell range whose element rethrows
            // the exception, so the error only surfaces where that element is evaluated.
            try
            {
                return expression.EvaluateAsRange(context);
            }
            catch (Exception exception)
            {
                return new SimpleRange(new FuncExpression(() => throw exception));
            }
        }

        public static object Evaluate(FunctionInfo info, IList<Expression> parameters, ExpressionContext context)
        {
            // Applies the info's delegate directly, with no caching or spilling.
            return info.Delegate(parameters, context);
        }

        public override Expression Optimize(ExpressionContext context)
        {
            // Starts false so a call with null Parameters is never folded.
            var all_constant = false;
            Expression[] optimized_parameters = null;
            if (Parameters != null)
            {
                all_constant = true;
                optimized_parameters = new Expression[Parameters.Count];
                for (int i = 0; i < Parameters.Count; i++)
                {
                    var optimized = Parameters[i].Optimize(context);
                    // One non-literal argument prevents folding, but every argument is still
                    // optimized so the rebuilt call carries optimized children.
                    if (optimized.ExpressionType != ExpressionType.Literal)
                    {
                        all_constant = false;
                    }
                    optimized_parameters[i] = optimized;
                }
            }

            if (all_constant && Info.CanBeCached())
            {
                // Folds to a literal when every optimized argument is a literal and the function
                // can be cached. Evaluate runs on the original Parameters, not the optimized ones.
                return new LiteralExpression(Evaluate(context));
            }

            // The rebuilt call uses the prefix-less constructor, so FunctionPrefix becomes
            // NoPrefix and ToString falls back to Info.Prefix. CheckParameters also runs again on
            // the optimized list.
            return new FunctionExpression(Info, optimized_parameters);
        }

        public override IEnumerable<Expression> GetChildExpressions()
        {
            var parameters = Parameters;
            return parameters ?? EmptyParameters;
        }

        #region Equals and GetHashCode implementation

        protected bool Equals(FunctionExpression other)
        {
            // Compares the function name and the Parameters collections, but not FunctionPrefix.
            // ReadOnlyCollection does not override Equals, so parameters match only when both are
            // null or are the same collection instance.
            return Equals(Info.Name, other.Info.Name) && Equals(Parameters, other.Parameters);
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }
            if (ReferenceEquals(this, obj))
            {
                return true;
            }
            if (obj.GetType() != GetType())
            {
                return false;
            }
            return Equals((FunctionExpression)obj);
        }

        public override int GetHashCode()
        {
            if (Parameters == null)
            {
                // A call without parameters hashes the same as its FunctionInfo.
                return Info.GetHashCode();
            }

            // Info's hash is combined with each parameter hash in order, so reordering the
            // arguments changes the hash.
            var hash_code = new System.HashCode();
            hash_code.Add(Info.GetHashCode());
            foreach (var parameter in Parameters)
            {
                hash_code.Add(parameter.GetHashCode());
            }

            return hash_code.ToHashCode();
        }

        #endregion
    }
}
