namespace RalsaLin.Document.Utilities
{
  /// <summary>
  /// Packs nullable bools into an int using two bits per index: the low bit marks "has value" and
  /// the high bit holds the value. Index 2 uses bits 4 and 5.
  /// </summary>
  internal static class BoolToIntCompressor
  {
    /// <summary>
    /// Fills each slot that is unset in s1 with s2's slot. Slots already set in s1 win. The default
    /// of 15 slots covers bits 0 to 29.
    /// </summary>
    public static int Merge(int s1, int s2, int indexCount = 15)
    {
      var index = 0;
      var mask = 3;
      while (index < indexCount)
      {
        // Checks both bits of the slot, so a slot with its high bit set and its low bit clear also
        // counts as set and keeps its value.
        if ((s1 & mask) == 0)
        {
          s1 |= s2 & mask;
        }
        index++;
        mask <<= 2;
      }

      return s1;
    }

    public static int CompressValue(int storage, bool? valueToStore, int valueIndex)
    {
      var mask = 1 << (valueIndex * 2);

      if (valueToStore.HasValue)
      {
        storage |= mask; //enable first bit, we have value here
        mask <<= 1;

        if (valueToStore.Value)
        {
          storage |= mask; //enable second bit, value is true
        }
        else
        {
          storage &= ~mask; //disable second bit, value is false
        }
      }
      else
      {
        storage &= ~mask; //disable both bits, there is no value here
        mask <<= 1;
        storage &= ~mask;
      }

      return storage;
    }

    public static bool? DecompressValue(int storage, int valueIndex)
    {
      var mask = 1 << (valueIndex * 2);

      if ((storage & mask) == mask) //do we have an explicit value?
      {
        mask <<= 1;

        if ((storage & mask) == mask) //is it a true?
        {
          return true;
        }

        return false;
      }

      return null;
    }
  }
}
