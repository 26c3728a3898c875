/*
 * Node of a hierarchical clustering tree. Leaves are plain visuals, inner nodes are nested
 * clusters, and Level records the distance at which a node's two children were merged. GetItems
 * flattens a subtree to its leaves, and CalculateDistanceTo measures the distance between two
 * subtrees from pairwise leaf distances using the chosen linkage rule. The clustering algorithm
 * calls this after each merge to refresh its distance matrix.
 */
using System;
using System.Collections.Generic;

namespace External.Fixed.StructureRecognition
{
    internal sealed class ClusterVisual : ContainerVisual<Visual>
    {
        public double Level { get; private set; }

        public ClusterVisual(double level)
        {
            Level = level;
        }

        public override VisualType VisualType
        {
            get { return VisualType.Cluster; }
        }

        /// <summary>
        /// Recurses depth-first through nested clusters and yields the leaves in child order. Every
        /// non-cluster descendant must be a TItem, or the cast throws InvalidCastException.
        /// </summary>
        public IEnumerable<TItem> GetItems<TItem>() where TItem : Visual
        {
            foreach (Visual child in Children)
            {
                ClusterVisual childCluster = child as ClusterVisual;
                if (childCluster != null)
                {
                    foreach (TItem item in childCluster.GetItems<TItem>())
                    {
                        yield return item;
                    }
                }
                else
                {
                    yield return (TItem)child;
                }
            }
        }

        public double CalculateDistanceTo<TItem>(ClusterVisual other, ClusteringLinkageMethod linkMethod, Func<TItem, TItem, double> func) where TItem : Visual
        {
            switch (linkMethod)
            {
                // Single linkage takes the closest pair of leaves. If either side has no leaves,
                // the result stays positive infinity.
                case ClusteringLinkageMethod.SingleLinkage:
                    double min = double.PositiveInfinity;
                    foreach (TItem item in this.GetItems<TItem>())
                    {
                        foreach (TItem otherItem in other.GetItems<TItem>())
                        {
                            double distance = func(item, otherItem);
                            if (distance < min)
                            {
                                min = distance;
                            }
                        }
                    }

                    return min;
                case ClusteringLinkageMethod.CompleteLinkage:
                    // Complete linkage takes the farthest pair. Because max starts at 0, the
                    // result is never negative, and it is 0 when there are no pairs.
                    double max = 0.0;
                    foreach (TItem item in this.GetItems<TItem>())
                    {
                        foreach (TItem otherItem in other.GetItems<TItem>())
                        {
                            double distance = func(item, otherItem);
                            if (distance > max)
                            {
                                max = distance;
                            }
                        }
                    }

                    return max;
                case ClusteringLinkageMethod.AverageLinkage:
                    // Average linkage takes the mean over all leaf pairs. For example, pair
                    // distances 1, 2 and 6 give 3. With no pairs, count stays 0 and 0.0/0 yields
                    // NaN.
                    double sum = 0.0;
                    int count = 0;
                    foreach (TItem item in this.GetItems<TItem>())
                    {
                        foreach (TItem otherItem in other.GetItems<TItem>())
                        {
                            sum += func(item, otherItem);
                            count++;
                        }
                    }

                    return sum / count;

                default:
                    return 0.0;
            }
        }
    }
}
