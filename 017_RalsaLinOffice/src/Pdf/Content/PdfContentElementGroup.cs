/*
 * A group is a linked run of content elements from Start to End inclusive, and enumeration follows
 * Next until End has been returned. GetTextSegments splits a group into runs of text elements that
 * share format data and where each element begins exactly where the previous one's displacement
 * ended. Along the way it drives the interpreter's endTransform and records the gaps in its
 * displacements list, while marks and texts that cannot be measured come out as groups of their
 * own. GetSubpaths flattens the subpaths of path elements.
 */
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Office.Pdf.Content
{
  internal struct PdfContentElementGroup : IEnumerable<PdfContentElement>
  {
    public PdfContentElement Start { get; }

    public PdfContentElement End { get; }

    public PdfContentElementGroup(PdfContentElement start, PdfContentElement end)
    {
      Start = start;
      End = end;
    }

    public PdfContentElementType GraphicsObjectType
    {
      get
      {
        var type = Start.ElementType;
        // A group that starts with a Mark and holds more than one element counts as text.
        return type == PdfContentElementType.Mark && End != Start ? PdfContentElementType.Text : type;
      }
    }

    /// <summary>
    /// Meaningful when the group holds a single element.
    /// </summary>
    public PdfContentElement Single => Start;

    /// <summary>
    /// Returns the first text element in order, or null when there is none.
    /// </summary>
    public PdfTextContent FirstText
    {
      get
      {
        foreach (var element in this)
        {
          if (element.ElementType == PdfContentElementType.Text) return (PdfTextContent)element;
        }
        return null;
      }
    }

    public override string ToString() => GraphicsObjectType.ToString();

    public IEnumerable<PdfContentElementGroup> GetTextSegments(PdfTextContentInterpreter textInterpreter)
    {
      var isVerticalWritingMode = false;
      var unitScale = 0d;
      var formatCache = Start.content.document.formatCache;
      PdfTextContent currentStart = null;
      foreach (var element in this)
      {
        switch (element.ElementType)
        {
          case PdfContentElementType.Text:
            var text = (PdfTextContent)element;
            // The format data is cached before it is compared with the format data of the current
            // run's start.
            PdfFormatHelper.CacheFormatData(text, ref text.formatData, formatCache);
            if (currentStart != null)
            {
              // A text joins the run only when its format matches and its transform is reachable
              // from endTransform by a plain displacement. That displacement is applied and then
              // recorded in scaled form.
              if (text.formatData == currentStart.formatData
                  && textInterpreter.endTransform.TryGetDisplacement(ref text.textTransform, isVerticalWritingMode, out var defaultDisplacement))
              {
                if (isVerticalWritingMode) textInterpreter.endTransform.TranslateVertical(defaultDisplacement);
                else textInterpreter.endTransform.TranslateHorizontal(defaultDisplacement);
                textInterpreter.displacements.Add(defaultDisplacement * unitScale);
              }
              else
              {
                yield return new PdfContentElementGroup(currentStart, text.Previous);
                currentStart = null;
              }
            }
            if (currentStart == null)
            {
              var textData = text.formatData.Text;
              var font = textData.Font;
              var size = textData.Size;
              // A run can start only with a font and a size that is nonzero and not NaN, plus
              // either vertical mode or nonzero horizontal scaling, because unitScale divides by
              // these values.
              if (font != null
                  && !double.IsNaN(size)
                  && size != 0
                  && ((isVerticalWritingMode = font.IsVerticalWritingMode)
                    || textData.HorizontalScaling != 0))
              {
                // With size 10 and scaling 1, unitScale is -100, so a gap of 0.5 is recorded as
                // -50, in the units a TJ array uses.
                unitScale = -1000 / size;
                if (!isVerticalWritingMode) unitScale /= textData.HorizontalScaling;
                currentStart = text;
                textInterpreter.Reset(ref currentStart.textTransform);
              }
              else
              {
                // A text that cannot start a run is emitted alone, after endTransform has been
                // advanced past it.
                textInterpreter.Reset(ref text.textTransform);
                textInterpreter.isEndTransformValid = text.encodedText.AppendDisplacement(ref textInterpreter.endTransform, text.formatData.Text);
                yield return new PdfContentElementGroup(text, text);
                break;
              }
            }
            // If the text's own displacement cannot be computed, the run ends at this text and
            // endTransform is marked invalid.
            if (!text.encodedText.AppendDisplacement(ref textInterpreter.endTransform, text.formatData.Text))
            {
              textInterpreter.isEndTransformValid = false;
              yield return new PdfContentElementGroup(currentStart, text);
              currentStart = null;
            }
            break;
          // A mark always closes the open run and forms a group of its own.
          case PdfContentElementType.Mark:
            if (currentStart != null)
            {
              yield return new PdfContentElementGroup(currentStart, element.Previous);
              currentStart = null;
            }
            yield return new PdfContentElementGroup(element, element);
            break;
        }
      }
      if (currentStart != null)
      {
        yield return new PdfContentElementGroup(currentStart, End);
      }
    }

    /// <summary>
    /// Every element is cast to PdfPathContent, and subpaths without output are skipped.
    /// </summary>
    public IEnumerable<PdfSubpath> GetSubpaths()
    {
      using (var groupEnumerator = GetEnumerator())
      {
        while (groupEnumerator.MoveNext())
        {
          var semicontent = (PdfPathContent)groupEnumerator.Current;
          foreach (var subpath in semicontent.Subpaths)
          {
            if (!subpath.HasOutput) continue;
            yield return subpath;
          }
        }
      }
    }

    public Enumerator GetEnumerator() => new Enumerator(this);

    IEnumerator<PdfContentElement> IEnumerable<PdfContentElement>.GetEnumerator() => GetEnumerator();

    IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

    public struct Enumerator : IEnumerator<PdfContentElement>
    {
      private readonly PdfContentElementGroup group;

      private PdfContentElement next,
                                current;

      internal Enumerator(PdfContentElementGroup group)
      {
        this.group = group;
        next = this.group.Start;
        current = default;
      }

      public PdfContentElement Current => current;

      /// <summary>
      /// Starts with current set to default and stops once End has been returned.
      /// </summary>
      public bool MoveNext()
      {
        var last = current;
        if (last == group.End) return false;
        current = next;
        next = current.Next;
        return true;
      }

      public void Reset()
      {
        next = group.Start;
        current = default;
      }

      public void Dispose()
      {
      }

      object IEnumerator.Current => Current;
    }
  }
}
