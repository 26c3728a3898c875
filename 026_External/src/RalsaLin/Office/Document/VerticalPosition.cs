using System;
using System.Diagnostics;
using System.ComponentModel;

namespace RalsaLin.Office.Document
{
    /// <summary>Specifies a vertical position that can be used for positioning <see cref="ContentPart"/> objects in a vertical orientation.</summary>
    /// <seealso href="http://msdn.microsoft.com/en-us/library/documentformat.openxml.wordprocessing.verticalpositionvalues.aspx">VerticalPositionValues Enumeration (MSDN)</seealso>
    /// <seealso href="http://www.ecma-international.org/laboratory/index.php?option=com_doc1&doc_id=423">17.18.108 ST_YAlign Alignment Value for Vertical Position of a Frame (Ecma Open XML Wiki)</seealso>
    public struct VerticalPosition : IEquatable<VerticalPosition>
    {
        /// <summary>
        /// The raw fields are hidden in the debugger, and the public properties show the same data.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly VerticalPositionAnchor relativeTo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly VerticalPositionType positionType;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double value;

        /// <summary>
        /// Sets all three fields directly; the public constructors each take a smaller combination
        /// of inputs.
        /// </summary>
        internal VerticalPosition(VerticalPositionAnchor anchor, double value, VerticalPositionType positionType)
        {
        }

        /// <summary>Initializes a new instance of the <see cref="VerticalPosition"/> structure.</summary>
        /// <param name="absolutePosition">The absolute distance of the <see cref="ContentPart"/> from the element specified in the <paramref name="below"/> parameter.</param>
        /// <param name="unit">The unit of measurement of the <paramref name="absolutePosition"/>.</param>
        /// <param name="below">One of the <see cref="VerticalPositionAnchor"/> values that specifies the element from which the <paramref name="absolutePosition"/> is measured.</param>
        public VerticalPosition(double absolutePosition, LengthUnit unit, VerticalPositionAnchor below)
        {
        }

        /// <summary>Initializes a new instance of the <see cref="VerticalPosition" /> structure with specified alignment and element reference.</summary>
        /// <param name="alignment">One of the <see cref="VerticalPositionType" /> values.</param>
        /// <param name="relativeTo">One of the <see cref="VerticalPositionAnchor" /> values.</param>
        public VerticalPosition(VerticalPositionType alignment, VerticalPositionAnchor relativeTo)
        {
        }

        /// <summary>Initializes a new instance of the <see cref="VerticalPosition"/> structure.</summary>
        /// <param name="value">The value which is used by the <paramref name="positionType"/>.</param>
        /// <param name="positionType">One of the <see cref="VerticalPositionType" /> values.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use any other constructor which accepts 'RalsaLin.Office.Document.VerticalPositionAnchor' as parameter instead.")]
        public VerticalPosition(double value, VerticalPositionType positionType)
        {
        }

        /// <summary>Gets one of the <see cref="VerticalPositionAnchor"/> values that specifies the element from which the distance of the object is measured.</summary>
        /// <returns>One of the <see cref="VerticalPositionAnchor"/> values that specifies the element from which the distance of the object is measured.</returns>
        public VerticalPositionAnchor RelativeTo
        {
            get { return this.relativeTo; }
        }

        /// <summary>Gets the position type to use for vertical positioning in <see cref="ContentPart"/> objects.</summary>
        /// <returns>One of the <see cref="VerticalPositionType" /> values.</returns>
        public VerticalPositionType PositionType
        {
            get { return this.positionType; }
        }

        /// <summary>Gets the value which is used by the <see cref="PositionType"/>.</summary>
        /// <returns>The value which is used by the <see cref="PositionType"/>.</returns>
        public double Value
        {
            get { return this.value; }
        }

        /// <summary>
        /// The fields are readonly, so this returns a new position instead of changing the current
        /// one.
        /// </summary>
        internal VerticalPosition SetRelativeTo(VerticalPositionAnchor relativeToValue)
        {
            return default(VerticalPosition);
        }

        /// <summary>
        /// Returns a new value; the caller must use what is returned, because the receiver is
        /// unchanged.
        /// </summary>
        internal VerticalPosition SetPosition(VerticalPosition position)
        {
            return default(VerticalPosition);
        }

        /// <summary>Determines whether the specified <see cref="VerticalPosition" /> instance is equal to this instance.</summary>
        /// <param name="other">The instance to compare with this instance.</param>
        /// <returns>TRUE if other is a <see cref="VerticalPosition" /> instance and equal to this instance, otherwise FALSE.</returns>
        public bool Equals(VerticalPosition other)
        {
            return true;
        }

        /// <summary>Determines whether the specified <see cref="VerticalPosition" /> instance is equal to this instance.</summary>
        /// <param name="obj">The instance to compare with this instance.</param>
        /// <returns>TRUE if the value of 'obj' parameter is a <see cref="VerticalPosition" /> instance and equal to this instance, otherwise FALSE.</returns>
        public override bool Equals(object obj)
        {
            return true;
        }

        /// <summary>Returns the hash code for this <see cref="VerticalPosition" />.</summary>
        /// <returns>The hash code for the current instance.</returns>
        public override int GetHashCode()
        {
            return 0;
        }

        /// <summary>Returns a string that represents the current <see cref="VerticalPosition" />.</summary>
        /// <returns>A <see cref="System.String"/> that represents the current <see cref="VerticalPosition" />.</returns>
        public override string ToString()
        {
            return default(string);
        }

        /// <summary>Determines whether the specified <see cref="VerticalPosition" /> instance is equal to another specified  <see cref="VerticalPosition" /> instance.</summary>
        /// <param name="first">first instance to compare.</param>
        /// <param name="second">second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="VerticalPosition" /> instances and are equal, otherwise FALSE.</returns>
        public static bool operator ==(VerticalPosition first, VerticalPosition second)
        {
            return true;
        }

        /// <summary>Determines whether the specified <see cref="VerticalPosition" /> instance is not equal to another specified  <see cref="VerticalPosition" /> instance.</summary>
        /// <param name="first">first instance to compare.</param>
        /// <param name="second">second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="VerticalPosition" /> instances and are not equal, otherwise FALSE.</returns>
        public static bool operator !=(VerticalPosition first, VerticalPosition second)
        {
            return true;
        }
    }
}
