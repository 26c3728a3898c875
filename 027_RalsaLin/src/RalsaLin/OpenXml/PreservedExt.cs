/*
 * Holds string pairs and element strings kept from extension content, grouped in PreservedExtList.
 * Clone copies each list, and the list clone clones every entry, so adding to or removing from a
 * copy leaves the source unchanged.
 */
namespace RalsaLin.OpenXml {
	using System;
	using System.Collections.Generic;
	using System.Linq;

	internal class PreservedExt {
		public IList<Tuple<string, string>> Attributes { get; set; } = new List<Tuple<string, string>>();
		public IList<string> Elements { get; set; } = new List<string>();

		public PreservedExt Clone() {
			return new PreservedExt {
				Attributes = Attributes.ToList(),
				Elements = Elements.ToList()
			};
		}
	}

	internal class PreservedExtList {
		public IList<PreservedExt> Exts { get; set; } = new List<PreservedExt>();

		public PreservedExtList Clone() {
			return new PreservedExtList {
				Exts = Exts.Select(ext => ext.Clone()).ToList()
			};
		}
	}
}
