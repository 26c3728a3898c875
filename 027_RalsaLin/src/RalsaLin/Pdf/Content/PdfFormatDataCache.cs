/*
 * Interns format data. Each GetOrAdd looks a value up by equality and returns the equal instance
 * already stored, or seals the value and stores it, so equal formats share one object. A content
 * value is interned together with its fill, stroke, text and device parts, and each part kind has
 * its own dictionary. Separately, providers pass through a bounded queue, and its oldest entry is
 * handed to PdfFormatHelper.CacheFormatData once the queue fills. ClearIfNeeded empties any
 * dictionary that has grown to its limit.
 */
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfFormatDataCache
    {
        private const int queueCapacity = 5000;
        private const int dictionaryCapacity = 4861;
        private const int maxDictionaryCount = 62851;

        /// <summary>
        /// The provider most recently passed to Enqueue. It is compared by reference, so calling
        /// Enqueue again with the same provider adds nothing until a different one comes in
        /// between.
        /// </summary>
        private IPdfContentFormatDataProvider lastEnqueued;

        private readonly Queue<IPdfContentFormatDataProvider> queue = new Queue<IPdfContentFormatDataProvider>(queueCapacity);

        private readonly PdfDocument document;

        /// <summary>
        /// Each dictionary maps a value to its canonical equal instance, and the key and the stored
        /// value are the same object.
        /// </summary>
        private readonly IDictionary<PdfContentFormatData, PdfContentFormatData> content = new Dictionary<PdfContentFormatData, PdfContentFormatData>(dictionaryCapacity);
        private readonly IDictionary<PdfFillFormatData, PdfFillFormatData> fill = new Dictionary<PdfFillFormatData, PdfFillFormatData>(dictionaryCapacity);
        private readonly IDictionary<PdfStrokeFormatData, PdfStrokeFormatData> stroke = new Dictionary<PdfStrokeFormatData, PdfStrokeFormatData>(dictionaryCapacity);
        private readonly IDictionary<PdfTextFormatData, PdfTextFormatData> text = new Dictionary<PdfTextFormatData, PdfTextFormatData>(dictionaryCapacity);
        private readonly IDictionary<PdfDeviceIndependentFormatData, PdfDeviceIndependentFormatData> deviceIndependent = new Dictionary<PdfDeviceIndependentFormatData, PdfDeviceIndependentFormatData>(dictionaryCapacity);
        private readonly IDictionary<PdfDeviceDependentFormatData, PdfDeviceDependentFormatData> deviceDependent = new Dictionary<PdfDeviceDependentFormatData, PdfDeviceDependentFormatData>(dictionaryCapacity);

        internal PdfFormatDataCache(PdfDocument document) { this.document = document; }

        public void Enqueue(IPdfContentFormatDataProvider provider)
        {
            if (!object.ReferenceEquals(provider, this.lastEnqueued)) {
                this.queue.Enqueue(this.lastEnqueued = provider);
                // Trimming at capacity keeps at most 4999 entries after each call. The enqueue
                // that brings the count to 5000 hands the oldest provider to CacheFormatData.
                if (this.queue.Count >= queueCapacity)
                    PdfFormatHelper.CacheFormatData(this.queue.Dequeue());
            }
        }

        internal void ClearIfNeeded() { this.Clear(maxDictionaryCount); }

        /// <summary>
        /// Each dictionary is checked on its own, so one full dictionary is emptied while the
        /// others keep their entries. Clear(0) empties all of them, because any count is at least
        /// zero.
        /// </summary>
        internal void Clear(int maxCount)
        {
            Clear(this.content, maxCount);
            Clear(this.fill, maxCount);
            Clear(this.stroke, maxCount);
            Clear(this.text, maxCount);
            Clear(this.deviceIndependent, maxCount);
            Clear(this.deviceDependent, maxCount);
        }

        public PdfContentFormatData GetOrAdd(PdfContentFormatData value)
        {
            PdfContentFormatData result;
            if (!this.content.TryGetValue(value, out result)) {
                // The parts are interned before the content value is sealed and stored, so a
                // stored content value refers to the canonical parts.
                value.Fill = GetOrAdd(value.Fill, this.fill);
                value.Stroke = GetOrAdd(value.Stroke, this.stroke);
                value.Text = GetOrAdd(value.Text, this.text);
                value.DeviceIndependent = GetOrAdd(value.DeviceIndependent, this.deviceIndependent);
                value.DeviceDependent = GetOrAdd(value.DeviceDependent, this.deviceDependent);
                value.Seal();
                this.content.Add(value, result = value);
            }
            return result;
        }

        public PdfFillFormatData GetOrAdd(PdfFillFormatData value) { return GetOrAdd(value, this.fill); }

        public PdfStrokeFormatData GetOrAdd(PdfStrokeFormatData value) { return GetOrAdd(value, this.stroke); }

        public PdfTextFormatData GetOrAdd(PdfTextFormatData value) { return GetOrAdd(value, this.text); }

        public PdfDeviceIndependentFormatData GetOrAdd(PdfDeviceIndependentFormatData value) { return GetOrAdd(value, this.deviceIndependent); }

        public PdfDeviceDependentFormatData GetOrAdd(PdfDeviceDependentFormatData value) { return GetOrAdd(value, this.deviceDependent); }

        private static T GetOrAdd<T>(T value, IDictionary<T, T> dictionary) where T : PdfFormatData<T>
        {
            // Sealed values are returned without a lookup. This method seals every value it
            // stores, so a value taken from a dictionary passes straight through.
            if (value.IsSealed)
                return value;
            T result;
            if (!dictionary.TryGetValue(value, out result)) {
                value.Seal();
                dictionary.Add(value, result = value);
            }
            return result;
        }

        private static void Clear<T>(IDictionary<T, T> dictionary, int maxCount)
        {
            // With the default limit of 62851, a dictionary holding 62851 entries is emptied
            // entirely, while one holding 62850 is kept. Entries are never removed one at a time.
            if (dictionary.Count >= maxCount)
                dictionary.Clear();
        }
    }
}
