using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
	/// <summary>
	/// Values are single bits of the field flags integer. For example, Multiline 4096 is 1 &lt;&lt;
	/// 12. Several bits mean different things depending on the field type.
	/// </summary>
	[Flags]
	internal enum PdfFieldFlags
	{
		/// <summary>
		/// No flags are set for field.
		/// </summary>
		None = 0,

		// Common flags for all field types
		/// <summary>
		/// If set, the user may not change
		/// the value of the field. This flag
		/// shall not apply to pushbutton fields
		/// nor to check box fields within a
		/// radio button field.
		/// </summary>
		ReadOnly = 1,

		/// <summary>
		/// If set, the field shall have
		/// a value at the time it is exported
		/// by a submit-form action.
		/// </summary>
		Required = 2,

		/// <summary>
		/// If set, the field shall not be exported
		/// by a submit-form action.
		/// </summary>
		NoExport = 4,


		// Flags specific to text fields
		// https://www.loc.gov/preservation/digital/formats/fdd/fdd000380.shtml#fdd000380__toc_8
		/// <summary>
		/// If set, the field may contain multiple
		/// lines of text; if clear, the field’s
		/// text shall be one line.
		/// </summary>
		Multiline = 4096,

		/// <summary>
		/// If set, the field is intended
		/// for entering a secure password
		/// that should not be echoed visibly
		/// to the screen. Characters typed
		/// from the keyboard should instead
		/// be echoed in some unreadable form
		/// such as asterisks or bullet characters.
		/// </summary>
		Password = 8192,


		// Flags specific to button fields
		// https://www.loc.gov/preservation/digital/formats/fdd/fdd000380.shtml#fdd000380__toc_9
		/// <summary>
		/// If set, exactly one radio button
		/// shall be selected at all times;
		/// selecting the currently selected
		/// button has no effect. If clear,
		/// clicking the selected button deselects
		/// it, leaving no button selected.
		/// This flag should be set when
		/// the field is created.
		/// </summary>
		NoToggleToOff = 16384,

		/// <summary>
		/// If set, the field is a set of radio
		/// buttons (see Section 8.6.3, “Check Box
		/// and Radio Button Fields”); if clear,
		/// the field is a check box.
		/// </summary>
		Radio = 32768,

		/// <summary>
		/// If set, the field is a push-
		/// button that does not retain
		/// a permanent value (see Section
		/// 8.6.4, “Pushbutton Fields”).
		/// </summary>
		Pushbutton = 65536,


		// Flags specific to choice fields
		/// <summary>
		/// If set, the field is a combo box;
		/// if clear, the field is a list box.
		/// </summary>
		Combo = 131072,

		/// <summary>
		/// If set, the combo box shall include
		/// an editable text box as well as
		/// a drop-down list; if clear, it shall
		/// include only a drop-down list. This flag
		/// shall be used only if the Combo flag is set.
		/// </summary>
		Edit = 262144,

		/// <summary>
		/// If set, the field’s option items
		/// shall be sorted alphabetically.
		/// This flag is intended
		/// for use by form authoring tools,
		/// not by PDF viewer applications; viewers
		/// should simply display the options
		/// in the order in which they occur
		/// in the Opt array.
		/// </summary>
		Sort = 524288,


		// Flags specific to text fields
		/// <summary>
		/// If set, the text entered in the field
		/// represents the pathname of a file whose
		/// contents shall be submitted as the value
		/// of the field.
		/// </summary>
		FileSelect = 1048576,


		// Flags specific to choice fields
		/// <summary>
		/// If set, more than one of the field’s
		/// option items may be selected simultaneously;
		/// if clear, at most one item shall be selected.
		/// </summary>
		MultiSelect = 2097152,


		// Flags specific to text and choice fields
		/// <summary>
		/// If set, text entered in the field shall not
		/// be spell-checked.
		/// </summary>
		DoNotSpellCheck = 4194304,


		// Flags specific to text fields
		/// <summary>
		/// If set, the field shall not scroll (horizontally
		/// for single-line fields, vertically for multiple-line
		/// fields) to accommodate more text than fits
		/// within its annotation rectangle. Once the field
		/// is full, no further text shall be accepted for
		/// interactive form filling; for non-interactive form
		/// filling, the filler should take care not
		/// to add more character than will visibly fit
		/// within the defined area.
		/// </summary>
		DoNotScroll = 8388608,


		// Only in Text fields
		/// <summary>
		/// If set, the field shall be divided
		/// into equally spaced positions, or “combs”,
		/// and the text entered shall be laid out within
		/// those combs rather than across the field as dispayed.
		/// 
		/// The Comb flag shall only be meaningful
		/// if the MaxLen entry is present and the
		/// Multiline, Password, and FileSelect flags are
		/// clear.
		/// </summary>
		Comb = 16777216,


		// Flags specific to radio button fields
		/// <summary>
		/// If set, a group of radio buttons
		/// within a radio button field that use
		/// the same value for the on state will
		/// turn on and off in unison; that is
		/// if one is checked, they are all checked.
		/// If clear, the buttons are mutually
		/// exclusive (the same behaviour as HTML radio buttons).
		/// </summary>
		RadiosInUnison = 33554432,


		// Flags specific to text fields
		/// <summary>
		/// If set, the value of the field shall be
		/// interpreted as rich text.
		/// </summary>
		RichText = RadiosInUnison,


		// Flags specific to choice fields
		/// <summary>
		/// If set, selecting an item from the list executes
		/// its action immediately, just as pushing a button does.
		/// </summary>
		CommitOnSelChange = 67108864
	}

	/// <summary>
	/// Each member maps to the field type name written in the field dictionary. The None member,
	/// with a null PdfEnumName, stands for an absent or unknown type.
	/// </summary>
	[Obfuscation]
	internal enum PdfFieldObjectType
	{
		[PdfEnumName(null)]
		None = 0,

		[PdfEnumName("Btn")]
		Button, // https://www.loc.gov/preservation/digital/formats/fdd/fdd000380.shtml#fdd000380__toc_9

		[PdfEnumName("Tx")]
		Text, // https://www.loc.gov/preservation/digital/formats/fdd/fdd000380.shtml#fdd000380__toc_8
		[PdfEnumName("Ch")]
		Choice,
		[PdfEnumName("Sig")]
		Signature
	}

	/// <summary>
	/// This is a finer classification than PdfFieldObjectType. Button fields split into push
	/// button, check box and radio button according to the Radio and Pushbutton flags.
	/// </summary>
	internal enum PdfFieldType
	{
		Unknown = 0,

		Button = 1,
		CheckBox = 2, // normal - check box
		/// <summary>
		/// A radio button field groups its child widgets, and its value reflects which child is on.
		/// </summary>
		RadioButton = 3, // holder (can't be checked - only child widget can be checked)

		Text = 4,

		ListBox = 5,
		Dropdown = 6,

		/// <summary>
		/// The numeric values are fixed explicitly. Keep them stable if new members are inserted.
		/// </summary>
		Signature = 7
	}

	/// <summary>
	/// This interface is shared by field groups and terminal fields, so a tree of fields can be
	/// walked without knowing each node's kind.
	/// </summary>
	internal interface IPdfFieldObject
	{
		PdfFieldObjectCollection ParentCollection { get; set; }
		/// <summary>
		/// This is the partial name from the field's T entry. It can be combined with parent names
		/// to form a full name.
		/// </summary>
		string PartialName { get; } // T
		bool IsTerminal { get; } // calc.
		PdfDictionary Dictionary { get; }
	}

	/// <summary>
	/// A node's parent is either a field group or the form itself. Form gives access to the root
	/// whichever holds the node.
	/// </summary>
	internal interface IPdfFieldGroupOrInteractiveForm
	{
		PdfFieldGroup Parent { get; }
		PdfInteractiveForm Form { get; }
	}
}
