/*
 * Immutable value that holds a shading name plus optional pattern and background colors, with
 * equality based on the effective color and the name.
 */
using System;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document.Utilities;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal struct ShadingData : IEquatable<ShadingData>
    {
        private readonly string val;
        private readonly Color? pattern;
        private readonly Color? background;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public ShadingData(string val, Color? pattern, Color? background)
        {
            this.val = val;
            this.pattern = pattern;
            this.background = background;
        }

        public Color? Color
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // The pattern color wins; the background color is used only when no pattern color
                // is set.
                return pattern ?? background;
            }
        }

        public string Val
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return val;
            }
        }

        public Color? Pattern
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return pattern;
            }
        }

        public Color? Background
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return background;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public ShadingData SetColor(Color color)
        {
            return new ShadingData(val, pattern.HasValue ? new Color?(color) : null, background.HasValue ? new Color?(color) : null);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Equals(ShadingData other)
        {
            bool result = (pattern ?? background) == (other.pattern ?? other.background) && (string.IsNullOrEmpty(val) || val == "solid");
            if (!string.IsNullOrEmpty(other.val))
            {
                return result && other.val == "solid";
            }
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(object obj)
        {
            if (obj is ShadingData)
            {
                return Equals((ShadingData)obj);
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            return (((pattern?.GetHashCode()) ^ background?.GetHashCode() ^ val?.GetHashCode()) ?? 0);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator ==(ShadingData first, ShadingData second)
        {
            return first.Equals(second);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator !=(ShadingData first, ShadingData second)
        {
            return !first.Equals(second);
        }
    }
}
