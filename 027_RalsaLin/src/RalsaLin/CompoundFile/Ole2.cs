// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.CompoundFile
{
    internal sealed class Ole2CompoundFile
    {
    }

    internal abstract class Ole2DirectoryEntry
    {
    }

    internal sealed class Ole2Storage : Ole2DirectoryEntry
    {
    }

    internal sealed class Ole2Stream : Ole2DirectoryEntry
    {
    }

    internal sealed class VisitDirectoryEntryArgs
    {
    }
}
