/*
 * Splits a partition into smaller pieces against a size limit maxSize, where size counts
 * non-partition visuals plus child partitions. GetPartitions asks GetMaxValidChildPartitions for
 * the longest run of children, in BankIndex order, whose bottoms keep rising. It keeps the
 * partition whole when that run is all children in their listed order. Otherwise it slices each
 * child at the bottoms of that run and recurses on the slices.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace External.Fixed.StructureRecognition
{
    internal static class Partitioner
    {
        [SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        public static IEnumerable<P> GetPartitions<P, T>(P partition, int maxSize) where P : Partition<T, P>
        {
            List<P> candidatePartitions = new List<P>();
            var childPartitions = from childVisual in partition.InnerVisuals
                                  let childPartition = childVisual as P
                                  where childPartition != null
                                  select childPartition;
            // Visuals that are not child partitions take a fixed share of maxSize, leaving
            // maxChildrenSize for the children; the call below allows one fewer than that.
            int boundsSize = partition.Visuals.Count - childPartitions.Count();
            int maxChildrenSize = maxSize - boundsSize;
            var maxValidChildrenPartitions = 
                Partitioner.GetMaxValidChildPartitions<P, T>(childPartitions, maxChildrenSize - 1);
            // SequenceEqual compares with the children in InnerVisuals order, so a run that covers
            // every child in a different order still leads to splitting.
            if (maxValidChildrenPartitions.SequenceEqual(childPartitions))
            {
                return new P[] { partition };
            }
            else
            {
                P prevMaxValidChildrenPartition = null;
                P currentMaxValidChildrenPartition = maxValidChildrenPartitions.FirstOrDefault();
                foreach (var childPartition in childPartitions)
                {
                    // prev changes only when current.ToTop is at least childPartition.ToTop. It
                    // then becomes the last valid partition whose ToTop is less than this child's
                    // ToBottom.
                    prevMaxValidChildrenPartition = currentMaxValidChildrenPartition == null || 
                        currentMaxValidChildrenPartition.ToTop < childPartition.ToTop ? prevMaxValidChildrenPartition :
                        maxValidChildrenPartitions.LastOrDefault(maxChildrenPartition => maxChildrenPartition.ToTop < childPartition.ToBottom);
                    // This lazy query is evaluated at once by AddRange and FirstOrDefault. It
                    // picks the valid partitions that end after this child's top and not before
                    // prev's bottom, largest bottom first.
                    var currentMaxValidChildrenPartitions = from maxValidChildrenPartition in maxValidChildrenPartitions
                                                       let maxValidChildBottom = maxValidChildrenPartition.ToBottom
                                                       where childPartition.ToTop < maxValidChildBottom &&
                                                       (prevMaxValidChildrenPartition == null ||
                                                       maxValidChildBottom >= prevMaxValidChildrenPartition.ToBottom)
                                                       orderby maxValidChildBottom descending
                                                       select maxValidChildrenPartition;
                    // Each piece runs from the nearest smaller bottom in that set (or prev's
                    // bottom, or 0) up to one below its own bottom. Bottoms 5 and 9 with no prev
                    // give Sub(0, 4) and Sub(5, 8).
                    candidatePartitions.AddRange(from maxValidChildrenPartition in currentMaxValidChildrenPartitions
                                                 let pieceTop = (from otherPartition in currentMaxValidChildrenPartitions
                                                                 where otherPartition.ToBottom < maxValidChildrenPartition.ToBottom
                                                                 select otherPartition.ToBottom).DefaultIfEmpty(
                                                                 prevMaxValidChildrenPartition == null ? 0 :
                                                                 prevMaxValidChildrenPartition.ToBottom).Max()
                                                 let currentPartition = childPartition.Sub(
                                                 pieceTop, maxValidChildrenPartition.ToBottom - 1)
                                                 select currentPartition);
                    currentMaxValidChildrenPartition = currentMaxValidChildrenPartitions.FirstOrDefault();
                }
                // The tail of the last child, from prev's bottom to its own bottom, becomes the
                // final piece.
                if (prevMaxValidChildrenPartition != null)
                {
                    candidatePartitions.Add(childPartitions.Last().Sub(prevMaxValidChildrenPartition.ToBottom, childPartitions.Last().ToBottom));
                }
                if (candidatePartitions.Count == 1)
                {
                    return candidatePartitions;
                }
                else
                {
                    // SelectMany is lazy, so All runs the recursion and returning the sequence
                    // runs it again when it is enumerated. If every piece ends with some Bounds,
                    // the original partition is kept whole instead.
                    IEnumerable<P> candidateValidPartitions = candidatePartitions.SelectMany(
                        childrenPartition => Partitioner.GetPartitions<P, T>(childrenPartition, maxSize));
                    if (candidateValidPartitions.All(candidateValidPartition => candidateValidPartition.Bounds.Any()))
                    {
                        return new P[] { partition };
                    }
                    else
                    {
                        return candidateValidPartitions;
                    }
                }
            }
        }

        /// <summary>
        /// Sorts children by BankIndex and keeps the prefix whose ToBottom strictly rises, stopping
        /// at childrenSize entries. Bottoms 3, 7, 6 with a limit of 5 give the first two, and a
        /// limit of 0 or less gives none.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        private static IEnumerable<P> GetMaxValidChildPartitions<P, T>(IEnumerable<P> childPartitions, int childrenSize)
            where P : Partition<T, P>
        {
            List<P> childrenPartitionsList = childPartitions.ToList();
            childrenPartitionsList.Sort(delegate(P x, P y) { return x.BankIndex - y.BankIndex; });
            List<P> result = new List<P>(childPartitions.Count());
            foreach (var partition in childrenPartitionsList)
            {
                if ((result.Count > 0 && partition.ToBottom <= result.Last().ToBottom) || result.Count >= childrenSize)
                {
                    return result;
                }
                else
                {
                    result.Add(partition);
                }
            }
            return result;
        }

        [SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        private static int CompareTo<P, T>(P x, P y) where P : Partition<T, P>
        {
            if (x == null)
            {
                throw new ArgumentNullException("x");
            }
            else if (y == null)
            {
                throw new ArgumentNullException("y");
            }
            else
            {
                return x.ToTop == y.ToTop ? x.ToLeft - y.ToLeft : x.ToTop - y.ToTop;
            }
        }
    }
}
