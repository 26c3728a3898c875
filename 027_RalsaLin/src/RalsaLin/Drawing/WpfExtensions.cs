/*
 * Helpers for WPF objects: freezing a Freezable in place, and attaching a RalsaLin Color to a WPF
 * brush through an attached dependency property.
 */
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Drawing
{
    internal static class FreezableExtensions
    {
        public static TFreezable AsFrozen<TFreezable>(this TFreezable freezable)
            where TFreezable : Freezable
        {
            // Returns the same instance; one that cannot be frozen comes back still mutable.
            if (freezable is null || freezable.IsFrozen) return freezable;
            if (freezable.CanFreeze)
                freezable.Freeze();
            return freezable;
        }
    }

    internal static class RalsaLinAttachedPropertyStore
    {
        /// <summary>
        /// The read is a cast, so the stored value must be a Color? or null.
        /// </summary>
        public static Color? GetRalsaLinColor(this System.Windows.Media.Brush brush)
            => (Color?)brush.GetValue(RalsaLinColorProperty);

        public static void SetRalsaLinColor(this System.Windows.Media.Brush brush, Color? value)
            => brush.SetValue(RalsaLinColorProperty, value);

        /// <summary>
        /// Brushes with no value set read null.
        /// </summary>
        public static readonly DependencyProperty RalsaLinColorProperty =
            DependencyProperty.RegisterAttached("RalsaLinColor", typeof(Color?), typeof(RalsaLinAttachedPropertyStore)
                , new PropertyMetadata { DefaultValue = null });
    }
}
