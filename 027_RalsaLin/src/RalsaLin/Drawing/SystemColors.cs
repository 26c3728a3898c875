/*
 * Resolves GUI system colors either by enum value or by case-insensitive name. At type
 * initialization one provider is chosen and shared by every call. When GDI+ is present and its
 * system colors can be read, colors come live from System.Drawing.SystemColors through cached
 * getter delegates. Otherwise, or if building that provider throws, a fixed built-in table
 * answers. Both providers index by the integer value of SystemColorName, so that enum's numbering
 * is the common key between the name map, the table and the delegate array.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Defines system colors of GUI elements.
    /// </summary>
    internal static class SystemColors
    {
        /// <summary>
        /// Built from the enum's fields and keyed by field name with OrdinalIgnoreCase, so
        /// "windowtext" and "WindowText" find the same value. It also supplies the property names
        /// matched against System.Drawing.SystemColors. It must stay above systemColorsProvider,
        /// because static fields initialize in textual order and the GDI+ provider's constructor
        /// reads this map.
        /// </summary>
        private static readonly Dictionary<string, SystemColorName> systemColorNames
            = ReflectionHelper.GetEnumFields(typeof(SystemColorName))
                  .ToDictionary(fi => fi.Name,
                                fi => (SystemColorName)fi.GetValue(null),
                                StringComparer.OrdinalIgnoreCase);

        private static readonly ISystemColorsProvider systemColorsProvider = CreateSystemColorsProvider();

        private interface ISystemColorsProvider
        {
            bool TryGetColor(SystemColorName name, out Color value);
        }

        private sealed class FallbackSystemColorsProvider : ISystemColorsProvider
        {
            /// <summary>
            /// Entry order must follow the numeric values of SystemColorName, since TryGetColor
            /// reads entry (int)name directly; the column comments name the slot each entry fills.
            /// </summary>
            private readonly Color[] systemColors = new Color[]
            {
                /*ActiveBorder          */ new Color(255, 180, 180, 180),
                /*ActiveCaption         */ new Color(255, 153, 180, 209),
                /*ActiveCaptionText     */ new Color(255, 0, 0, 0),
                /*AppWorkspace          */ new Color(255, 171, 171, 171),
                /*ButtonFace            */ new Color(255, 240, 240, 240),
                /*ButtonHighlight       */ new Color(255, 255, 255, 255),
                /*ButtonShadow          */ new Color(255, 160, 160, 160),
                /*Control               */ new Color(255, 240, 240, 240),
                /*ControlDark           */ new Color(255, 160, 160, 160),
                /*ControlDarkDark       */ new Color(255, 105, 105, 105),
                /*ControlLight          */ new Color(255, 227, 227, 227),
                /*ControlLightLight     */ new Color(255, 255, 255, 255),
                /*ControlText           */ new Color(255, 0, 0, 0),
                /*Desktop               */ new Color(255, 0, 0, 0),
                /*GradientActiveCaption */ new Color(255, 185, 209, 234),
                /*GradientInactiveCaption*/new Color(255, 215, 228, 242),
                /*GrayText              */ new Color(255, 109, 109, 109),
                /*Highlight             */ new Color(255, 51, 153, 255),
                /*HighlightText         */ new Color(255, 255, 255, 255),
                /*HotTrack              */ new Color(255, 0, 102, 204),
                /*InactiveBorder        */ new Color(255, 244, 247, 252),
                /*InactiveCaption       */ new Color(255, 191, 205, 219),
                /*InactiveCaptionText   */ new Color(255, 67, 78, 84),
                /*Info                  */ new Color(255, 255, 255, 225),
                /*InfoText              */ new Color(255, 0, 0, 0),
                /*Menu                  */ new Color(255, 240, 240, 240),
                /*MenuBar               */ new Color(255, 240, 240, 240),
                /*MenuHighlight         */ new Color(255, 51, 153, 255),
                /*MenuText              */ new Color(255, 0, 0, 0),
                /*ScrollBar             */ new Color(255, 200, 200, 200),
                /*Window                */ new Color(255, 255, 255, 255),
                /*WindowFrame           */ new Color(255, 100, 100, 100),
                /*WindowText            */ new Color(255, 0, 0, 0),
            };

            public bool TryGetColor(SystemColorName name, out Color value)
            {
                // Enum values outside the table, such as an undefined integer cast to the enum,
                // report false with a default color instead of throwing.
                int index = (int)name;
                if (index < 0 || index >= systemColors.Length)
                {
                    value = default;
                    return false;
                }
                value = systemColors[index];
                return true;
            }
        }

        private sealed class GdiPlusSystemColorsProvider : ISystemColorsProvider
        {
            private readonly Func<System.Drawing.Color>[] systemColors;

            /// <summary>
            /// Each slot holds a delegate to a static property getter, so every lookup reads the
            /// current system color at call time rather than a snapshot. Slots whose enum name has
            /// no same-named Color property stay null.
            /// </summary>
            public GdiPlusSystemColorsProvider()
            {
                // Get a System.Drawing.Color delegate for each SystemColor[Name]
                systemColors = new Func<System.Drawing.Color>[systemColorNames.Count];
                foreach (PropertyInfo propertyInfo in typeof(System.Drawing.SystemColors).GetProperties(BindingFlags.Public | BindingFlags.Static))
                {
                    if (propertyInfo.PropertyType != typeof(System.Drawing.Color) ||
                        !systemColorNames.TryGetValue(propertyInfo.Name, out SystemColorName enumValue))
                    {
                        continue;
                    }
                    // The index comes from the enum value, so a value at or beyond
                    // systemColorNames.Count throws here. That exception surfaces in
                    // CreateGdiPlusSystemColorsProvider and selects the fallback table.
                    systemColors[(int)enumValue] = (Func<System.Drawing.Color>)Delegate.CreateDelegate(
                        typeof(Func<System.Drawing.Color>), propertyInfo.GetGetMethod());
                }
            }

            public bool TryGetColor(SystemColorName name, out Color value)
            {
                int index = (int)name;
                if (index < 0 || index >= systemColors.Length)
                {
                    value = default;
                    return false;
                }
                Func<System.Drawing.Color> systemColor = systemColors[index];
                // A null slot means no System.Drawing property matched this name, so the lookup
                // reports false.
                if (systemColor != null)
                {
                    value = (Color)systemColor();
                    return true;
                }
                value = default;
                return false;
            }
        }

        private static ISystemColorsProvider CreateSystemColorsProvider()
        {
            if (GdiPlusInterop.HasGdiPlus)
            {
                return CreateGdiPlusSystemColorsProvider();
            }
            return new FallbackSystemColorsProvider();
        }

        /// <summary>
        /// Probes a single color; an empty WindowText is taken to mean GDI+ exposes no usable
        /// system colors.
        /// </summary>
        private static bool HasGdiPlusSystemColors()
            => !System.Drawing.SystemColors.WindowText.IsEmpty;

        private static ISystemColorsProvider CreateGdiPlusSystemColorsProvider()
        {
            // even if we have gdiplus, some distros don't expose some SystemColors, e.g. arm
            try
            {
                // Any exception from the probe or from building the delegates is swallowed so that
                // type initialization does not fail; the fallback table is used instead.
                if (HasGdiPlusSystemColors())
                {
                    return new GdiPlusSystemColorsProvider();
                }
            }
            catch
            {
            }
            return new FallbackSystemColorsProvider();
        }

        /// <summary>
        /// Gets the system color indicated by the specified <see cref="SystemColorName"/> enum value.
        /// </summary>
        public static bool TryGetColor(SystemColorName name, out Color value)
            => systemColorsProvider.TryGetColor(name, out value);

        /// <summary>
        /// Gets the system color of the specified name.
        /// </summary>
        public static bool TryGetColor(string name, out Color value)
        {
            // Null and empty names are rejected before the dictionary lookup because TryGetValue
            // throws on a null key. Unknown names also return false with a default color.
            if (string.IsNullOrEmpty(name) || !systemColorNames.TryGetValue(name, out SystemColorName systemColorName))
            {
                value = default;
                return false;
            }
            return systemColorsProvider.TryGetColor(systemColorName, out value);
        }
    }
}
