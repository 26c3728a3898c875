/*
 * Helpers over field collections: flattening the group tree into terminal fields, resolving or
 * creating a nested group from a dotted name, and picking an unused numbered partial name. The
 * first two recurse through each group's FieldObjects.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Pdf.Forms
{
    internal static class PdfFieldObjectExtensions
    {
        /// <summary>
        /// Fields are yielded lazily and depth-first in array order, so a group's descendants come
        /// before its next sibling.
        /// </summary>
        internal static IEnumerable<PdfField> AllTerminal(this PdfFieldObjectCollection fieldObjectCollection)
        {
            foreach (var fieldObject in fieldObjectCollection)
            {
                if (fieldObject.IsTerminal)
                {
                    yield return (PdfField) fieldObject;
                }
                else
                {
                    foreach (var field in ((PdfFieldGroup) fieldObject).FieldObjects.AllTerminal())
                    {
                        yield return field;
                    }
                }
            }
        }

        internal static PdfFieldGroup GetOrCreateFieldGroup(
            this PdfFieldObjectCollection fieldObjectCollection, string fieldGroupName)
        {
            PdfFieldGroup? fieldGroup = null;

            // Only the first separator is used here, and the remainder goes to the recursive call.
            // For "a.b.c", the call finds or makes "a", recurses with "b.c", and the call for "c"
            // returns that group.
            var separatorIndex = fieldGroupName.IndexOf(PdfFieldObjectCollection.FieldNameSeparatorChar);
            string partialName = separatorIndex >= 0
                ? fieldGroupName.Substring(0, separatorIndex)
                : fieldGroupName;

            IPdfFieldObject? existingField = fieldObjectCollection[partialName];
            if (existingField is not null)
            {
                fieldGroup = existingField as PdfFieldGroup;
                // A name already taken by a terminal field, or by a group whose dictionary has a
                // field type entry, throws without a message.
                if (fieldGroup is null || PdfField.GetFieldObjectTypeEntry(fieldGroup.Dictionary) != null)
                {
                    throw new InvalidOperationException();
                }
            }
            else
            {
                // Adding the new group sets its ParentCollection, which writes its Parent entry
                // when this collection belongs to a group.
                fieldGroup = PdfFieldGroup.Create();
                fieldGroup.PartialName = partialName;
                fieldObjectCollection.Add(fieldGroup);
            }

            return separatorIndex < 0
                ? fieldGroup
                : fieldGroup.FieldObjects
                    .GetOrCreateFieldGroup(fieldGroupName.Substring(separatorIndex + 1));
        }

        internal static string GetNextUniquePartialName(
            this PdfFieldObjectCollection fieldObjectCollection, string partialNamePrefix)
        {
            // The suffix starts at 1. For prefix "Text" with Text1 and Text2 present, the result
            // is Text3. Only this collection's direct items are compared.
            int suffix = 1;
            string partialName = partialNamePrefix + suffix;

            while (fieldObjectCollection.Any(f => f.PartialName == partialName))
            {
                partialName = partialNamePrefix + ++suffix;
            }

            return partialName;
        }
    }
}
