namespace RalsaLin.Drawing
{
    static class ColorSpaceTypeExtensions
    {
        /// <summary>
        /// Indexed by the enum value, so order must follow ColorSpaceType.
        /// </summary>
        static readonly int[] componentCounts = new int[] { 1, 1, 3, 4, 0 };
        public static int GetComponentCount(this ColorSpaceType colorSpaceType)
        {
            return componentCounts[(int)colorSpaceType];
        }
    }
}
