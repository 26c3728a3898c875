/*
 * Assembly-level attribute, repeatable and not inherited, that records one relative content file
 * path per use and exposes it read-only.
 */
using System;

namespace RalsaLin.Drawing.Text.Fonts.IO;

[AttributeUsage(AttributeTargets.Assembly, AllowMultiple = true, Inherited = false)]
internal sealed class AssemblyAssociatedContentFileAttribute : Attribute {
    public AssemblyAssociatedContentFileAttribute(string relativeContentFilePath) => RelativeContentFilePath = relativeContentFilePath;
    public string RelativeContentFilePath { get; }
}
