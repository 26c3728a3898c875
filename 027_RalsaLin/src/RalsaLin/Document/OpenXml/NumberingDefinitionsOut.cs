/*
 * Assigns numbering ids while a document is written. GetNumId is called as lists are met. The
 * first request for an instance gives it the next num id counting from 1, registers its abstract
 * list style under the next abstract id counting from 0, and registers picture bullets from its
 * overrides and levels under ids counting from 0. The three enumerations expose the maps built so
 * far, so they are only complete after every GetNumId call. The no-numbering instance always maps
 * to 0 and is never stored.
 */
namespace RalsaLin.Document.OpenXml
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Document.StyleImplementation;

    internal sealed class NumberingDefinitionsOut
    {
        private readonly ListStyleInstance noNum;
        private readonly IDictionary<Picture, Int32> numPicBullets = new Dictionary<Picture, Int32>();
        private readonly IDictionary<ListStyle, Int32> abstractNums = new Dictionary<ListStyle, Int32>();
        private readonly IDictionary<ListStyleInstance, Int32> nums = new Dictionary<ListStyleInstance, Int32>();

        public NumberingDefinitionsOut(ListStyleInstance noNum)
        {
            this.noNum = noNum;
        }

        public Boolean IsEmpty
        {
            // Stays true when only the no-numbering instance was requested, because that instance
            // is never added to nums.
            get { return this.nums.Count == 0; }
        }

        public IEnumerable<KeyValuePair<Picture, Int32>> NumPicBullets
        {
            get { return this.numPicBullets; }
        }

        public IEnumerable<KeyValuePair<ListStyle, Int32>> AbstractNums
        {
            get { return this.abstractNums; }
        }

        public IEnumerable<KeyValuePair<ListStyleInstance, Int32>> Nums
        {
            get { return this.nums; }
        }

        /// <summary>
        /// Example: a first instance A of style S gets num id 1, and S gets abstract id 0. A second
        /// instance B of S gets num id 2, and S is not added again. A repeated request for A
        /// returns 1 without touching the other maps.
        /// </summary>
        public Int32 GetNumId(ListStyleInstance num)
        {
            if (num == this.noNum)
            {
                return 0;
            }

            Int32 numId;
            if (!this.nums.TryGetValue(num, out numId))
            {
                // Num styles are indexed starting in 1 and following incremental order
                this.nums.Add(num, (numId = this.nums.Count + 1));
                this.AddLvlPicBullets(num.lvlOverride);

                if (!this.abstractNums.ContainsKey(num.style))
                {
                    // This cannot be changed - abstract num needs to be added
                    // separately to be indexed with its real index
                    this.abstractNums.Add(num.style, this.abstractNums.Count);
                    this.AddLvlPicBullets(num.style.lvl);
                }
            }

            return numId;
        }

        /// <summary>
        /// The indexer throws KeyNotFoundException for a style that was never registered through
        /// GetNumId.
        /// </summary>
        public int GetAbstractNumId(ListStyle abstractNum)
        {
            return this.abstractNums[abstractNum];
        }

        /// <summary>
        /// Throws KeyNotFoundException for a picture that no registered level or override
        /// referenced.
        /// </summary>
        public int GetNumPicBulletId(Picture numPicBullet)
        {
            return this.numPicBullets[numPicBullet];
        }

        /// <summary>
        /// When the style is already registered, an instance of it whose IsEmpty is true is reused.
        /// Otherwise a new instance wrapping the style goes through the other GetNumId, which gives
        /// it the next num id.
        /// </summary>
        public Int32 GetNumId(ListStyle style)
        {
            if (this.abstractNums.ContainsKey(style))
            {
                foreach (var num in this.nums)
                {
                    if (num.Key.style == style && num.Key.IsEmpty)
                    {
                        return num.Value;
                    }
                }
            }

            return GetNumId(new ListStyleInstance(style));
        }

        /// <summary>
        /// Null levels are skipped, and each picture keeps the id from its first appearance.
        /// </summary>
        private void AddLvlPicBullets(ListLevelFormatData[] lvls)
        {
            foreach (ListLevelFormatData lvl in lvls)
            {
                if ((lvl != null) && (lvl.LvlPicBullet != null) && (!this.numPicBullets.ContainsKey(lvl.LvlPicBullet)))
                {
                    this.numPicBullets.Add(lvl.LvlPicBullet, this.numPicBullets.Count);
                }
            }
        }

        /// <summary>
        /// Overrides that are null or carry no level are skipped, and a picture already seen keeps
        /// its existing id.
        /// </summary>
        private void AddLvlPicBullets(ListLevelOverride[] lvlOverrides)
        {
            foreach (ListLevelOverride lvlOverride in lvlOverrides)
            {
                if ((lvlOverride != null) && (lvlOverride.lvl != null) && (lvlOverride.lvl.LvlPicBullet != null) && (!this.numPicBullets.ContainsKey(lvlOverride.lvl.LvlPicBullet)))
                {
                    this.numPicBullets.Add(lvlOverride.lvl.LvlPicBullet, this.numPicBullets.Count);
                }
            }
        }
    }
}
