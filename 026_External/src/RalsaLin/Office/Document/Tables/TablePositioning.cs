   namespace RalsaLin.Office.Document.Tables
{
   using System;
   using System.ComponentModel;
   using System.Diagnostics;
   using System.Diagnostics.CodeAnalysis;
   using System.Linq;

   using RalsaLin.Office.Document;
   using RalsaLin.Office.Document.StyleImplementation;

   /// <summary>
   ///   Represents the positioning of floating text.
   /// </summary>
   /// <remarks>
   ///   This positioning does not relate to relative and absolute
   ///   positioning of an element as defined in the Cascading Style
   ///   Sheets (CSS) specification. In OOXML-based WordprocessingML
   ///   document model, the concept of absolute and relative positioning
   ///   of an element is described by position and anchor features
   ///   (see Section 17.4.35 and Section 17.18.37 of [ECMA]), respectively.
   ///   <newpara />
   ///   Floating table positioning is described in Section 17.4.58 of
   ///   [ECMA].
   /// </remarks>
   public sealed class TablePositioning
   {
      #region Fields
      /// <summary>
      /// Passed in by the owner and only stored here.
      /// </summary>
      private readonly object provider;

      /// <summary>
      ///   Function delegate to get the table positioning data.
      /// </summary>
      private readonly External.Func<TablePositioningData> dataGetter;

      /// <summary>
      ///   Action delegate to set the table positioning data.
      /// </summary>
      private readonly Action<External.Func<TablePositioningData, TablePositioningData>> dataSetter;
      #endregion

      #region Constructors
      internal TablePositioning(object provider,
         External.Func<TablePositioningData> dataGetter,
         Action<External.Func<TablePositioningData, TablePositioningData>> dataSetter)
      {
         this.provider = provider;
         // All reads and writes go through these delegates, so this object holds no positioning
         // values of its own.
         this.dataGetter = dataGetter;
         this.dataSetter = dataSetter;
      }
      #endregion

      #region Properties
      /// <summary>
      ///   Sets or returns the horizontal positioning of the floating
      ///   text relative to <see cref="HorizontalPosition.Base" />.
      /// </summary>
      public HorizontalPosition HorizontalPosition
      {
         get
         {
            return dataGetter().Current.Horizontal;
         }
         set
         {
            // The value is copied into a local and captured, so the setter delegate changes
            // Current.Horizontal and hands back the data it changed.
            HorizontalPosition v = value;
            dataSetter(x => { x.Current.Horizontal = v; return x; });
         }
      }

      /// <summary>
      ///   Do not use this member.
      /// </summary>
      [EditorBrowsable(EditorBrowsableState.Never)]
      [Obsolete(
         "Use 'RalsaLin.Office.Document.Tables.TablePositioning.HorizontalPosition' " +
         "property instead. To change horizontal position base, use new instance of " +
         "'RalsaLin.Office.Document.HorizontalPosition' struct.",
         true)]
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      public HorizontalPositionAnchor HorizontalRelativeTo
      {
         get
         {
            // This member always returns the default and ignores writes; the error-level Obsolete
            // attribute stops new code from compiling against it.
            return default(HorizontalPositionAnchor);
         }
         set
         {
         }
      }

      /// <summary>
      ///   Sets or returns the vertical positioning of the floating
      ///   text relative to <see cref="VerticalPosition.Base" />.
      /// </summary>
      public VerticalPosition VerticalPosition
      {
         get
         {
            return dataGetter().Current.Vertical;
         }
         set
         {
            // As with the horizontal setter, only Current.Vertical changes and the other fields
            // pass through.
            VerticalPosition v = value;
            dataSetter(x => { x.Current.Vertical = v; return x; });
         }
      }

      /// <summary>
      ///   Do not use this member.
      /// </summary>
      [EditorBrowsable(EditorBrowsableState.Never)]
      [Obsolete(
         "Use 'RalsaLin.Office.Document.Tables.TablePositioning.VerticalPosition' " +
         "property instead. To change vertical position base, use new instance of " +
         "'RalsaLin.Office.Document.VerticalPosition' struct.",
         true)]
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      public VerticalPositionAnchor VerticalRelativeTo
      {
         get
         {
            // Always the default; writes are discarded.
            return default(VerticalPositionAnchor);
         }
         set
         {
         }
      }

      /// <summary>
      ///   Sets or returns the distance from <see cref="Padding.Left" />,
      ///   <see cref="Padding.Right" />, <see cref="Padding.Top" />, and
      ///   <see cref="Padding.Bottom" /> edges of the floating text to the
      ///   surrounding material.
      /// </summary>
      public Padding DistanceFromSurroundingText
      {
         get
         {
            return dataGetter().Current.Padding;
         }
         set
         {
            // Replaces all four distances at once with the given padding.
            Padding v = value;
            dataSetter(x => { x.Current.Padding = v; return x; });
         }
      }
      #endregion

      #region Methods
      /// <summary>
      /// Clears the property and returns it to the default value.
      /// </summary>
      public void ClearPositioning()
      {
         // Resets every positioning property through the data's own ClearProperties, in a single
         // call to the setter.
         dataSetter(x => { x.ClearProperties(); return x; });
      }

      /// <summary>
      ///   Indicates whether current table positioning and the specified
      ///   object are of same type and have the same values.
      /// </summary>
      /// <param name="obj">
      ///   The <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   object to compare to the current <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />.
      /// </param>
      /// <returns>
      ///   <see langword="true" /> if the <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   object specified by the parameter is equal to the current
      ///   <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />;
      ///   otherwise, <see langword="false" />.
      /// </returns>
      public override bool Equals(object obj)
      {
         TablePositioning textPositioning = obj as TablePositioning;
         if (textPositioning != null)
         {
            // Compares the values resolved through each instance's getters, so two instances over
            // different data with the same values are equal.
            return HorizontalPosition == textPositioning.HorizontalPosition
               && VerticalPosition == textPositioning.VerticalPosition
               && DistanceFromSurroundingText == textPositioning.DistanceFromSurroundingText;
         }
         else
         {
            return false;
         }
      }

      /// <summary>
      ///   Returns the hash code for this <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />.
      /// </summary>
      public override int GetHashCode()
      {
         // The hash code is built from the same values Equals compares, including each position's
         // base, and they are joined into one string whose hash is returned. Equal positionings
         // therefore hash alike.
         return string.Concat(HorizontalPosition.GetValue(),
            HorizontalPosition.Base,
            VerticalPosition.GetValue(),
            VerticalPosition.Base,
            DistanceFromSurroundingText).GetHashCode();
      }

      /// <summary>
      ///   Indicates whether all corresponding properties of the two
      ///   <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   objects are equal.
      /// </summary>
      /// <param name="first">
      ///   The first <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   object compare.
      /// </param>
      /// <param name="second">
      ///   The second <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   object compare.
      /// </param>
      /// <returns>
      ///   <see langword="true" /> if all corresponding properties of the
      ///   specified <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   objects are equal; otherwise, <see langword="false" />.
      /// </returns>
      public static bool operator ==(TablePositioning first, TablePositioning second)
      {
         // A null on the left is equal only to another null; otherwise the comparison falls to
         // Equals, which returns false for null.
         if (ReferenceEquals(first, null))
            return ReferenceEquals(second, null);
         else
            return first.Equals(second);
      }

      /// <summary>
      ///   Indicates whether all corresponding properties of the two
      ///   <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   objects are not equal.
      /// </summary>
      /// <param name="first">
      ///   The first <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   object compare.
      /// </param>
      /// <param name="second">
      ///   The second <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   object compare.
      /// </param>
      /// <returns>
      ///   <see langword="true" /> if all corresponding properties of the
      ///   specified <see cref="RalsaLin.Office.Document.Tables.TablePositioning" />
      ///   objects are not equal; otherwise, <see langword="false" />.
      /// </returns>
      public static bool operator !=(TablePositioning first, TablePositioning second)
      {
         if (ReferenceEquals(first, null))
            return !ReferenceEquals(second, null);
         else
            return !first.Equals(second);
      }
      #endregion
   }
}
