/*
 * Holds a flat set of string values on one object: a named list value, a result value and 101
 * numbered slots, each kept in its own private field behind a public read-write property. Every
 * accessor and the constructor carry MethodImplOptions.NoInlining, so the JIT keeps each of them
 * as a separate method call. No member reads or changes any field other than its own, so the
 * values never interact and nothing in the class computes, checks or derives one from another.
 * Because the constructor is empty and no field has an initializer, every property returns null
 * until a caller assigns it, and callers may set and read them in any order.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Public, non-sealed and deriving only from object, with no interfaces; since none of its
	/// properties is virtual, a derived class can add members but cannot change how any existing
	/// slot is stored or returned.
	/// </summary>
	public class C_Z_Hotel_C_General
	{
		/// <summary>
		/// Backing store for GENERAL_hotel_liste_des_exempltions; starts as null and is only
		/// touched by that property's two accessors.
		/// </summary>
		private string _GENERAL_hotel_liste_des_exempltions;

		/// <summary>
		/// Backing store for resultat; nothing in the class writes it except the property setter,
		/// so its value is whatever a caller last assigned, or null if none has.
		/// </summary>
		private string _resultat;

		/// <summary>
		/// The first of 101 numbered backing fields, _DataSlot1 through _DataSlot101. They are
		/// separate fields rather than an array, so the class has no indexer, count or loop over
		/// them; code that wants slot N must name DataSlotN directly, and adding a slot means
		/// adding both a field and its matching property.
		/// </summary>
		private string _DataSlot1;

		private string _DataSlot2;

		private string _DataSlot3;

		private string _DataSlot4;

		private string _DataSlot5;

		private string _DataSlot6;

		private string _DataSlot7;

		private string _DataSlot8;

		private string _DataSlot9;

		private string _DataSlot10;

		private string _DataSlot11;

		private string _DataSlot12;

		private string _DataSlot13;

		private string _DataSlot14;

		private string _DataSlot15;

		private string _DataSlot16;

		private string _DataSlot17;

		private string _DataSlot18;

		private string _DataSlot19;

		private string _DataSlot20;

		private string _DataSlot21;

		private string _DataSlot22;

		private string _DataSlot23;

		private string _DataSlot24;

		private string _DataSlot25;

		private string _DataSlot26;

		private string _DataSlot27;

		private string _DataSlot28;

		private string _DataSlot29;

		private string _DataSlot30;

		private string _DataSlot31;

		private string _DataSlot32;

		private string _DataSlot33;

		private string _DataSlot34;

		private string _DataSlot35;

		private string _DataSlot36;

		private string _DataSlot37;

		private string _DataSlot38;

		private string _DataSlot39;

		private string _DataSlot40;

		private string _DataSlot41;

		private string _DataSlot42;

		private string _DataSlot43;

		private string _DataSlot44;

		private string _DataSlot45;

		private string _DataSlot46;

		private string _DataSlot47;

		private string _DataSlot48;

		private string _DataSlot49;

		/// <summary>
		/// Slots carry no ordering rule: _DataSlot50 can hold a value while _DataSlot49 and
		/// _DataSlot51 are still null, and nothing fills gaps or shifts later slots down.
		/// </summary>
		private string _DataSlot50;

		private string _DataSlot51;

		private string _DataSlot52;

		private string _DataSlot53;

		private string _DataSlot54;

		private string _DataSlot55;

		private string _DataSlot56;

		private string _DataSlot57;

		private string _DataSlot58;

		private string _DataSlot59;

		private string _DataSlot60;

		private string _DataSlot61;

		private string _DataSlot62;

		private string _DataSlot63;

		private string _DataSlot64;

		private string _DataSlot65;

		private string _DataSlot66;

		private string _DataSlot67;

		private string _DataSlot68;

		private string _DataSlot69;

		private string _DataSlot70;

		private string _DataSlot71;

		private string _DataSlot72;

		private string _DataSlot73;

		private string _DataSlot74;

		private string _DataSlot75;

		private string _DataSlot76;

		private string _DataSlot77;

		private string _DataSlot78;

		private string _DataSlot79;

		private string _DataSlot80;

		private string _DataSlot81;

		private string _DataSlot82;

		private string _DataSlot83;

		private string _DataSlot84;

		private string _DataSlot85;

		private string _DataSlot86;

		private string _DataSlot87;

		private string _DataSlot88;

		private string _DataSlot89;

		private string _DataSlot90;

		private string _DataSlot91;

		private string _DataSlot92;

		private string _DataSlot93;

		private string _DataSlot94;

		private string _DataSlot95;

		private string _DataSlot96;

		private string _DataSlot97;

		private string _DataSlot98;

		private string _DataSlot99;

		private string _DataSlot100;

		/// <summary>
		/// Last numbered field; with the two named fields above, the object holds 103 string
		/// references in total, all null on construction.
		/// </summary>
		private string _DataSlot101;

		/// <summary>
		/// Plain read-write property: no validation, trimming, length limit or change notification,
		/// so any string, including null or empty, is stored as given.
		/// </summary>
		public string GENERAL_hotel_liste_des_exempltions
		{
			// NoInlining tells the JIT not to fold this getter into its callers, so each read
			// stays a real call with its own frame; the value returned is the same either way. The
			// same attribute is repeated on all 206 accessors and on the constructor, 207 uses in
			// all.
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Returns the stored reference itself; .NET strings are immutable, so a caller
				// holding the result cannot alter what later readers see.
				return _GENERAL_hotel_liste_des_exempltions;
			}
			// The setter gets the same attribute as the getter, so writes also remain separate
			// calls.
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Overwrites whatever was there before, so the last assignment wins. Assigning
				// null puts the property back to its state right after construction, while
				// assigning an empty string leaves a non-null value that later readers can tell
				// apart from null.
				_GENERAL_hotel_liste_des_exempltions = value;
			}
		}

		/// <summary>
		/// Same shape as the property above and independent of it: setting resultat does not read,
		/// clear or update GENERAL_hotel_liste_des_exempltions or any slot.
		/// </summary>
		public string resultat
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Yields null if no caller has yet assigned resultat on this instance.
				return _resultat;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// No lock is taken here or in any other accessor; if two threads set the same
				// property, whichever store happens last is the one later reads return.
				_resultat = value;
			}
		}

		/// <summary>
		/// Start of the 101 DataSlot properties; each one reads and writes only the field with the
		/// same number, for example DataSlot1 uses _DataSlot1.
		/// </summary>
		public string DataSlot1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Worked case: after new C_Z_Hotel_C_General() and DataSlot1 = "a", this getter
				// returns "a", while DataSlot2 still returns null because its field was never
				// written.
				return _DataSlot1;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Storing a value here has no effect on the other 100 slots; the only link between
				// slots is their shared naming pattern.
				_DataSlot1 = value;
			}
		}

		public string DataSlot2
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot2;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot2 = value;
			}
		}

		public string DataSlot3
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot3;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot3 = value;
			}
		}

		public string DataSlot4
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot4;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot4 = value;
			}
		}

		public string DataSlot5
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot5;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot5 = value;
			}
		}

		public string DataSlot6
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot6;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot6 = value;
			}
		}

		public string DataSlot7
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot7;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot7 = value;
			}
		}

		public string DataSlot8
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot8;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot8 = value;
			}
		}

		public string DataSlot9
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot9;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot9 = value;
			}
		}

		public string DataSlot10
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot10;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot10 = value;
			}
		}

		public string DataSlot11
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot11;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot11 = value;
			}
		}

		public string DataSlot12
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot12;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot12 = value;
			}
		}

		public string DataSlot13
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot13;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot13 = value;
			}
		}

		public string DataSlot14
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot14;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot14 = value;
			}
		}

		public string DataSlot15
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot15;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot15 = value;
			}
		}

		public string DataSlot16
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot16;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot16 = value;
			}
		}

		public string DataSlot17
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot17;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot17 = value;
			}
		}

		public string DataSlot18
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot18;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot18 = value;
			}
		}

		public string DataSlot19
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot19;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot19 = value;
			}
		}

		public string DataSlot20
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot20;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot20 = value;
			}
		}

		public string DataSlot21
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot21;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot21 = value;
			}
		}

		public string DataSlot22
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot22;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot22 = value;
			}
		}

		public string DataSlot23
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot23;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot23 = value;
			}
		}

		public string DataSlot24
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot24;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot24 = value;
			}
		}

		public string DataSlot25
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot25;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot25 = value;
			}
		}

		public string DataSlot26
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot26;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot26 = value;
			}
		}

		public string DataSlot27
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot27;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot27 = value;
			}
		}

		public string DataSlot28
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot28;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot28 = value;
			}
		}

		public string DataSlot29
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot29;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot29 = value;
			}
		}

		public string DataSlot30
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot30;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot30 = value;
			}
		}

		public string DataSlot31
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot31;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot31 = value;
			}
		}

		public string DataSlot32
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot32;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot32 = value;
			}
		}

		public string DataSlot33
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot33;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot33 = value;
			}
		}

		public string DataSlot34
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot34;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot34 = value;
			}
		}

		public string DataSlot35
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot35;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot35 = value;
			}
		}

		public string DataSlot36
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot36;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot36 = value;
			}
		}

		public string DataSlot37
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot37;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot37 = value;
			}
		}

		public string DataSlot38
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot38;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot38 = value;
			}
		}

		public string DataSlot39
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot39;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot39 = value;
			}
		}

		public string DataSlot40
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot40;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot40 = value;
			}
		}

		public string DataSlot41
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot41;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot41 = value;
			}
		}

		public string DataSlot42
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot42;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot42 = value;
			}
		}

		public string DataSlot43
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot43;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot43 = value;
			}
		}

		public string DataSlot44
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot44;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot44 = value;
			}
		}

		public string DataSlot45
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot45;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot45 = value;
			}
		}

		public string DataSlot46
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot46;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot46 = value;
			}
		}

		public string DataSlot47
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot47;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot47 = value;
			}
		}

		public string DataSlot48
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot48;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot48 = value;
			}
		}

		public string DataSlot49
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot49;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot49 = value;
			}
		}

		/// <summary>
		/// DataSlot50 sits in the middle of the range but behaves exactly like DataSlot1; the
		/// number in the name does not change how the value is stored or returned.
		/// </summary>
		public string DataSlot50
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot50;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot50 = value;
			}
		}

		public string DataSlot51
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot51;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot51 = value;
			}
		}

		public string DataSlot52
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot52;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot52 = value;
			}
		}

		public string DataSlot53
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot53;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot53 = value;
			}
		}

		public string DataSlot54
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot54;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot54 = value;
			}
		}

		public string DataSlot55
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot55;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot55 = value;
			}
		}

		public string DataSlot56
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot56;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot56 = value;
			}
		}

		/// <summary>
		/// Worked case: setting DataSlot57 = "x" and then DataSlot57 = null leaves _DataSlot57 null
		/// again, so a later read returns null just as it would on a new object.
		/// </summary>
		public string DataSlot57
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot57;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot57 = value;
			}
		}

		public string DataSlot58
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot58;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot58 = value;
			}
		}

		public string DataSlot59
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot59;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot59 = value;
			}
		}

		public string DataSlot60
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot60;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot60 = value;
			}
		}

		public string DataSlot61
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot61;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot61 = value;
			}
		}

		public string DataSlot62
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot62;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot62 = value;
			}
		}

		public string DataSlot63
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot63;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot63 = value;
			}
		}

		public string DataSlot64
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot64;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot64 = value;
			}
		}

		public string DataSlot65
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot65;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot65 = value;
			}
		}

		public string DataSlot66
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot66;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot66 = value;
			}
		}

		public string DataSlot67
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot67;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot67 = value;
			}
		}

		public string DataSlot68
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot68;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot68 = value;
			}
		}

		public string DataSlot69
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot69;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot69 = value;
			}
		}

		public string DataSlot70
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot70;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot70 = value;
			}
		}

		public string DataSlot71
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot71;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot71 = value;
			}
		}

		public string DataSlot72
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot72;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot72 = value;
			}
		}

		public string DataSlot73
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot73;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot73 = value;
			}
		}

		public string DataSlot74
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot74;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot74 = value;
			}
		}

		public string DataSlot75
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot75;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot75 = value;
			}
		}

		public string DataSlot76
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot76;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot76 = value;
			}
		}

		public string DataSlot77
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot77;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot77 = value;
			}
		}

		public string DataSlot78
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot78;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot78 = value;
			}
		}

		public string DataSlot79
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot79;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot79 = value;
			}
		}

		public string DataSlot80
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot80;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot80 = value;
			}
		}

		public string DataSlot81
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot81;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot81 = value;
			}
		}

		public string DataSlot82
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot82;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot82 = value;
			}
		}

		public string DataSlot83
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot83;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot83 = value;
			}
		}

		public string DataSlot84
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot84;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot84 = value;
			}
		}

		public string DataSlot85
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot85;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot85 = value;
			}
		}

		public string DataSlot86
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot86;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot86 = value;
			}
		}

		public string DataSlot87
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot87;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot87 = value;
			}
		}

		public string DataSlot88
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot88;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot88 = value;
			}
		}

		public string DataSlot89
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot89;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot89 = value;
			}
		}

		public string DataSlot90
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot90;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot90 = value;
			}
		}

		public string DataSlot91
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot91;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot91 = value;
			}
		}

		public string DataSlot92
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot92;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot92 = value;
			}
		}

		public string DataSlot93
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot93;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot93 = value;
			}
		}

		public string DataSlot94
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot94;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot94 = value;
			}
		}

		public string DataSlot95
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot95;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot95 = value;
			}
		}

		public string DataSlot96
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot96;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot96 = value;
			}
		}

		public string DataSlot97
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot97;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot97 = value;
			}
		}

		public string DataSlot98
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot98;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot98 = value;
			}
		}

		public string DataSlot99
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot99;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot99 = value;
			}
		}

		/// <summary>
		/// DataSlot100 reads and writes only _DataSlot100; a maintainer renumbering or copying this
		/// block must keep each property paired with its own field, since a wrong pairing would
		/// make two properties share one value.
		/// </summary>
		public string DataSlot100
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _DataSlot100;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_DataSlot100 = value;
			}
		}

		/// <summary>
		/// Last numbered property; there is no DataSlot0, so valid slot names run from DataSlot1 to
		/// DataSlot101.
		/// </summary>
		public string DataSlot101
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Returns null unless DataSlot101 has been assigned on this same instance; values
				// are per object, not shared through any static state.
				return _DataSlot101;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Like every setter in the class, accepts the value unchanged and returns nothing,
				// so a caller cannot tell from the call whether the slot previously held a value.
				_DataSlot101 = value;
			}
		}

		/// <summary>
		/// The constructor takes no arguments and does nothing, so a new instance has all 103
		/// fields at their default of null; callers fill only the properties they need, in any
		/// order. It carries NoInlining like the accessors.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_Z_Hotel_C_General()
		{
		}
	}
}
