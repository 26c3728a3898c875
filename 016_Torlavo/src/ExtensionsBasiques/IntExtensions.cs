namespace Torlavo.ExtensionsBasiques
{
    public static class IntExtensions
    {
        /// <summary>
        /// Returns true if value is between minValue and maxValue (inclusive) 
        /// </summary>
        public static bool IsBetween(this int value, int minValue, int maxValue)
        {
            // When minValue is greater than maxValue no value qualifies.
            return (value >= minValue) && (value <= maxValue);
        }

        /// <summary>
        /// Returns true if value is between minValue and maxValue (exclusive) 
        /// </summary>
        public static bool IsStrictlyBetween(this int value, int minValue, int maxValue)
        {
            // Adjacent bounds such as 3 and 4 leave no value strictly between them.
            return (value > minValue) && (value < maxValue);
        }

        /// <summary>
        /// Returns minValue if value less than minValue, otherwise returns value 
        /// </summary>
        public static int AtLeast(this int value, int minValue)
        {
            return value < minValue ? minValue : value;
        }

        /// <summary>
        /// Returns maxValue if value greater than maxValue, otherwise returns value 
        /// </summary>
        public static int AtMost(this int value, int maxValue)
        {
            return value > maxValue ? maxValue : value;
        }

        /// <summary>
        /// Returns minValue if value less than minValue, maxValue if value greater than maxValue, otherwise returns value. 
        /// </summary>
        public static int Between(this int value, int minValue, int maxValue)
        {
            // The maxValue test comes first, so with inverted bounds such as Between(5, 10, 2) the
            // result is 2.
            return (value > maxValue) ? maxValue :
                   ((value < minValue) ? minValue : value);
        }
    }
}
