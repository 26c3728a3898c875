/*
 * Performs agglomerative hierarchical clustering over a set of visuals. Each item becomes a
 * singleton ClusterVisual, and pairwise cluster distances go into a DistanceMatrix. The closest
 * pair is then merged repeatedly until one root remains, and that root's tree records every merge
 * level. The one-argument overload defaults to single linkage.
 */
using System;
using System.Collections.Generic;

namespace External.Fixed.StructureRecognition
{
    internal static class ClusteringAlgorithm<T> where T : Visual
    {
        public static ClusterVisual Action(Func<T, T, double> func, ICollection<T> items)
        {
            return Action(ClusteringLinkageMethod.SingleLinkage, func, items);
        }

        public static ClusterVisual Action(ClusteringLinkageMethod linkMethod, Func<T, T, double> func, ICollection<T> items)
        {
            ClusterVisual[] clusters = new ClusterVisual[items.Count];
            int i = 0;
            ClusterVisual cluster = null;
            foreach (T item in items)
            {
                // Each leaf cluster starts at level 0 and wraps exactly one item.
                clusters[i++] = cluster = new ClusterVisual(0);
                cluster.Children.Add(item);
            }

            DistanceMatrix distanceMatrix = new DistanceMatrix(clusters.Length);
            // Only cells with i below j are filled at first, one per unordered pair.
            for (i = 0; i < clusters.Length - 1; i++)
            {
                for (int j = i + 1; j < clusters.Length; j++)
                {
                    distanceMatrix[i, j] = clusters[i].CalculateDistanceTo(clusters[j], linkMethod, func);
                }
            }

            // Each pass merges two clusters, so n items take n-1 passes.
            for (int remaining = clusters.Length; remaining > 1; remaining--)
            {
                double level = distanceMatrix.MinValue;
                int row = distanceMatrix.MinRow;
                int col = distanceMatrix.MinColumn;

                // The new node's level is the distance at which its two children joined. It takes
                // the row's slot, and the column's slot becomes null so that later passes skip it.
                cluster = new ClusterVisual(level);
                cluster.Children.Add(clusters[row]);
                cluster.Children.Add(clusters[col]);
                clusters[row] = cluster;
                clusters[col] = null;

                for (int j = 0; j < clusters.Length; j++)
                {
                    if (clusters[j] != null)
                    {
                        if (j != row)
                        {
                            // Distances from every live cluster to the merged node are recomputed
                            // with the chosen linkage, and cells for the absorbed column are set
                            // to NaN.
                            distanceMatrix[j, row] = clusters[j].CalculateDistanceTo(clusters[row], linkMethod, func);
                        }

                        if (j != col)
                        {
                            distanceMatrix[j, col] = double.NaN;
                        }
                    }
                }
            }

            // The surviving non-null slot is the root. An empty input returns null, and a single
            // item returns its level-0 leaf cluster.
            foreach (var result in clusters)
            {
                if (result != null)
                {
                    return result;
                }
            }

            return null;
        }
    }
}
