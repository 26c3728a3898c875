/*
 * Defines two title levels, Section and SousSection, for printing.
 */
namespace Torlavo.ExtensionsBasiques.Pppt.Impression {
	public enum NiveauTitre { Section, SousSection }

}
