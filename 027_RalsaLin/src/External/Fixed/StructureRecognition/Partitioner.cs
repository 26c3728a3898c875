/*
 * Splits a partition into a run of non-overlapping child partitions, each no larger than maxSize,
 * favouring children with the highest values. GetPartitions returns the partition itself when it
 * fits and has value. Otherwise it tries child sizes from the largest down and asks
 * GetMaxValidChildPartitions for a greedy choice of children sorted by offset. It then splits the
 * gaps before, between and after those children recursively, with strictly smaller limits. The
 * first size that picks any child ends the search, and results are produced lazily in offset
 * order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
    internal static class Partitioner
    {
        public static IEnumerable<P> GetPartitions<P, T>(P partition, int maxSize) where P : Partition<T, P>
        {
            // A partition that fits is kept if it has positive value or is a single item, so
            // recursion always has a base case at count 1.
            if (partition.Count <= maxSize && (partition.Value > 0.0 || partition.Count == 1))
            {
                yield return partition;
            }
            else
            {
                // Starting at Count - 1 makes sure an oversized or valueless partition is always
                // split into something smaller than itself.
                for (var size = Math.Min(maxSize, partition.Count - 1); size > 0; --size)
                {
                    P prevPartition = null;

                    foreach (var childPartition in GetMaxValidChildPartitions<P, T>(partition.CreateChildPartitions(size), size))
                    {
                        var leftOffset = prevPartition != null ? prevPartition.Offset + prevPartition.Count : partition.Offset;
                        var leftLength = childPartition.Offset - leftOffset;

                        if (leftLength > 0)
                        {
                            // Gaps are capped at size - 1 because a gap could only hold a child of
                            // the current size if the greedy selection had skipped one.
                            foreach (var childChildPartition in GetPartitions<P, T>(partition.CreateChildPartition(leftOffset, leftLength), Math.Min(leftLength, size - 1)))
                            {
                                yield return childChildPartition;
                            }
                        }

                        yield return childPartition;

                        prevPartition = childPartition;
                    }

                    if (prevPartition != null)
                    {
                        var rightLength = partition.Offset + partition.Count - (prevPartition.Offset + prevPartition.Count);

                        if (rightLength > 0)
                        {
                            foreach (var childPartition in GetPartitions<P, T>(partition.CreateChildPartition(prevPartition.Offset + prevPartition.Count, rightLength), Math.Min(rightLength, size - 1)))
                            {
                                yield return childPartition;
                            }
                        }

                        // Stop after the first size that picked children; smaller sizes are only
                        // used inside the gaps.
                        yield break;
                    }
                }
            }
        }

        /// <summary>
        /// Picks children greedily by value and drops neighbours that would overlap, then returns
        /// the picks sorted by offset.
        /// </summary>
        private static IEnumerable<P> GetMaxValidChildPartitions<P, T>(IEnumerable<P> childPartitions, int childrenSize) where P : Partition<T, P>
        {
            // Children of size 1 cannot overlap one another, so they are all kept unfiltered.
            if (childrenSize == 1)
            {
                return childPartitions;
            }

            var partitions = new List<P>(childPartitions);
            var closedByValue = new List<P>();

            while (true)
            {
                var indexOfMax = -1;
                var maxValue = 0.0;

                for (var i = 0; i < partitions.Count; i++)
                {
                    var partition = partitions[i];
                    // Ties keep the earliest index because the comparison is strict, and values
                    // not above zero under the 0.01 tolerance are never picked.
                    if (partition != null && DoubleComparer.Compare(partition.Value, maxValue, 0.01) > 0)
                    {
                        indexOfMax = i;
                        maxValue = partition.Value;
                    }
                }

                if (indexOfMax < 0)
                {
                    break;
                }

                closedByValue.Add(partitions[indexOfMax]);

                // Clears every list slot within childrenSize - 1 of the pick, including the pick
                // itself; for example, with childrenSize 3 and a pick at index 5 in 10 slots,
                // slots 3 to 7 become null.
                for (int close = Math.Max(indexOfMax - childrenSize + 1, 0), end = Math.Min(partitions.Count - 1, indexOfMax + childrenSize - 1); close <= end; close++)
                {
                    partitions[close] = null;
                }
            }

            closedByValue.Sort((x, y) => x.Offset - y.Offset);

            return closedByValue;
        }
    }
}
