/*
 * Represents a call to a function described by FunctionInfo. ToString writes the prefix, the name
 * and an optional argument list. Evaluate first looks in the context cache; otherwise it hands the
 * parameter list to the info's delegate. In an array formula with spillable parameters, those
 * parameters are evaluated as ranges and the call is mapped element by element through
 * RangeCalculator.Map. Optimize rebuilds the call from optimised parameters, or folds it into a
 * LiteralExpression.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Text;
using JetBrains.Annotations;
using RalsaLin.CalculationEngine.Ranges;

namespace RalsaLin.CalculationEngine.Expressions
{
	/// <summary>
	/// Represents a function with its optional arguments.
	/// </summary>
	[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
	[SuppressMessage("Microsoft.Design", "CA1036:OverrideMethodsOnComparableTypes")]
	internal class FunctionExpression : Expression
	{
		/// <summary>
		/// Null rather than an empty string, so comparisons against Info.Prefix can tell "no
		/// prefix" apart from a value.
		/// </summary>
		internal const string NoPrefix = null;
		internal const string XlfnPrefix = "_xlfn.";
		internal const string XlfnXlwsPrefix = "_xlfn._xlws.";

		/// <summary>
		/// Sorted longest first, so a search in list order meets "_xlfn._xlws." before "_xlfn.",
		/// which is its own start.
		/// </summary>
		internal static readonly IList<string> FunctionPrefixes = new[]
		{
			XlfnPrefix, XlfnXlwsPrefix
		}.OrderByDescending(x => x.Length).ToList();

		/// <summary>
		/// Shared empty sequence returned by GetChildExpressions when the call has no parameter
		/// list.
		/// </summary>
		private static readonly IEnumerable<Expression> EmptyParameters = new Expression[0];

		/// <summary>
		/// Initializes a new instance of the FunctionExpression class.
		/// </summary>
		/// <param name="info">Function to be called.</param>
		/// <param name="parameters">Function parameters.</param>
		public FunctionExpression([NotNull] FunctionInfo info, [CanBeNull] IList<Expression> parameters)
			: this(info, parameters, NoPrefix)
		{
		}

		/// <summary>
		/// Initializes a new instance of the FunctionExpression class.
		/// </summary>
		/// <param name="info">Function to be called.</param>
		/// <param name="parameters">Function parameters.</param>
		/// <param name="functionPrefix">A custom function prefix.</param>
		public FunctionExpression([NotNull] FunctionInfo info, [CanBeNull] IList<Expression> parameters, string functionPrefix)
		{
			// Info is checked before CheckParameters runs, so validation never happens on a null
			// info.
			Info = info ?? throw new ArgumentNullException(nameof(info));

			Info.CheckParameters(parameters);

			// A null list is kept as null rather than made empty. ToString then prints the bare
			// name with no parentheses, while an empty list prints "NAME()".
			if (parameters != null) {
				// ReadOnlyCollection wraps the caller's list without copying, so later changes to
				// that list show through Parameters.
				Parameters = new ReadOnlyCollection<Expression>(parameters);
			}

			FunctionPrefix = functionPrefix;
		}

		/// <summary>
		/// Gets the function to be called.
		/// </summary>
		[NotNull]
		public FunctionInfo Info { get; private set; }

		[CanBeNull]
		public ReadOnlyCollection<Expression> Parameters { get; private set; }

		public string FunctionPrefix { get; private set; }

		public sealed override ExpressionType ExpressionType => ExpressionType.Function;

		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, [CanBeNull] ExpressionContext context)
		{
			if (insertSpace && formatted) {
				buffer.Append(' ');
			}

			// An explicit FunctionPrefix wins over Info.Prefix, and an empty string counts as
			// none. For example, FunctionPrefix "_xlfn." with Info.Name "X" prints "_xlfn.X".
			if (!string.IsNullOrEmpty(FunctionPrefix)) {
				buffer.Append(FunctionPrefix);
			} else if (Info.Prefix != NoPrefix) {
				buffer.Append(Info.Prefix);
			}

			buffer.Append(Info.Name);

			if (Parameters != null) {
				buffer.Append('(');

				for (var i = 0; i < Parameters.Count; i++) {
					// Every parameter after the first gets insertSpace, so formatted output reads
					// "F(a, b)".
					Parameters[i].ToString(buffer, i > 0, formatted, context);

					if (i < Parameters.Count - 1) {
						// The separator comes from ExpressionParser.DefaultCulture, not from the
						// context.
						buffer.Append(ExpressionParser.DefaultCulture.TextInfo.ListSeparator);
					}
				}

				buffer.Append(')');
			}
		}

		/// <inheritdoc />
		[SuppressMessage("Microsoft.Usage", "CA2201:DoNotRaiseReservedExceptionTypes")]
		public override object Evaluate([CanBeNull] ExpressionContext context)
		{
			// Evaluation needs a context for caching, even though the parameter is marked as
			// nullable.
			Debug.Assert(context != null, "context != null");

			object cachedValue;
			// The cache is keyed by this expression, so Equals and GetHashCode decide which calls
			// share a cached result.
			if (context.TryGetValueFromCache(this, out cachedValue)) {
				return cachedValue;
			}

			// Spilling happens only when both are true: the context is an array formula, and the
			// function declares at least one spillable position for this argument count.
			if (context.IsArrayFormula && Info.ParametersInfo.GetSpillableParameters(Parameters?.Count ?? 0).Count > 0) {
				return EvaluateWithSpilling(context);
			}

			var result = Evaluate(Info, Parameters, context);

			// A non-cacheable function also marks the whole current context state as not
			// cacheable.
			if (Info.CanBeCached()) {
				context.Cache(this, result);
			} else {
				context.DisallowCachingForCurrentState();
			}

			return result;
		}

		public IRange EvaluateWithSpilling(ExpressionContext context)
		{
			// A working copy, so the per-element substitutions below never touch Parameters.
			var parameters = Parameters.ToList();
			var spillableParameters = Info.ParametersInfo.GetSpillableParameters(Parameters?.Count ?? 0);

			// Each spillable parameter is evaluated as a range once, before mapping starts.
			var initialParameters = spillableParameters
				.Select(spillableParameter => EvaluateSpillableParameter(parameters[spillableParameter], context))
				.ToArray();

			// The lambda receives one value per spillable parameter, in the order of
			// spillableParameters. It writes them into the shared working list and calls the
			// delegate. The last argument turns an exception into a FuncExpression that rethrows
			// it when evaluated.
			return RangeCalculator.Map(initialParameters, values =>
			{
				for (var i = 0; i < spillableParameters.Count; i++) {
					// Values that are already expressions are passed on as they are; anything else
					// is wrapped as a literal.
					parameters[spillableParameters[i]] = values[i] as Expression ?? new LiteralExpression(values[i]);
				}

				return Evaluate(Info, parameters, context);
			}, exception => new FuncExpression(() => throw exception));
		}

		private IRange EvaluateSpillableParameter(Expression expression, ExpressionContext context)
		{
			try {
				return expression.EvaluateAsRange(context);
			}
			catch (Exception exception) {
				// A failing parameter becomes a one-value range whose FuncExpression rethrows the
				// exception, so the failure is deferred to evaluation instead of aborting the
				// mapping.
				return new SimpleRange(new FuncExpression(() => throw exception));
			}
		}

		[CanBeNull]
		public static object Evaluate([NotNull] FunctionInfo info, [CanBeNull] IList<Expression> parameters, [CanBeNull] ExpressionContext context)
		{
			Debug.Assert(info != null, "info != null");

			// The delegate gets the parameter list as given, which may be null or contain
			// substituted literals.
			return info.Delegate(parameters, context);
		}

		[SuppressMessage("Microsoft.Usage", "CA2201:DoNotRaiseReservedExceptionTypes")]
		public override Expression Optimize([CanBeNull] ExpressionContext context)
		{
			// Folds to a literal only when there is at least one parameter, all optimised
			// parameters are literals and the function can be cached.
			var useOriginal = false;
			// Stays null when Parameters is null, so the rebuilt call keeps the "no parentheses"
			// form.
			Expression[] parameters = null;

			if (Parameters != null) {
				useOriginal = true;
				parameters = new Expression[Parameters.Count];

				for (var i = 0; i < Parameters.Count; i++) {
					var optimized = Parameters[i].Optimize(context);

					if (optimized.ExpressionType != ExpressionType.Literal) {
						useOriginal = false;
					}

					parameters[i] = optimized;
				}
			}

			// The rebuilt call goes through the two-argument constructor. It therefore has no
			// FunctionPrefix and prints with Info.Prefix, and CheckParameters runs again on the
			// optimised list.
			if (!useOriginal || !Info.CanBeCached()) {
				return new FunctionExpression(Info, parameters);
			}

			// Evaluates this call on its original parameters, which also stores the result in the
			// context cache.
			return new LiteralExpression(Evaluate(context));
		}

		public override IEnumerable<Expression> GetChildExpressions()
		{
			return Parameters ?? EmptyParameters;
		}

		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		protected bool Equals([NotNull] FunctionExpression other)
		{
			// Calls are matched by function name rather than by FunctionInfo instance; the
			// parameter collections are compared with object.Equals.
			return Equals(Info.Name, other.Info.Name) && Equals(Parameters, other.Parameters);
		}

		[SuppressMessage("ReSharper", "BaseObjectEqualsIsObjectEquals", Justification = "Reviewed.")]
		public override bool Equals([CanBeNull] object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			if (ReferenceEquals(this, obj)) return true;
			// An exact type match is required, so a subclass instance never equals a base
			// FunctionExpression.
			if (obj.GetType() != GetType()) return false;
			return Equals((FunctionExpression)obj);
		}

		public override int GetHashCode()
		{
			if (Parameters == null) {
				return Info.GetHashCode();
			}

			// Combines the Info hash with each parameter's hash in order, so reordered arguments
			// usually hash differently.
			var hashCode = default(HashCode);
			hashCode.Add(Info.GetHashCode());
			foreach (var parameter in Parameters) {
				hashCode.Add(parameter.GetHashCode());
			}

			return hashCode.ToHashCode();
		}
	}
}
