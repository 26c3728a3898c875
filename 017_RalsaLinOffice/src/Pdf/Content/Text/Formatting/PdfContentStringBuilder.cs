/*
 * Builds the operand of a text-showing operation from character codes and horizontal
 * displacements. Codes go into a shared byte buffer, and the result stays one string while no
 * displacement falls between characters. A displacement after a character switches to an array of
 * strings interleaved with scaled numbers. A displacement before the first character is instead
 * reported as an offset, and EndContentString returns the result, optionally reversed, and resets
 * the state.
 */
using System;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text.Formatting
{
  internal sealed class PdfContentStringBuilder
  {
    private readonly ByteArrayRefBuilder stringBuffer;
    private PdfArray array;
    /// <summary>
    /// Displacement accumulated since the last code, in the caller's units; unitFactor converts it
    /// when it is written.
    /// </summary>
    private int displacement;
    /// <summary>
    /// Leading displacement, stored negated and returned as offsetX by EndContentString.
    /// </summary>
    private int startOffset;
    private double unitFactor;
    private PdfStringForm stringForm;

    internal PdfContentStringBuilder(ByteArrayRefBuilder stringBuffer) => this.stringBuffer = stringBuffer;

    internal void SetUnitFactor(double value) => unitFactor = value;

    internal void SetStringForm(PdfStringForm value) => stringForm = value;

    public void AppendDisplacement(int value) => displacement += value;

    /// <summary>
    /// Pending displacement is flushed before the code is written. With unitFactor 1, A, then
    /// displacement -20, then B builds [(A) -20 (B)]. A displacement of 50 before the first code
    /// sets startOffset to -50 and adds nothing to the array.
    /// </summary>
    public void Append(byte? characterCodeHigh, byte characterCode)
    {
      if (displacement != 0)
      {
        bool isFirstCharacterDisplacement = array == null;
        bool isPreviousSegmentEmpty = stringBuffer.NextOffset == stringBuffer.Offset;
        if (isFirstCharacterDisplacement && isPreviousSegmentEmpty)
          startOffset = -displacement;
        else
        {
          if (isFirstCharacterDisplacement)
            array = PdfArray.Create(3);

          // When the current segment is empty, only the number is added, so no empty string enters
          // the array.
          if (!isPreviousSegmentEmpty)
            array.Add(PdfString.Create(stringForm, stringBuffer.EndSegment()));

          array.Add(PdfNumber.Create(displacement * unitFactor));
        }

        displacement = 0;
      }

      // A high byte makes the code two bytes long, written high byte first.
      if (characterCodeHigh != null)
        stringBuffer.Add(characterCodeHigh.Value);

      stringBuffer.Add(characterCode);
    }

    internal PdfEncodedContentString EndContentString(bool reverse, out int offsetX)
    {
      PdfEncodedContentString contentString;
      if (array != null)
      {
        // The trailing segment is added to the array only when it holds bytes.
        if (stringBuffer.NextOffset > stringBuffer.Offset)
          array.Add(PdfString.Create(stringForm, stringBuffer.EndSegment()));

        if (reverse)
          Reverse(array);

        contentString = new PdfEncodedContentString(array);
        array = null;
      }
      else if (reverse)
      {
        PdfString str = PdfString.Create(stringForm, stringBuffer.EndSegment());
        str.Reverse();
        contentString = new PdfEncodedContentString(str);
      }
      else
        contentString = new PdfEncodedContentString(PdfString.Create(stringForm, stringBuffer.EndSegment()));

      // Any displacement appended after the last code is dropped here and never written.
      offsetX = startOffset;
      displacement = 0;
      startOffset = 0;
      return contentString;
    }

    /// <summary>
    /// Reverses the element order and calls Reverse on every string element; numbers keep their
    /// values. For example, [S1, N, S2] becomes [rev(S2), N, rev(S1)]. With an odd count, the
    /// middle element is reversed in place after the loop.
    /// </summary>
    private static void Reverse(PdfArray array)
    {
      int k = array.Count / 2;
      int left = 0;
      int right = array.Count - 1;
      while (left < k)
      {
        PdfBasicObject leftObject = array[left];
        PdfBasicObject rightObject = array[right];
        if (leftObject.ObjectType == PdfBasicObjectType.String)
          ((PdfString)leftObject).Reverse();

        if (rightObject.ObjectType == PdfBasicObjectType.String)
          ((PdfString)rightObject).Reverse();

        array[left] = rightObject;
        array[right] = leftObject;
        left++;
        right--;
      }

      if (array.Count % 2 == 1)
      {
        PdfBasicObject middleObject = array[k];
        if (middleObject.ObjectType == PdfBasicObjectType.String)
          ((PdfString)middleObject).Reverse();
      }
    }
  }
}
