/*
 * Removes triangles from a mesh by spreading an infected flag. InfectHull flags each triangle with
 * a ghost vertex and queues it in viri. Plague empties that queue in FIFO order and flags
 * neighbors that mesh.CheckPoly rejects. CarveHoles frees every triangle whose flag is set.
 */
using System.Collections.Generic;
using TriangleNet.Data;
using TriangleNet.Log;

namespace TriangleNet
{
    partial class Carver
    {
        Mesh mesh;

        List<Triangle> viri;

        public Carver(Mesh mesh)
        {
            this.mesh = mesh;
        }

        private void InfectHull()
        {
            Log.Verbose("Carver.InfectHull()");

            foreach (var tri in this.mesh.triangles.Values)
            {
                if (tri.HasGhostVertex())
                {
                    // Mark triangle as infected.
                    tri.infected = true;

                    this.viri.Add(tri);
                }
            }
        }

        private void Plague()
        {
            Log.Verbose("Carver.Plague()");

            Otri neighotri = default(Otri);
            Triangle tria;
            int i;
            int n = 0;

            while (this.viri.Count > 0)
            {
                // Taking from the front makes the spread breadth-first; the loop ends once a pass
                // infects no new neighbor.
                tria = this.viri[0];
                this.viri.RemoveAt(0);

                neighotri.orient = 0;
                for (i = 0; i < 3; i++)
                {
                    neighotri.tri = tria.neighbors[neighotri.orient];
                    // Skipping infected or dead neighbors means each triangle is queued at most
                    // once.
                    if (!neighotri.tri.infected && !neighotri.tri.deadkey)
                    {
                        if (!this.mesh.CheckPoly(neighotri))
                        {
                            neighotri.tri.infected = true;
                            this.viri.Add(neighotri.tri);

                            n++;
                        }
                    }
                    neighotri.orient = mesh.plus1mod3[neighotri.orient];
                }
            }

            // n counts only triangles infected here, not those seeded beforehand; e.g. 4 seeds
            // spreading to 3 more lowers hullsize by 3.
            mesh.hullsize -= n;
        }

        public void CarveHoles()
        {
            Log.Info("Carving holes.", "Carver.CarveHoles()");

            foreach (var item in mesh.triangles.Values)
            {
                if (item.infected)
                {
                    this.mesh.TriangleDealloc(item);                    
                }
            }
        }
    }
}
