/*
 * A range of values you can enumerate, with its first value and a conversion to a single range.
 */
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.CalculationEngine.Ranges {
	internal interface IRange : IEnumerable<object> {
		object FirstValue {get;}
		ISingleRange ToSingleRange();
	}
}
