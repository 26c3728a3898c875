/*
 * Default and Never share the value 0, so they are the same option.
 */
namespace External.Zip.Internal {
	internal enum Zip64Option {
		Default = 0,
		Never = 0,
		AsNecessary = 1,
		Always = 2,
	}
}
