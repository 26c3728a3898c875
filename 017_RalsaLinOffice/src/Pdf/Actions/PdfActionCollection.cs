/*
 * Presents a chain of actions as an indexed, enumerable collection. The head of the chain comes
 * from the action provider's First dictionary, and each later element is reached through the
 * previous action's NextAction link. Inserts and removals therefore splice links rather than move
 * items in a stored list. Positional operations walk the chain from the head to find the
 * predecessor. The count is computed once by walking and then adjusted on every splice, and a
 * version number bumped on each splice lets enumerators detect changes made after they were
 * created. The Add methods build one action, fill its main property and append it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    class PdfActionCollection : PdfCollection<PdfAction>
    {
        /// <summary>
        /// Supplies and receives the head of the chain. Apart from that, the collection keeps only
        /// its cached count and version.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IPdfActionProvider actionProvider;

        /// <summary>
        /// The base gets no backing collection. Source, ConvertItem and ConvertBackItem all throw,
        /// and every item operation is overridden to walk the chain instead.
        /// </summary>
        internal PdfActionCollection(IPdfActionProvider actionProvider) : base(null!)
        {
            this.actionProvider = actionProvider;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection Source
        {
            get { throw new NotSupportedException(); }
        }

        private protected override int ItemCount
        {
            get { return CountInternal; }
        }

        /// <summary>
        /// Null means the chain has not been counted yet. After the first count, the ++ and -- in
        /// the insert and remove helpers keep it current.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? count;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int CountInternal
        {
            get
            {
                if (count == null)
                {
                    count = 0; // required in order to prevent infinite loop

                    // Walks the chain once; for example, A→B→C gives 3. Later reads return the
                    // cached value.
                    foreach (var item in this)
                        count = count + 1;
                }

                return count.Value;
            }
            set { count = value; }
        }

        private protected override int ItemsVersion
        {
            get { return version; }
        }

        /// <summary>
        /// Increments on every insert and remove. Enumerators compare it with the value they
        /// captured to detect modification.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int version;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfAction? FirstAction
        {
            // Reads the head through FromDictionary, so a missing head gives null and an existing
            // one reuses its attached wrapper.
            get { return PdfAction.FromDictionary(actionProvider.First); }
            // Writes only the head dictionary to the provider. The new head's own Next link is set
            // separately by the caller.
            private set { actionProvider.First = value != null ? value.Dictionary : null; }
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.GoToPageView"/> at the end of this collection.
        /// </summary>
        public PdfGoToPageViewAction AddGoToPageView(PdfDestination destination)
        {
            var action = PdfGoToPageViewAction.Create();
            action.Destination = destination;
            // Inserting at CountInternal places the action after the current last one, making it
            // the new tail.
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.GoToPageView"/> at the end of this collection.
        /// </summary>
        public PdfGoToPageViewAction AddGoToPageView(string destinationName)
        {
            var action = PdfGoToPageViewAction.Create();
            action.DestinationName = destinationName;
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.GoToPageView"/> at the end of this collection.
        /// </summary>
        public PdfGoToPageViewAction AddGoToPageView(PdfPage page, PdfDestinationViewType viewType, params double?[] parameters)
        {
            var action = PdfGoToPageViewAction.Create();
            action.SetDestination(page, viewType, parameters);
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.OpenFile"/> at the end of this collection.
        /// </summary>
        public PdfOpenFileAction AddOpenFile(string filePath)
        {
            var action = PdfOpenFileAction.Create();
            action.FilePath = filePath;
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.OpenWebLink"/> at the end of this collection.
        /// </summary>
        public PdfOpenWebLinkAction AddOpenWebLink(string url)
        {
            var action = PdfOpenWebLinkAction.Create();
            action.Url = url;
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.SubmitForm"/> at the end of this collection.
        /// </summary>
        public PdfSubmitFormAction AddSubmitForm(string url)
        {
            var action = Forms.PdfSubmitFormAction.Create();
            action.Url = url;
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.ResetForm"/> at the end of this collection.
        /// </summary>
        public PdfResetFormAction AddResetForm()
        {
            var action = PdfResetFormAction.Create();
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts action of type <see cref="PdfActionType.ImportFormData"/> at the end of this collection.
        /// </summary>
        public PdfImportFormDataAction AddImportFormData(string filePath)
        {
            var action = PdfImportFormDataAction.Create();
            action.FilePath = filePath;
            Insert(CountInternal, action);
            return action;
        }

        /// <summary>
        /// Inserts JavaScript action.
        /// </summary>
        public PdfRunJavaScriptAction AddRunJavaScript(string javaScript)
        {
            var action = PdfRunJavaScriptAction.Create();
            action.JavaScript = javaScript;
            Insert(CountInternal, action);
            return action;
        }

        private protected override PdfAction? ConvertItem(PdfBasicObject? value)
        {
            throw new NotSupportedException(); // should never be invoked because we override methods that direct use the collection data
        }

        private protected override PdfBasicObject? ConvertBackItem(PdfAction item)
        {
            throw new NotSupportedException(); // should never be invoked because we override methods that direct use the collection data
        }

        private protected override PdfAction? GetItem(int index)
        {
            // Valid indexes run from 0 to CountInternal - 1. With an empty collection, every index
            // throws.
            if (index < 0 || index >= CountInternal)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountInternal - 1));

            // This is a linear walk from the head, so each lookup takes up to as many steps as the
            // collection has elements.
            var enumerator = GetEnumerator();

            while (enumerator.MoveNext())
            {
                if (enumerator.Index == index)
                    return enumerator.Current;
            }

            // Reached only if the chain turns out shorter than the cached count.
            return null;
        }

        private protected override void SetItem(int index, PdfAction item)
        {
            // Replacement is done as a remove followed by an insert at the same index. The version
            // therefore rises by two, and the replaced action is left unlinked.
            RemoveItem(index);
            InsertItem(index, item);
        }

        private protected override void InsertItem(int index, PdfAction item)
        {
            // Unlike GetItem, index may equal CountInternal, which appends.
            if (index < 0 || index > CountInternal)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountInternal));

            if (item == null)
                throw new ArgumentNullException(nameof(item));

            // Position 0 has no predecessor, so the head stored by the provider is replaced. Any
            // other position splices after the action at index - 1. Example: in A→B, inserting X
            // at index 1 finds A and gives A→X→B.
            if (index == 0)
            {
                InsertActionFirst(item);
            }
            else
            {
                InsertActionAfter(GetItem(index - 1)!, item);
            }
        }

        private protected override void RemoveItem(int index)
        {
            if (index < 0 || index >= CountInternal)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountInternal - 1));

            // Removing index 0 moves the head to the second action; otherwise the predecessor's
            // link skips the removed one. Example: in A→X→B, removing index 1 finds A and leaves
            // A→B.
            if (index == 0)
            {
                RemoveActionFirst();
            }
            else
            {
                RemoveActionAfter(GetItem(index - 1)!);
            }
        }

        /// <summary>
        /// Returns the position of the first element equal to item by ==, or -1 when it is not in
        /// the chain.
        /// </summary>
        private protected override int IndexOfItem(PdfAction item)
        {
            var enumerator = GetEnumerator();

            while (enumerator.MoveNext())
            {
                if (enumerator.Current == item)
                    return enumerator.Index;
            }

            return -1;
        }

        private void InsertActionFirst(PdfAction newAction)
        {
            // The old head must be read before FirstAction is overwritten, or the rest of the
            // chain would be lost. It is then hung behind the new action.
            var oldAction = FirstAction;
            FirstAction = newAction;
            newAction.NextAction = oldAction;
            CountInternal++;
            version++;
        }

        private void InsertActionAfter(PdfAction action, PdfAction newAction)
        {
            // Same order as at the head: capture the old successor, point the predecessor at the
            // new action, then link the new action to the old successor.
            var oldAction = action.NextAction;
            action.NextAction = newAction;
            newAction.NextAction = oldAction;
            CountInternal++;
            version++;
        }

        private void RemoveActionFirst()
        {
            // RemoveItem has already checked the index, so a head exists here.
            var oldAction = FirstAction!;
            var newAction = oldAction.NextAction;
            // Clearing the removed action's link detaches it fully, so it no longer carries the
            // rest of the chain with it.
            oldAction.NextAction = null;
            FirstAction = newAction;
            CountInternal--;
            version++;
        }

        private void RemoveActionAfter(PdfAction action)
        {
            // The removed action is the successor of action. RemoveItem's index check guarantees
            // that this successor exists.
            var oldAction = action.NextAction!;
            var newAction = oldAction.NextAction;
            oldAction.NextAction = null;
            action.NextAction = newAction;
            CountInternal--;
            version++;
        }

        #region Enumerable members

        /// <summary>
        /// Returns the enumerator.
        /// </summary>
        private protected override IEnumerator<PdfAction> GetItemsEnumerator()
        {
            // Both enumeration paths use the same struct enumerator.
            return GetEnumerator();
        }

        /// <summary>
        /// Returns the enumerator.
        /// </summary>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        /// <summary>
        /// Supports a iteration through the <see cref="PdfActionCollection"/>.
        /// </summary>
        /// <remarks>
        /// The class implements custom enumerator, because
        /// changes made to underlying data are immediately reflected in the enumeration process.
        /// </remarks>
        public struct Enumerator : IEnumerator<PdfAction>
        {
            /// <summary>
            /// Starts before the first element, with index -1 and no current action, and captures
            /// the version at creation.
            /// </summary>
            internal Enumerator(PdfActionCollection collection)
            {
                this.collection = collection;
                this.version = collection.ItemsVersion;
                this.index = -1;
                this.current = null;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfActionCollection collection;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int version;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int index;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal int Index
            {
                get { return index; }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfAction? current;

            /// <inheritdoc />
            public PdfAction? Current
            {
                get { return current; }
            }

            /// <inheritdoc />
            public bool MoveNext()
            {
                // Any insert or remove since creation changes the version, so enumeration stops
                // with an exception instead of continuing over a changed chain.
                if (version != collection.ItemsVersion)
                    throw new InvalidOperationException("The collection was modified after the enumerator was created.");

                // A null current has two meanings: before the start when index is -1, or past the
                // end otherwise. Once past the end, MoveNext keeps returning false.
                if (current == null)
                {
                    if (index == -1)
                    {
                        current = collection.FirstAction;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    current = current.NextAction;
                }

                // index advances even on the step that finds no element, so after the last element
                // it equals the count. Example: with A→B, calls return true at index 0 and 1, then
                // false with index 2.
                index++;
                return current != null;
            }

            /// <inheritdoc />
            public void Dispose() { }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object? IEnumerator.Current
            {
                get
                {
                    // Relies on the index values set by MoveNext: -1 before the first call, and
                    // the count once the end is reached.
                    if (index == -1 || index == collection.Count)
                        throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");

                    return Current;
                }
            }

            void IEnumerator.Reset()
            {
                // Reset also rejects a modified collection, then returns to the before-start
                // state.
                if (version != collection.ItemsVersion)
                    throw new InvalidOperationException("The collection was modified after the enumerator was created.");

                index = -1;
                current = null;
            }
        }

        #endregion
    }
}
