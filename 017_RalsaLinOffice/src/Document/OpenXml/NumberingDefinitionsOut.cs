/*
 * Assigns the ids written to a numbering part during saving. It registers a list instance, its
 * list definition and its picture bullets the first time the instance is asked for. Instance ids
 * start at 1 because 0 is reserved for the no-number instance, while definition and picture bullet
 * ids start at 0 in first-use order. GetAbstractNumId and GetNumPicBulletId only work for items
 * already registered through GetNumId.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
    /// <summary>
    /// https://msdn.microsoft.com/en-us/library/office/documentformat.openxml.wordprocessing.numbering_(part).aspx
    /// </summary>
    internal sealed class NumberingDefinitionsOut
    {
        private readonly ListStyleInstance noNum;
        private readonly IDictionary<Picture, int> numPicBullets = new Dictionary<Picture, int>();
        private readonly IDictionary<ListStyle, int> abstractNums = new Dictionary<ListStyle, int>();
        private readonly IDictionary<ListStyleInstance, int> nums = new Dictionary<ListStyleInstance, int>();

        public NumberingDefinitionsOut(ListStyleInstance noNum)
        {
            this.noNum = noNum;
        }

        public bool IsEmpty { get { return this.nums.Count == 0; } }

        public IEnumerable<KeyValuePair<Picture, int>> NumPicBullets { get { return numPicBullets; } }

        public IEnumerable<KeyValuePair<ListStyle, int>> AbstractNums { get { return abstractNums; } }

        public IEnumerable<KeyValuePair<ListStyleInstance, int>> Nums { get { return nums; } }

        public int GetNumId(ListStyleInstance num)
        {
            // The no-number instance is never added to nums, so it does not affect IsEmpty.
            if (ReferenceEquals(num, noNum)) return 0;
            int id;
            if (!this.nums.TryGetValue(num, out id))
            {
                // Example: the first new instance gets 1 and the second gets 2. If both share one
                // definition, that definition gets abstract id 0 once, and its level pictures are
                // registered only alongside the first instance.
                id = this.nums.Count + 1;
                this.nums.Add(num, id);
                this.AddLvlPicBullets(num.lvlOverride);
                if (!this.abstractNums.ContainsKey(num.style))
                {
                    this.abstractNums.Add(num.style, this.abstractNums.Count);
                    this.AddLvlPicBullets(num.style.lvl);
                }
            }
            return id;
        }

        public int GetAbstractNumId(ListStyle abstractNum)
        {
            // Throws KeyNotFoundException for a definition that no GetNumId call has registered.
            return this.abstractNums[abstractNum];
        }

        public int GetNumPicBulletId(Picture numPicBullet)
        {
            return numPicBullets[numPicBullet];
        }

        public int GetNumId(ListStyle style)
        {
            if (this.abstractNums.ContainsKey(style))
            {
                foreach (var kvp in this.nums)
                {
                    // Reuses an already registered instance of this definition whose IsEmpty is
                    // true. Otherwise a new instance is created and registered, which also
                    // registers the definition if needed.
                    if (ReferenceEquals(kvp.Key.style, style) && kvp.Key.IsEmpty) return kvp.Value;
                }
            }
            return GetNumId(new ListStyleInstance(style));
        }

        private void AddLvlPicBullets(ListLevelFormatData[] lvls)
        {
            foreach (var lvl in lvls)
            {
                if (lvl == null) continue;
                if (lvl.LvlPicBullet != null)
                {
                    if (!numPicBullets.ContainsKey(lvl.LvlPicBullet))
                    {
                        // Each distinct picture gets the next index, so ids follow the order in
                        // which override levels and then definition levels are visited.
                        numPicBullets.Add(lvl.LvlPicBullet, numPicBullets.Count);
                    }
                }
            }
        }

        private void AddLvlPicBullets(ListLevelOverride[] lvlOverrides)
        {
            foreach (var lvlOverride in lvlOverrides)
            {
                if (lvlOverride == null) continue;
                var lvl = lvlOverride.lvl;
                if (lvl == null) continue;
                if (lvl.LvlPicBullet != null)
                {
                    if (!numPicBullets.ContainsKey(lvl.LvlPicBullet))
                    {
                        numPicBullets.Add(lvl.LvlPicBullet, numPicBullets.Count);
                    }
                }
            }
        }
    }
}
