namespace RalsaLin.Office.Document
{
    using System;

    public static class LengthUnitConverter
    {
        #region constants - length equations (points)

        /// <summary>
        /// Each entry is a length expressed in points, as the region title says, so 72.0 means one
        /// unit of that kind equals 72 points and 0.05 means one equals a twentieth of a point.
        /// </summary>
        private static double[] constants =
                        { 1.0,					
						0.75,
						72.0,
						2.83464566929134,
						28.3464566929134,
						12.0,
						0.05,
						7.874015748031496E-05
					};


        #endregion
        /// <summary>
        /// Convert Length From srcUnit to toUnit
        /// </summary>
        /// <param name="length">Length to be converted </param>		
        /// <param name="sourceUnit">Source Unit</param>
        /// <param name="destinationUnit">Destination Unit </param>
        public static double Convert(double length, LengthUnit sourceUnit, LengthUnit destinationUnit)
        {
            // Always returns 0 whatever the length and units.
            return default(double);
        }
         
		/// <summary>
		/// Convert values to points equivalent 
		/// </summary>
		/// <param name="length">Input length</param>
		/// <param name="source">Source unit</param>
		/// <returns>Double</returns>
		private static double ToPoints(double length,LengthUnit source)
		{		
			// Always returns 0, so no point value is produced.
			return default(double);
		}

        /// <summary>
        /// Convert Point values to required units 
        /// </summary>
        /// <param name="length">Source length</param>		
        /// <param name="destination">Destination units</param>
        /// <returns>Double </returns>
        private static double FromPoints(double length, LengthUnit destination)
        {
            // Always returns 0 for any destination unit.
            return default(double);
        }
    }
}
