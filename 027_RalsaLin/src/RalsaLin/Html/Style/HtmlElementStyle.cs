/*
 * Holds one element's declared CSS properties and resolves them against its ancestors and a table
 * of initial values. Declarations go in through SetValue and its helpers, which keep an Important
 * entry from being replaced by a normal one. Reads go through the indexer, which tries the
 * element's own entry, then the parent's style for inherited properties, then the defaults table.
 * Raw values may hold var() references. EvaluateProperty expands them by looking the variable up
 * on this element and every ancestor, caches the result per raw text, and uses IsCyclic to fall
 * back when references loop.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Html.Style
{
  sealed class HtmlElementStyle : IEnumerable<KeyValuePair<String, String>>
  {
    /// <summary>
    /// Only names in this set pass from a parent into LoopRecursive's output for td and th
    /// elements; its comparer is case-sensitive, unlike the property stores.
    /// </summary>
    static readonly HashSet<string> globalStyleProperties = new HashSet<string>
    {
			"background-color",
    };
		/// <summary>
		/// Declared entries by property name, compared case-insensitively: the raw text before
		/// var() expansion plus the options it was set with.
		/// </summary>
		readonly Dictionary<String, Tuple<String, StyleValueOptions>> values;
    /// <summary>
    /// Expansion results keyed by the raw value text rather than by property name, so two
    /// properties with identical raw text share one entry; filled by EvaluateProperty, and neither
    /// Clear nor Clone touches it.
    /// </summary>
    readonly Dictionary<String, String> evaluatedProperties = new Dictionary<String, String>();
    /// <summary>
    /// Filled lazily by ParentStyle, or copied directly by Clone.
    /// </summary>
    HtmlElementStyle parentStyle;

		/// <summary>
		/// Initial values, matched case-insensitively; an empty string marks a colour property
		/// whose initial value is the element's own color, resolved by the indexer or
		/// GetDefaultValue.
		/// </summary>
		private static readonly Collections.ReadOnlyDictionary<String, String> defaults = new Collections.ReadOnlyDictionary<String, String>(new Dictionary<String, String>(StringComparer.OrdinalIgnoreCase)
    {
      { "align-content", "stretch" },
      { "align-items", "stretch" },
      { "align-self", "auto" },
      { "all", "none" },
      { "animation", "none 0 ease 0 1 normal none running" },
      { "animation-delay", "0" },
      { "animation-direction", "normal" },
      { "animation-duration", "0" },
      { "animation-fill-mode", "none" },
      { "animation-iteration-count", "1" },
      { "animation-name", "none" },
      { "animation-play-state", "running" },
      { "animation-timing-function", "ease" },
      { "backface-visibility", "visible" },
      { "background", "transparent none 0% 0% / auto repeat padding-box border-box scroll" },
      { "background-attachment", "scroll" },
      { "background-blend-mode", "normal" },
      { "background-clip", "border-box" },
      { "background-color", "transparent" },
      { "background-image", "none" },
      { "background-origin", "padding-box" },
      { "background-position", "0 0" },
      { "background-repeat", "repeat" },
      { "background-size", "auto" },
      { "border", "medium none" },
      { "border-bottom", "medium none" },
      { "border-bottom-color", "" },
      { "border-bottom-left-radius", "0" },
      { "border-bottom-right-radius", "0" },
      { "border-bottom-style", "none" },
      { "border-bottom-width", "medium" },
      { "border-collapse", "separate" },
      { "border-color", "" },
      { "border-image", "none 100% / 1 / 0 stretch" },
      { "border-image-outset", "0" },
      { "border-image-repeat", "stretch" },
      { "border-image-slice", "100%" },
      { "border-image-source", "none" },
      { "border-image-width", "1" },
      { "border-left", "medium none" },
      { "border-left-color", "" },
      { "border-left-style", "none" },
      { "border-left-width", "medium" },
      { "border-radius", "0" },
      { "border-right", "medium none" },
      { "border-right-color", "" },
      { "border-right-style", "none" },
      { "border-right-width", "medium" },
      { "border-spacing", "2px" },
      { "border-style", "none" },
      { "border-top", "medium none" },
      { "border-top-color", "" },
      { "border-top-left-radius", "0" },
      { "border-top-right-radius", "0" },
      { "border-top-style", "none" },
      { "border-top-width", "medium" },
      { "border-width", "medium" },
      { "bottom", "auto" },
      { "box-shadow", "none" },
      { "box-sizing", "content-box" },
      { "break-after", "auto" },
      { "break-before", "auto" },
      { "break-inside", "auto" },
      { "caption-side", "top" },
      { "clear", "none" },
      { "clip", "auto" },
      { "color", "black" },
      { "column-count", "auto" },
      { "column-fill", "balance" },
      { "column-gap", "normal" },
      { "column-rule", "medium none" },
      { "column-rule-color", "" },
      { "column-rule-style", "none" },
      { "column-rule-width", "medium" },
      { "column-span", "none" },
      { "column-width", "auto" },
      { "columns", "medium" },
      { "content", "normal" },
      { "counter-increment", "none" },
      { "counter-reset", "none" },
      { "cursor", "auto" },
      { "direction", "ltr" },
      { "display", "inline" },
      { "empty-cells", "show" },
      { "filter", "none" },
      { "flex", "0 1 auto" },
      { "flex-basis", "auto" },
      { "flex-direction", "row" },
      { "flex-flow", "row nowrap" },
      { "flex-grow", "0" },
      { "flex-shrink", "1" },
      { "flex-wrap", "nowrap" },
      { "float", "none" },
      { "font", "normal normal normal medium/normal \"Times New Roman\", Arial, Georgia" },
      { "font-family", "\"Times New Roman\", Arial, Georgia" },
      { "font-size", "medium" },
      { "font-size-adjust", "none" },
      { "font-stretch", "normal" },
      { "font-style", "normal" },
      { "font-variant", "normal" },
      { "font-variant-alternates", "normal" },
      { "font-variant-caps", "normal" },
      { "font-variant-east-asian", "normal" },
      { "font-variant-ligatures", "normal" },
      { "font-variant-numeric", "normal" },
      { "font-variant-position", "normal" },
      { "font-weight", "normal" },
      { "hanging-punctuation", "none" },
      { "height", "auto" },
      { "justify-content", "flex-start" },
      { "left", "auto" },
      { "letter-spacing", "normal" },
      { "line-height", "normal" },
      { "list-style", "disc outside none" },
      { "list-style-image", "none" },
      { "list-style-position", "outside" },
      { "list-style-type", "disc" },
      { "margin", "0" },
      { "margin-bottom", "0" },
      { "margin-left", "0" },
      { "margin-right", "0" },
      { "margin-top", "0" },
      { "max-height", "none" },
      { "max-width", "none" },
      { "min-height", "0" },
      { "min-width", "0" },
      { "nav-down", "auto" },
      { "nav-index", "auto" },
      { "nav-left", "auto" },
      { "nav-right", "auto" },
      { "nav-up", "auto" },
      { "opacity", "1" },
      { "order", "0" },
      { "outline", "invert none medium" },
      { "outline-color", "invert" },
      { "outline-offset", "0" },
      { "outline-style", "none" },
      { "outline-width", "medium" },
      { "overflow", "visible" },
      { "overflow-x", "visible" },
      { "overflow-y", "visible" },
      { "padding", "0" },
      { "padding-bottom", "0" },
      { "padding-left", "0" },
      { "padding-right", "0" },
      { "padding-top", "0" },
      { "page-break-after", "auto" },
      { "page-break-before", "auto" },
      { "page-break-inside", "auto" },
      { "perspective", "none" },
      { "perspective-origin", "50% 50%" },
      { "position", "static" },
      { "quotes", "\"\\0022\" \"\\0022\" \"\\0027\" \"\\0027\"" },
      { "resize", "none" },
      { "right", "auto" },
      { "tab-size", "8" },
      { "table-layout", "auto" },
      { "text-align", "start" },
      { "text-align-last", "auto" },
      { "text-decoration", "none" },
      { "text-decoration-color", "" },
      { "text-decoration-line", "none" },
      { "text-decoration-style", "solid" },
      { "text-indent", "0" },
      { "text-justify", "auto" },
      { "text-overflow", "clip" },
      { "text-shadow", "none" },
      { "text-transform", "none" },
      { "top", "auto" },
      { "transform", "none" },
      { "transform-origin", "50% 50% 0" },
      { "transform-style", "flat" },
      { "transition", "all 0s ease 0s" },
      { "transition-delay", "0s" },
      { "transition-duration", "0s" },
      { "transition-property", "all" },
      { "transition-timing-function", "ease" },
			{ "unicode-bidi", "normal" },
			{ "user-select", "auto" },
      { "vertical-align", "baseline" },
      { "visibility", "visible" },
      { "white-space", "normal" },
      { "width", "auto" },
      { "word-break", "normal" },
      { "word-spacing", "normal" },
      { "word-wrap", "normal" },
      { "z-index", "auto" },
    });

    /// <summary>
    /// Starts with no declarations; the parent link is not looked up until ParentStyle is first
    /// read.
    /// </summary>
    internal HtmlElementStyle(HtmlElement element)
    {
			Element = element;
			values = new Dictionary<String, Tuple<String, StyleValueOptions>>(StringComparer.OrdinalIgnoreCase);
    }

    public HtmlElement Element { get; }

    /// <summary>
    /// Resolves the parent element's style on first use and keeps it; when the parent is missing or
    /// not an HtmlElement the field stays null, so the lookup is repeated on every later access.
    /// </summary>
    internal HtmlElementStyle ParentStyle
    {
      get
      {
				if (this.parentStyle == null)
				{
          var parentElement = Element.Parent as HtmlElement;

          if (parentElement != null)
					{
						this.parentStyle = parentElement.GetStyle();
					}
				}

        return this.parentStyle;
			}
    }

    /// <summary>
    /// Resolution order: own declaration (expanded), then the parent's resolved value for inherited
    /// properties, then the initial value, else an empty string. Example: a name StyleUtility
    /// counts as inherited, undeclared here but declared 12px on the parent, reads 12px; an
    /// undeclared margin-top skips the parent and reads 0.
    /// </summary>
    public String this[String name]
    {
      get
      {
        Tuple<String, StyleValueOptions> entry;

        // Try to get the actual property value.
        if (this.values.TryGetValue(name, out entry))
        {
          return EvaluateProperty(name, entry.Item1);
        }

				// Try to get the actual value through the parent style.
				if (StyleUtility.IsInheritedProperty(name) && ParentStyle != null)
        {
          // Recurses through the parent's indexer, so the chain continues upward until some
          // ancestor declares the name or the root falls through to the defaults.
          return this.ParentStyle[name];
        }

        if (defaults.TryGetValue(name, out String defaultValue))
        {
          // An empty default on a name containing "color" (for example "border-top-color")
          // resolves to the element's actual color.
          return (defaultValue.Length > 0 || name.IndexOf("color", StringComparison.OrdinalIgnoreCase) < 0) ? defaultValue : this["color"];
        }

        // The property is neither in our default store nor inherited.
        return String.Empty;
      }
    }

    /// <summary>
    /// Yields the element's own expanded properties first, then every property reachable from
    /// ancestors that this element does not declare itself; unlike the indexer it does not check
    /// whether a property is inherited.
    /// </summary>
    internal IEnumerable<KeyValuePair<string, string>> LoopRecursive()
    {
      foreach (var item in this.values)
        yield return new KeyValuePair<string, string>(item.Key, EvaluateProperty(item.Key, item.Value.Item1));

      if (this.ParentStyle != null)
      {
        var parentProperties = this.ParentStyle.LoopRecursive();

        // Table cells take only the names in globalStyleProperties from above; the filter covers
        // everything the parent chain yields, grandparents included.
        if (this.Element.TagName == "td" || this.Element.TagName == "th")
        {
          parentProperties = parentProperties
            .Where(x => globalStyleProperties.Contains(x.Key));
        }

        foreach (var item in parentProperties)
        {
          // Own declarations win: a parent entry is dropped when the name is declared here,
          // compared case-insensitively through the values dictionary.
          if (!this.values.ContainsKey(item.Key))
            yield return item;
        }
      }
    }

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

    /// <summary>
    /// Looks up a raw entry on this element and then each ancestor in turn, with no check for
    /// inherited properties, so a variable declared anywhere above is visible to the var()
    /// expansion.
    /// </summary>
    bool TryGetValueRecursive(String name, out Tuple<String, StyleValueOptions> entry)
    {
      // Try to get the actual property value.
      if (this.values.TryGetValue(name, out entry))
      {
        return true;
      }

      // If the property isn't found, look into the parent style, if any.
      return ParentStyle != null && ParentStyle.TryGetValueRecursive(name, out entry);
    }

    /// <summary>
    /// Own entries only, unexpanded.
    /// </summary>
    internal bool TryGetValue(String name, out Tuple<String, StyleValueOptions> entry)
    {
      return this.values.TryGetValue(name, out entry);
    }

		/// <summary>
		/// Fallback for an empty value or unresolved var(): names without "color" get an empty
		/// string, color itself gets its initial value, and other colour names resolve to this
		/// element's color through the indexer, e.g. border-left-color reads this["color"].
		/// </summary>
		String GetDefaultValue(String name)
    {
      if (name.IndexOf("color", StringComparison.OrdinalIgnoreCase) < 0)
      {
        return String.Empty;
      }
      else if (name.Equals("color", StringComparison.OrdinalIgnoreCase))
      {
        return defaults["color"];
      }

      return this["color"];
    }

    /// <summary>
    /// True when the variable's raw value, followed through its var() references, reaches a
    /// variable already on the current path.
    /// </summary>
    private bool IsCyclic(String variable, HashSet<String> visiting)
    {
      // A failed Add means the name is already on the current path. Example: --a holds var(--b)
      // and --b holds var(--a); visiting becomes {--a, --b}, the nested check of --a fails to add,
      // and the result is true.
      if (!visiting.Add(variable))
      {
        return true;
      }

      if (TryGetValueRecursive(variable, out Tuple<String, StyleValueOptions> entry))
      {
        String raw = entry.Item1;

        // Each var( occurrence is parsed from its start; pos advances by 4 past the opening so
        // occurrences that fail to parse are skipped rather than looped on.
        for (int pos = 0; (pos = raw.IndexOf("var(", pos)) >= 0; pos += 4)
        {
          int end = pos;

          if (StyleUtility.TryParseVar(raw, ref end, out String inner, out String fallback) && IsCyclic(inner, visiting))
          {
            return true;
          }
        }
      }

      // Backtracking: the name leaves the set once its branch is clean, so two references to the
      // same variable from different places are not mistaken for a cycle.
      visiting.Remove(variable);
      return false;
    }

    /// <summary>
    /// Expands var() references in a raw value. Each occurrence is replaced by the variable's raw
    /// text, by its fallback when the variable is unknown or cyclic, or by GetDefaultValue when
    /// neither exists. The scan position is not advanced after a substitution, so var() inside
    /// inserted text is expanded too; the cycle check keeps that from repeating forever.
    /// </summary>
    String EvaluateProperty(String name, String value)
    {
      if (value.Length == 0)
      {
        return GetDefaultValue(name);
      }

      var sourceValue = value;

      // Do we already know what the value evaluates to?
      if (this.evaluatedProperties.TryGetValue(sourceValue, out String store))
      {
        return store;
      }

      int off = 0;

      // Example: "1px solid var(--c, blue)" with --c undefined becomes "1px solid blue", cached
      // under the original text.
      while ((off = value.IndexOf("var(", off)) >= 0)
      {
        int end = off;
        String variable, data;

        // Maybe it's a false positive?
        if (StyleUtility.TryParseVar(value, ref end, out variable, out data))
        {
          Tuple<String, StyleValueOptions> entry;

          // Try to get the actual variable value.
          if (TryGetValueRecursive(variable, out entry))
          {
            // A cyclic variable keeps the fallback parsed from var() instead of its own raw value.
            data = IsCyclic(variable, new HashSet<String>(StringComparer.OrdinalIgnoreCase)) ? data : entry.Item1;
          }

          // When the variable is undefined or refers back to itself and var() carried no
          // fallback, data is null.
          if (data == null)
          {
            data = GetDefaultValue(name);
          }

          // No need to change the remaining data?
          if (end - off == value.Length)
          {
            // The whole value was a single var(): its replacement is returned directly and not
            // cached. Example: "var(--a)" with --a = "red" returns "red".
            return data;
          }

          // Splices the replacement over the var(...) text; off stays put so the inserted text is
          // scanned next.
          value = value.Remove(off, end - off).Insert(off, data);
        }
        else
        {
          // Not a valid var() here; step past "var(" and keep scanning.
          off += 4;
        }
      }

      this.evaluatedProperties[sourceValue] = value;
      return value;
    }

    /// <summary>
    /// A null value becomes the initial value for the name. The write happens when nothing is
    /// stored, when the stored entry is not Important, or when the new one is Important. Example:
    /// color red with Important, then blue without it, stays red; a later Important green replaces
    /// it.
    /// </summary>
    public void SetValue(String name, String value, StyleValueOptions options)
    {
			if (value == null || (value.Length == 0 && "color".Equals(value, StringComparison.OrdinalIgnoreCase)))
			{
        value = defaults[name];
			}

      // Make sure that only !important values are overridden by !important values.
      if (!this.values.TryGetValue(name, out Tuple<String, StyleValueOptions> entry) || ((entry.Item2 & StyleValueOptions.Important) == 0 || (options & StyleValueOptions.Important) != 0))
      {
        this.values[name] = new Tuple<String, StyleValueOptions>(value, options);
      }
    }

    /// <summary>
    /// Each pair goes through SetValue with the same options, so null values turn into initial
    /// values; the shorthand readers rely on this for longhands they left unset.
    /// </summary>
    public void SetValues(IEnumerable<KeyValuePair<string, string>> values, StyleValueOptions options)
    {
      foreach (var item in values)
      {
        SetValue(item.Key, item.Value, options);
      }
    }

    /// <summary>
    /// Names without an entry in the defaults table are ignored.
    /// </summary>
    public void SetInitialValue(String name, StyleValueOptions options)
    {
      if (defaults.TryGetValue(name, out String value))
      {
        SetValue(name, value, options);
      }
    }

    public void SetInitialValue(IEnumerable<String> names, StyleValueOptions options)
    {
      foreach (var name in names)
      {
        SetInitialValue(name, options);
      }
    }

    /// <summary>
    /// Copies the parent's resolved, expanded value at the time of the call, so later changes to
    /// the parent don't reach this entry; without a parent the initial value is used.
    /// </summary>
    public void SetInheritedValue(String name, StyleValueOptions options)
    {
      if (this.ParentStyle != null)
      {
        SetValue(name, this.ParentStyle[name], options);
      }
      else
      {
        SetInitialValue(name, options);
      }
    }

    public void SetInheritedValue(IEnumerable<String> names, StyleValueOptions options)
    {
      foreach (var name in names)
      {
        SetInheritedValue(name, options);
      }
    }

    public void Clear()
    {
      this.values.Clear();
    }

    public bool Contains(String name)
    {
      return this.values.ContainsKey(name);
    }

    /// <summary>
    /// Declared here, or declared on an ancestor for an inherited property.
    /// </summary>
    public bool IsDefined(String name)
    {
      return Contains(name) || (StyleUtility.IsInheritedProperty(name) && ParentStyle?.IsDefined(name) == true);
    }

    /// <summary>
    /// An HTML attribute of that name counts as a definition even when no style property is set.
    /// </summary>
    public bool IsDefined(String attributeName, String propertyName)
    {
      return Element.HasAttribute(attributeName) || IsDefined(propertyName);
    }

    /// <summary>
    /// A declared entry reports its Default flag; otherwise the result is true unless the property
    /// is inherited and the parent reports a non-default value, so a missing parent yields true.
    /// </summary>
    public bool IsDefault(String name)
		{
      if (this.values.TryGetValue(name, out Tuple<String, StyleValueOptions> entry))
      {
        return (entry.Item2 & StyleValueOptions.Default) != 0;
      }

      return !(StyleUtility.IsInheritedProperty(name) && this.ParentStyle?.IsDefault(name) == false);
    }

    /// <summary>
    /// Own entries only: the name must be declared here, otherwise the dictionary indexer throws
    /// KeyNotFoundException.
    /// </summary>
    public StyleValueOptions GetOptions(String name)
    {
      return this.values[name].Item2;
    }

    /// <summary>
    /// Enumerates only this element's declarations, each expanded; ancestors are left out, unlike
    /// LoopRecursive.
    /// </summary>
    public IEnumerator<KeyValuePair<String, String>> GetEnumerator()
    {
      foreach (var item in this.values)
      {
        yield return new KeyValuePair<String, String>(item.Key, EvaluateProperty(item.Key, item.Value.Item1));
      }
    }

    /// <summary>
    /// Copies the declaration entries, sharing the same tuples, and the parent link resolved from
    /// this style, so the clone keeps this element's parent style rather than looking one up for
    /// the new element; its expansion cache starts empty.
    /// </summary>
    public HtmlElementStyle Clone(HtmlElement element)
    {
      var style = new HtmlElementStyle(element);

      foreach (var pair in this.values)
      {
        style.values.Add(pair.Key, pair.Value);
      }

      style.parentStyle = ParentStyle;
      return style;
    }
  }
}
