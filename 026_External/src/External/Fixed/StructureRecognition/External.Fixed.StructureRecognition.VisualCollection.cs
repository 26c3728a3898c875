/*
 * Provides a collection of visuals that throws on null items whether they are inserted or
 * replaced, with first and last accessors and a recursive descendant search. GetDescendants walks
 * the children depth-first. Each child is yielded if it is of the requested type, and then the
 * children of any ContainerVisual are searched the same way, so a matching container comes before
 * its own matching descendants. The search is lazy and runs again on every enumeration.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Media;

namespace External.Fixed.StructureRecognition
{
    internal sealed class VisualCollection<T> : Collection<T> where T : Visual
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void InsertItem(int index, T item)
        {
            // Collection<T> routes both Add and Insert through this override, so every insertion
            // path rejects null.
            BoundaryCheck.ArgumentNotNull(item, "item");
            base.InsertItem(index, item);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void SetItem(int index, T item)
        {
            // The indexer setter lands here, so a null item cannot replace an existing one either.
            BoundaryCheck.ArgumentNotNull(item, "item");
            base.SetItem(index, item);
        }

        public T First
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return base.Items.FirstOrDefault(); }
        }
        public T Last
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return base.Items.LastOrDefault(); }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public IEnumerable<TDescendant> GetDescendants<TDescendant>()
            where TDescendant : Visual
        {
            return GetDescendants<TDescendant>(this);
        }
        /// <summary>
        /// Gets the descendants of the given type.
        /// </summary>
        /// <typeparam name="TDescendant">The type of the descendants.</typeparam>
        /// <param name="children">The children.</param>
        /// <returns>IEnumerable(of TDescendant)</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<TDescendant> GetDescendants<TDescendant>(IEnumerable<T> children)
            where TDescendant : Visual
        {
            foreach (T child in children)
            {
                // A child can be both the requested type and a container, so the two checks are
                // independent rather than if/else.
                TDescendant descendant = child as TDescendant;

                if (descendant != null)
                {
                    yield return descendant;
                }

                ContainerVisual containerVisual = child as ContainerVisual;

                if (containerVisual != null)
                {
                    ReadOnlyVisualCollection<Visual> innerChildren = containerVisual.Visuals;
                    // Recursion goes through VisualCollection<Visual>, because inner children are
                    // typed as Visual whatever T is here.
                    IEnumerable<TDescendant> descendants = VisualCollection<Visual>.GetDescendants<TDescendant>(innerChildren);

                    foreach (TDescendant innerChild in descendants)
                    {
                        yield return innerChild;
                    }
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ForEach(Action<T> action)
        {
            // Copying to an array first lets the action add or remove items without breaking the
            // loop; items added during the loop are not visited.
            T[] array = base.Items.ToArray<T>();

            foreach (T item in array)
            {
                action(item);
            }
        }
    }

}
