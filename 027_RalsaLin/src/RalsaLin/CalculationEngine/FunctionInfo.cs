/*
 * Describes one callable function: its name, the allowed range of argument counts, the delegate
 * that implements it, whether it may be written without parentheses, and which argument positions
 * are spillable. Construction validates the name and the arity. ParametersInfo stores spillable
 * positions either as an explicit list or as a span from a first to a last index, and clips them
 * to the actual argument count on request.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.CalculationEngine
{
    internal sealed class FunctionInfo
    {
        public string Name { get; private set; }

        public int ParametersMin { get; private set; }

        public int ParametersMax { get; private set; }

        public FunctionDelegate Delegate { get; private set; }

        public bool OptionalParenthesis { get; private set; }

        public ParametersInfo ParametersInfo { get; }

        public string Prefix { get; }

        public FunctionInfo(string name, int parametersMin, int parametersMax, FunctionDelegate del, bool optionalParenthesis, ParametersInfo parametersInfo, string prefix)
        {
            if (string.IsNullOrEmpty(name))
            {
                throw new ArgumentException("Argument cannot be null or empty.", nameof(name));
            }
            if (parametersMin < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(parametersMin), "Argument must be a positive number.");
            }
            if (parametersMax < parametersMin)
            {
                throw new ArgumentOutOfRangeException(nameof(parametersMax), "Argument must be equal or greater than min parameters count.");
            }

            Name = name;
            ParametersMin = parametersMin;
            ParametersMax = parametersMax;
            Delegate = del;
            // Parentheses can be optional only for functions taking no arguments; any other arity
            // forces this to false, whatever was passed.
            OptionalParenthesis = parametersMin == 0 && parametersMax == 0 && optionalParenthesis;
            ParametersInfo = parametersInfo;
            Prefix = prefix;
        }

        /// <summary>
        /// Zero-argument functions return before any check, so even a null or non-empty collection
        /// passes. Otherwise the count must lie within ParametersMin and ParametersMax inclusive;
        /// with 1 to 3 allowed, for example, four arguments throw ArgumentOutOfRangeException.
        /// </summary>
        public void CheckParameters(ICollection<Expressions.Expression> parameters)
        {
            if (ParametersMin == 0 && ParametersMax == 0)
            {
                return;
            }

            if (parameters == null)
            {
                throw new ArgumentNullException(nameof(parameters));
            }

            if (parameters.Count < ParametersMin || parameters.Count > ParametersMax)
            {
                throw new ArgumentOutOfRangeException(nameof(parameters), "Parameters count is not within required range.");
            }
        }

        /// <summary>
        /// Returns false only for the five names listed, matched case-sensitively by the string
        /// switch, and true for every other name.
        /// </summary>
        public bool CanBeCached()
        {
            switch (Name)
            {
                case "RAND":
                case "RANDBETWEEN":
                case "ROW":
                case "COLUMN":
                case "NOW":
                    return false;
                default:
                    return true;
            }
        }

    }

    internal class ParametersInfo
    {
        public static readonly ParametersInfo Empty = new ParametersInfo(new int[0]);
        public static readonly ParametersInfo AllSpillableParameters = new ParametersInfo(0, MaxParameters);

        private const int MaxParameters = 256;

        /// <summary>
        /// Non-null only for instances built from a list; when it is null, the span fields give the
        /// spillable indexes instead.
        /// </summary>
        private readonly IList<int> spillableParameters;
        private readonly int firstSpillableParameter;
        private readonly int lastSpillableParameter;

        private ParametersInfo(IList<int> spillableParameters)
        {
            this.spillableParameters = spillableParameters;
        }

        private ParametersInfo(int firstSpillableParameter, int lastSpillableParameter)
        {
            this.firstSpillableParameter = firstSpillableParameter;
            this.lastSpillableParameter = lastSpillableParameter;
        }

        public IList<int> GetSpillableParameters(int parameterCount)
        {
            if (spillableParameters != null)
            {
                return spillableParameters.Where(parameter => parameter < parameterCount).ToList();
            }
            else
            {
                // Span branch, clipped to the last real argument: AllSpillableParameters with 3
                // arguments yields 0, 1 and 2, and with 0 arguments the count is 0 and the list is
                // empty.
                return Enumerable.Range(firstSpillableParameter, Math.Min(lastSpillableParameter, parameterCount - 1) - firstSpillableParameter + 1).ToList();
            }
        }

        public static ParametersInfo FromSpillableParameters(params int[] spillableParameters)
        {
            return new ParametersInfo(spillableParameters);
        }

        /// <summary>
        /// Lists the first index and every second index after it, up to MaxParameters inclusive;
        /// starting at 1 that is 1, 3, ..., 255. GetSpillableParameters later cuts this to indexes
        /// below the argument count, for example 1 and 3 for four arguments.
        /// </summary>
        public static ParametersInfo EverySecondSpillableParameter(int firstSpillableParameter)
        {
            var spillableParameters = new List<int>();
            for (int parameter = firstSpillableParameter; parameter <= MaxParameters; parameter += 2)
            {
                spillableParameters.Add(parameter);
            }
            return new ParametersInfo(spillableParameters);
        }
    }

}
