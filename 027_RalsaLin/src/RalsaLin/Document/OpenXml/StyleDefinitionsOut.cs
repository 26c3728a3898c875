using System.Linq;

namespace RalsaLin.Document.OpenXml {

	/// <summary>Collection of styles and their lookup, while writing</summary>
	internal sealed class StyleDefinitionsOut {
		private readonly System.Collections.Generic.IDictionary<Style, string> styles = new System.Collections.Generic.Dictionary<Style, string>();

		/// <summary>Style objects and their corresponding ID</summary>
		public System.Collections.Generic.IDictionary<Style, string> Styles { get { return styles; } }

		/// <summary>Returns the ID corresponding to the specified style</summary>
		public string GetStyleId(Style style) {
			string styleId;
			return style == null || !styles.TryGetValue(style, out styleId) ? null : styleId;
		}

		/// <summary>Generates IDs for the specified styles, trying to maintain the styles' ID if not duplicated</summary>
		public void AddStyles(StyleCollection documentStyles) {
			var styleIds = new System.Collections.Generic.Dictionary<string, Style>();
			AddStyles(documentStyles.Where(style => !string.IsNullOrEmpty(style.Id)), styleIds, style => style.Id);
			AddStyles(documentStyles.Where(style => string.IsNullOrEmpty(style.Id)), styleIds, style => style.Name);
		}

		private void AddStyles(System.Collections.Generic.IEnumerable<Style> documentStyles, System.Collections.Generic.IDictionary<string, Style> styleIds, System.Func<Style, string> getStyleId) {
			foreach(var style in documentStyles) {
				var newStyleId = getStyleId(style);
				int dupCounter = 0;
				var newStyleIdFinal = newStyleId;
				while(styleIds.ContainsKey(newStyleIdFinal)) {
					++dupCounter;
					newStyleIdFinal = newStyleId + dupCounter.ToString();
				}
				styleIds.Add(newStyleIdFinal, style);
				styles.Add(style, newStyleIdFinal);
			}
		}
	}
}
