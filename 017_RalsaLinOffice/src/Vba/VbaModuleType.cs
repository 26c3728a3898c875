/*
 * Enumerates the kinds of VBA module, with Procedural as the default value 0.
 */
#pragma warning disable

using JetBrains.Annotations;

namespace RalsaLin.Office.Vba
{
	internal enum VbaModuleType
	{
		Procedural,
		Document,
		[ UsedImplicitly ]
		Class,
		[ UsedImplicitly ]
		Designer
	}
}

#pragma warning restore
