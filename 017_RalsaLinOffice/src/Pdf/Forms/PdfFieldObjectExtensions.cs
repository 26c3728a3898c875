/*
 * Helpers that walk and build a form's field tree: flattening it to terminal fields, creating
 * nested groups from dotted names, and picking unused numbered names.
 */
namespace RalsaLin.Office.Pdf.Forms {
    using System;
    using System.Collections.Generic;
    using System.Linq;


    internal static class PdfFieldObjectExtensions {
        /// <summary>
        /// Lazy depth-first walk in collection order; groups contribute their terminal descendants
        /// in place, so only terminal fields are yielded.
        /// </summary>
        internal static IEnumerable<PdfField> AllTerminal(this PdfFieldObjectCollection fieldObjectCollection) {
            foreach (var item in fieldObjectCollection) {
                if (item.IsTerminal)
                    yield return (PdfField)item;
                else
                    foreach (var subItem in ((PdfFieldGroup)item).FieldObjects.AllTerminal())
                        yield return subItem; }
            yield break; }

        internal static PdfFieldGroup GetOrCreateFieldGroup(
                this PdfFieldObjectCollection fieldObjectCollection, string fieldGroupName) {
            PdfFieldGroup fieldGroup = null;
            // Only the first separator splits the name. For "a.b.c", group "a" is found or created
            // here, then the call recurses with "b.c" on a's children, creating missing levels as
            // it goes.
            var index = fieldGroupName.IndexOf(PdfFieldObjectCollection.FieldNameSeparatorChar);
            var partialName = index < 0 ? fieldGroupName : fieldGroupName.Substring(0, index);
            var fieldObject = fieldObjectCollection[partialName];
            if (fieldObject != null) {
                fieldGroup = fieldObject as PdfFieldGroup;
                // An existing object with that name that is a terminal field, or a group whose
                // dictionary has a field type entry, cannot hold the next level, so this throws.
                if (fieldGroup == null ||
                        PdfField.GetFieldObjectTypeEntry(fieldGroup.Dictionary) != null)
                    throw new InvalidOperationException(); }
            else {
                fieldGroup = PdfFieldGroup.Create();
                fieldGroup.PartialName = partialName;
                fieldObjectCollection.Add(fieldGroup); }
            if (index < 0)
                return fieldGroup;
            return GetOrCreateFieldGroup(
                fieldGroup.FieldObjects,
                fieldGroupName.Substring(index + 1)); }

        internal static string GetNextUniquePartialName(
                this PdfFieldObjectCollection fieldObjectCollection, string partialNamePrefix) {
            // Numbering starts at 1 and checks only this level. With prefix "Text" and items Text1
            // and Text2 present, the result is "Text3".
            var index = 1;
            var partialName = partialNamePrefix + index;
            while (fieldObjectCollection.Any(f => f.PartialName == partialName))
                partialName = partialNamePrefix + ++index;
            return partialName; }
        }}
