/*
 * Builds and refreshes the normal appearance stream of a variable-text field, list boxes included.
 * UpdateCore clears and calls UpdateText, which asks GetInitialTextContent for a clipped content
 * group and then lays out, scales, aligns and draws the field text with PdfFormattedText.
 * GetInitialTextContent either creates a new form with background, border and comb dividers, or
 * reuses the existing normal appearance and empties its last Tx marked-content region. Text
 * shortened to fit by MaxLen or DoNotScroll is written back to the field. BeginEdit in
 * GetInitialTextContent is paired with the EndEdit at the end of UpdateText.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
  internal sealed class PdfVariableTextAppearance : PdfFieldAppearance
  {
    #region Fields

    /// <summary>
    /// Tag of the marked-content region that holds the field text; GetInitialTextContent searches
    /// for it to find what to replace.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal static readonly PdfName TxMarkedContentTag = PdfName.Intern( "Tx" );

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private readonly PdfVariableTextField field;

    /// <summary>
    /// Used only for multi-line and list box layout; it starts at 0.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private double lineHeight;

    #endregion

    #region Constructors

    internal PdfVariableTextAppearance( PdfVariableTextField field )
      : base( field ) => this.field = field;

    #endregion

    #region Overridden Members

    private protected override PdfField Field => this.field;

    /// <summary>
    /// These properties forward to the base class's Core members, so setting them goes through
    /// whatever change handling the base applies.
    /// </summary>
    public double BorderWidth { get => BorderWidthCore; set => BorderWidthCore = value; }
    public PdfBorderStyle BorderStyle { get => BorderStyleCore; set => BorderStyleCore = value; }
    public PdfLineDashPattern BorderDashPattern { get => BorderDashPatternCore; set => BorderDashPatternCore = value; }
    public PdfColor? BorderColor { get => BorderColorCore; set => BorderColorCore = value; }
    public PdfColor? BackgroundColor { get => BackgroundColorCore; set => BackgroundColorCore = value; }
    public PdfColor FontColor { get => FontColorCore; set => FontColorCore = value; }
    public double FontSize { get => FontSizeCore; set => FontSizeCore = value; }
    public PdfFontFace FontFace { get => FontFaceCore; set => FontFaceCore = value; }
    public PdfTextAlignment TextAlignment { get => TextAlignmentCore; set => TextAlignmentCore = value; }

    public double LineHeight
    {
      get => this.lineHeight;
      // Negative values throw; OnChanged is raised only when the new value differs from the stored
      // one.
      set
      {
        if ( value < 0 )
          throw new ArgumentOutOfRangeException( nameof(value), "Argument is less than zero." );

        if ( LineHeight != value )
          OnChanged();

        this.lineHeight = value;
      }
    }

    private protected override void UpdateCore()
    {
      // Clear runs before UpdateText, so UpdateText does not start from the appearance that
      // existed before the update.
      Clear();
      UpdateText();
    }

    internal void UpdateText()
    {
      var fieldFlags = this.field.FieldFlags;
      var text = this.field.Text;
      // size is the field size after rotation, and content is the clipped group inside the Tx
      // region where the text goes.
      var content = GetInitialTextContent( out var size );

      if ( !string.IsNullOrEmpty( text ) )
      {
        var drawText = text;
        // A MaxLen of 5 turns "Hello world" into "Hello"; the shortened text is saved back to the
        // field at the end.
        if ( this.field.MaxLen is int maxTextLength )
        {
          if ( drawText.Length > maxTextLength )
            drawText = drawText.Substring( 0, maxTextLength );
        }

        var isListBox = this.field.FieldType == PdfFieldType.ListBox;
        // List boxes always lay out line by line; single-line fields turn each newline match into
        // one space.
        var isMultiLine = isListBox || fieldFlags.Has( PdfFieldFlags.Multiline );
        if ( !isMultiLine )
          drawText = UnicodeUtility.NewLineRegex.Replace( drawText, " " );

        var fontFace = FontFace;
        string passwordText = null;
        if ( fieldFlags.Has( PdfFieldFlags.Password ) )
          passwordText = new string( fontFace.ContainsCharacter( 8226 ) ? '•' : '*', drawText.Length );

        var textPadding = Text.Padding;
        var left = textPadding.Left;
        // Uniform scale applied to the drawn text; it differs from 1 only when FontSize is 0
        // (automatic size).
        double textTransformConstant = 1;
        var width = size.Width - (textPadding.Left + textPadding.Right);
        double comWidth = 0;
        var textAlignment = TextAlignment;
        using ( var formattedText = new PdfFormattedText() )
        {
          Text.InitializeFormattedText( formattedText );

          var top = 0D;
          if ( isMultiLine )
          {
            formattedText.MaxTextWidth = width;
            formattedText.TextAlignment = textAlignment;
            formattedText.LineHeight = this.lineHeight;
            // Empty pieces are skipped but AppendLine still runs for them, so blank lines keep
            // their height.
            var lines = UnicodeUtility.NewLineRegex.Split( drawText );
            if ( lines[0].Length > 0 )
              formattedText.Append( lines[0] );
            for ( var i = 1; i < lines.Length; i++ )
            {
              formattedText.AppendLine();
              if ( lines[i].Length > 0 )
                formattedText.Append( lines[i] );
            }
          }
          else
          {
            formattedText.Append( passwordText ?? drawText );
          }

          var maxWidth = formattedText.Width;
          if ( isMultiLine )
          {
            if ( isListBox )
            {
              var listBox = (PdfListBoxField) this.field;
              var topIndex = listBox.TopIndex;
              var lines = formattedText.Lines;
              // The vertical origin is derived from TopIndex through lines.GetHeight, so the index
              // chosen as TopIndex changes where the list sits in the box.
              top = size.Height - textPadding.Top - lines.GetHeight( topIndex );
              var selected = listBox.SelectedIndices;
              if ( selected.Count > 0 )
              {
                var selectionX = textPadding.Left / 2;
                var selectionWidth = size.Width - (textPadding.Left + textPadding.Right) / 2;
                var colorSelection = PdfColor.FromRgb( 153 / 255D, 193 / 255D, 218 / 255D );
                // Each selected item gets a filled rectangle of its line's height in the fixed
                // light blue, added to the content before the text is drawn.
                foreach ( var index in selected )
                {
                  var paths = new List<PdfSubpath>( 1 )
                  {
                    new PdfSubpath( new PdfPoint( selectionX, top + lines.GetHeight( index + 1 ) ), selectionWidth,
                      lines[index].Height )
                  };

                  var pathContent = content.Elements.AddPath( paths, PdfRenderingModes.Fill );
                  pathContent.FillColor = colorSelection;
                }
              }
            }
            else
            {
              var height = size.Height - textPadding.Right - textPadding.Left;
              var maxHeight = formattedText.Height;
              if ( this.FontSize == 0 )
              {
                // Multi-line auto size only shrinks: a box height of 40 with text height 80 gives
                // 0.5, while shorter text keeps 1.
                textTransformConstant = Math.Min( 1D, maxHeight == 0 ? 1D : height / maxHeight );
              }
              else
              {
                if ( fieldFlags.Has( PdfFieldFlags.DoNotScroll ) )
                {
                  if ( !formattedText.Lines.FitsHeight( height, out int maxLen ) )
                  {
                    // If FitsHeight reports 0, the first line's length is used, so the cut keeps
                    // at least part of the first line.
                    if ( maxLen == 0 )
                      maxLen = formattedText.Lines[0].Length;
                    // U+2028 separators in the formatted string become '\r' so the newline split
                    // below rebuilds the same line breaks.
                    drawText = formattedText.ToString().Substring( 0, maxLen - 1 ).Replace( '\u2028', '\r' );
                    formattedText.Clear();
                    var lines = UnicodeUtility.NewLineRegex.Split( drawText );
                    if ( lines[0].Length > 0 )
                      formattedText.Append( lines[0] );
                    for ( var i = 1; i < lines.Length; i++ )
                    {
                      formattedText.AppendLine();
                      if ( lines[i].Length > 0 )
                        formattedText.Append( lines[i] );
                    }

                    maxWidth = formattedText.Width;
                    maxHeight = formattedText.Height;
                  }
                }
              }

              top = size.Height - textPadding.Left - textTransformConstant * maxHeight;
            }
          }
          else
          {
            var height = size.Height - (textPadding.Bottom + textPadding.Top);
            var maxHeight = formattedText.Height;
            if ( this.FontSize == 0 )
            {
              // Single-line auto size fits both directions and can also enlarge: width 100, text
              // width 200, height 20, text height 10 gives min(0.5, 2) = 0.5; text width 50 gives
              // min(2, 2) = 2.
              textTransformConstant = Math.Min( maxWidth == 0 ? 1D : width / maxWidth,
                maxHeight == 0 ? 1D : height / maxHeight );
            }
            else
            {
              if ( fieldFlags.Has( PdfFieldFlags.DoNotScroll ) )
              {
                if ( !formattedText.Lines.FitsWidth( width, out int maxLen ) )
                {
                  // Keeps only the first maxLen characters that FitsWidth reports as fitting the
                  // available width.
                  drawText = formattedText.ToString().Substring( 0, maxLen );
                  formattedText.Clear();
                  formattedText.Append( drawText );
                  maxWidth = formattedText.Width;
                  maxHeight = formattedText.Height;
                }
              }
            }

            if ( fieldFlags.Has( PdfFieldFlags.Comb ) && this.field.MaxLen is int comb && comb > 0 )
            {
              // Cell width is the inner width divided by MaxLen; width 100 and MaxLen 10 give 10,
              // and at scale 1 four characters set maxWidth to 40.
              comWidth = width / comb;
              var dxUnscaled = comWidth / textTransformConstant;
              int combCount = formattedText.Lines.ToComb( dxUnscaled );
              if ( combCount < comb )
                maxWidth = combCount * dxUnscaled;
              else
                maxWidth = width / textTransformConstant;
            }

            // Centers the scaled text vertically: inner height 20 and scaled text height 12 give
            // top = Bottom padding + 4.
            top = textPadding.Bottom;
            var residualHeight = height - textTransformConstant * maxHeight;
            if ( residualHeight != 0 )
              top += residualHeight / 2;
          }

          if ( textAlignment != PdfTextAlignment.Left )
          {
            // Multi-line text is already aligned inside MaxTextWidth, so only the scaled full
            // width counts; at scale 1 the residual is 0 and no shift is added.
            var residualWidth = width - textTransformConstant * ( isMultiLine ? width : maxWidth );
            if ( residualWidth > 0 )
            {
              switch ( textAlignment )
              {
                case PdfTextAlignment.Right:
                  left += residualWidth;
                  break;
                case PdfTextAlignment.Center:
                  if ( comWidth == 0 )
                  {
                    left += residualWidth / 2;
                  }
                  else
                  {
                    /* With comb cells the centered text is shifted by a whole number of cells,
                     * so that each character stays inside its cell.
                     */
                    var halfSpaceCount = (int) ( residualWidth / comWidth + 0.5 );
                    // Residual 60 with cells of 10 gives halfSpaceCount 6 and a shift of 3 cells
                    // (30); a residual of 70 also shifts 3 cells because of integer division.
                    var widthoffset = halfSpaceCount / 2 * comWidth;
                    left += widthoffset;
                  }

                  break;
              }
            }
          }

          // Scales about the origin and then moves the text to (left, top) within the rotated
          // field size.
          content.DrawText( formattedText,
            new PdfMatrix( textTransformConstant, 0, 0, textTransformConstant, left, top ) );
        }

        // save text-shrinked content
        if ( text != drawText )
        {
          // Stores the truncated or cut text so the field value matches what is drawn.
          this.field.Text = drawText;
        }
      }

      // Runs even for empty text, so the emptied Tx region is committed either way.
      content.content.EndEdit( false );
    }

    private PdfContentGroup GetInitialTextContent( out PdfSize size )
    {
      var bounds = this.field.Bounds;
      // The rotated size drives all layout; matrix maps that rotated form back onto the field
      // bounds.
      int normalizedRotate = PdfMatrix.GetNormalizedRotate( Orientation );
      size = PdfSize.GetTransformedSize( bounds.Size, normalizedRotate, 1 );
      var matrix = PdfMatrix.GetCounterclockwiseRotateTransform( normalizedRotate, bounds );

      var content = Get( PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty );
      PdfContent contentGroup;
      PdfContentMark startMark;
      // Without a normal appearance a new form is built and background, border and comb dividers
      // are drawn once, outside the Tx region.
      if ( content == null ) // no normal appearance stream
      {
        Clear();
        content = new PdfForm( this.Document, size ) {Transform = matrix};
        Set( PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, content );
        contentGroup = content.Content;
        contentGroup.BeginEdit();
        startMark = null;
        DrawBackground( contentGroup, size, BackgroundColor, this.FillOpacityCore );
        DrawBorder( contentGroup, size, BorderColor, BorderWidth, BorderStyle, BorderDashPattern,
          this.StrokeOpacityCore, BackgroundColor ?? PdfColors.White );
        var maxLen = this.field.MaxLen;
        if ( maxLen != null && this.field.FieldFlags.Has( PdfFieldFlags.Comb ) )
        {
          DrawComb( contentGroup, size, BorderColor, BorderWidth, BorderStyle, BorderDashPattern, this.StrokeOpacityCore,
            Text.Padding, maxLen ?? 0 );
        }
      }
      else
      {
        content.SetBoundingBox( 0, 0, size.Width, size.Height );
        content.Transform = matrix;
        // Reusing the stream resets its bounding box and transform to the current bounds and
        // rotation before editing.
        contentGroup = content.Content ?? content.GetContent( this.field.Page, true );
        contentGroup.BeginEdit();
        startMark = null;
        var elements = contentGroup.Elements.All();
        foreach ( var eachElement in elements )
        {
          if ( eachElement.ElementType == PdfContentElementType.Mark )
          {
            var eachMark = (PdfContentMark) eachElement;
            if ( eachMark.MarkType == PdfContentMarkType.Start && TxMarkedContentTag.Equals( eachMark.Tag.Value ) )
            {
              // The loop continues, so the last Tx start mark in the stream is the one used.
              startMark = eachMark;
              // not break;
            }
          }
        }
      }

      if ( startMark != null )
      {
        var endMark = startMark.End;
        var element = startMark.Next;
        // Elements between the start and end marks are removed; with no end mark the loop runs to
        // the end of the collection and a new End mark is then added after the start.
        while ( element != endMark && element != null ) // remove elements
        {
          var removedElement = element;
          element = removedElement.Next;
          removedElement.collection.Remove( removedElement );
        }

        if ( endMark == null )
          startMark.collection.AddMarkAfter( startMark, PdfContentMarkType.End );
      }
      else
      {
        // No Tx region exists yet, so an empty one is appended at the end of the content.
        startMark = contentGroup.Elements.AddMark( PdfContentMarkType.Start );
        startMark.tag = new PdfContentMarkTag( TxMarkedContentTag );
        contentGroup.Elements.AddMark( PdfContentMarkType.End );
      }

      // The text group sits right after the start mark, inside the Tx region, and is clipped to
      // the border padding.
      var textContent = startMark.collection.AddGroupAfter( startMark );
      DrawClipRectangle( textContent, size, GetBorderPadding( true ) );
      return textContent;
    }

    private static void DrawComb( PdfContentGroup content, PdfSize size, PdfColor? color, double width,
      PdfBorderStyle style, PdfLineDashPattern dashPattern, double opacity, Thickness textPadding, int maxLen )
    {
      // Dividers are drawn only for more than one cell, a positive border width and a border
      // color, and only for Solid or Dashed styles.
      if ( maxLen > 1 && width > 0 && color != null )
      {
        switch ( style )
        {
          case PdfBorderStyle.Solid:
          case PdfBorderStyle.Dashed:
            // Width 100, padding 2 and 2, MaxLen 4 give cell width 24 and three dividers at x =
            // 26, 50 and 74, each running from Height minus the border width down to half the
            // border width.
            var combWidth = (size.Width - (textPadding.Left + textPadding.Right)) / maxLen;
            var x = textPadding.Left + combWidth;
            var halfBorderWidth = width / 2;
            var bottomComb = size.Height - width; //bottom comb border 

            var paths = new List<PdfSubpath>( maxLen - 1 );
            for ( int i = 0; i < maxLen - 1; i++ )
            {
              paths.Add( new PdfSubpath( new PdfPoint( x, bottomComb ), new PdfPoint( x, halfBorderWidth ) ) );
              x += combWidth;
            }

            var pathContent = content.Elements.AddPath( paths, PdfRenderingModes.Stroke );
            pathContent.StrokeColor = color.Value;
            pathContent.StrokeWidth = width;
            if ( style == PdfBorderStyle.Dashed )
              pathContent.StrokeDashPattern = dashPattern;
            pathContent.StrokeOpacity = opacity;

            break;
        }
      }
    }

    #endregion
  }
}
