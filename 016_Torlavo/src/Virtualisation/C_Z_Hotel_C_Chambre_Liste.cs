/*
 * Holds one row of the Z_Hotel__Chambre___Liste structure as fifty-two string slots: ClefComposant
 * plus Data_0 to Data_50, each a private field behind a public get/set property. The accessors do
 * no conversion, validation or cross-checking, so counts, surfaces and flags are kept as text
 * exactly as assigned, and any parsing falls to the caller. Most slots form groups of four,
 * numbered 1 to 4 in their summaries and laid out consecutively, so slot k of a group starting at
 * Data_b is Data_(b+k-1). Each accessor touches only its own field, so properties may be set in
 * any order. With nullable annotations disabled, null assignments raise no warnings.
 */
#nullable disable
using System;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
  /// <summary>
                                                                                              /// Virtualise la structure Z_Hotel__Chambre___Liste
                                                                                              /// </summary>
  public class C_Z_Hotel_C_Chambre_Liste : object
  {
    /// <summary>
    /// Clé du composant
    /// </summary>
    private string _ClefComposant;
    /// <summary>
    /// Hotel___l_ID
    /// </summary>
    private string _Data_0;
    /// <summary>
    /// Libellé
    /// </summary>
    private string _Data_1;
    /// <summary>
    /// Type d'unité 1
    /// </summary>
    private string _Data_2;
    /// <summary>
    /// Type d'unité 2
    /// </summary>
    private string _Data_3;
    /// <summary>
    /// Type d'unité 3
    /// </summary>
    private string _Data_4;
    /// <summary>
    /// Type d'unité 4
    /// </summary>
    private string _Data_5;
    /// <summary>
    /// Nombre de personnes accueillies 1
    /// </summary>
    private string _Data_6;
    /// <summary>
    /// Nombre de personnes accueillies 2
    /// </summary>
    private string _Data_7;
    /// <summary>
    /// Nombre de personnes accueillies 3
    /// </summary>
    private string _Data_8;
    /// <summary>
    /// Nombre de personnes accueillies 4
    /// </summary>
    private string _Data_9;
    /// <summary>
    /// Surface moyenne 1
    /// </summary>
    private string _Data_10;
    /// <summary>
    /// Surface moyenne 2
    /// </summary>
    private string _Data_11;
    /// <summary>
    /// Surface moyenne 3
    /// </summary>
    private string _Data_12;
    /// <summary>
    /// Surface moyenne 4
    /// </summary>
    private string _Data_13;
    /// <summary>
    /// Occupation maximale 1
    /// </summary>
    private string _Data_14;
    /// <summary>
    /// Occupation maximale 2
    /// </summary>
    private string _Data_15;
    /// <summary>
    /// Occupation maximale 3
    /// </summary>
    private string _Data_16;
    /// <summary>
    /// Occupation maximale 4
    /// </summary>
    private string _Data_17;
    /// <summary>
    /// Occupation minimale 1
    /// </summary>
    private string _Data_18;
    /// <summary>
    /// Occupation minimale 2
    /// </summary>
    private string _Data_19;
    /// <summary>
    /// Occupation minimale 3
    /// </summary>
    private string _Data_20;
    /// <summary>
    /// Occupation minimale 4
    /// </summary>
    private string _Data_21;
    /// <summary>
    /// Présence salle de bain 1
    /// </summary>
    private string _Data_22;
    /// <summary>
    /// Présence salle de bain 2
    /// </summary>
    private string _Data_23;
    /// <summary>
    /// Présence salle de bain 3
    /// </summary>
    private string _Data_24;
    /// <summary>
    /// Présence salle de bain 4
    /// </summary>
    private string _Data_25;
    /// <summary>
    /// Classification N 1
    /// </summary>
    private string _Data_26;
    /// <summary>
    /// Classification N 2
    /// </summary>
    private string _Data_27;
    /// <summary>
    /// Classification N 3
    /// </summary>
    private string _Data_28;
    /// <summary>
    /// Classification N 4
    /// </summary>
    private string _Data_29;
    /// <summary>
    /// Nombre de lits doubles 1
    /// </summary>
    private string _Data_30;
    /// <summary>
    /// Nombre de lits doubles 2
    /// </summary>
    private string _Data_31;
    /// <summary>
    /// Nombre de lits doubles 3
    /// </summary>
    private string _Data_32;
    /// <summary>
    /// Nombre de lits doubles 4
    /// </summary>
    private string _Data_33;
    /// <summary>
    /// Nombre de lits simples 1
    /// </summary>
    private string _Data_34;
    /// <summary>
    /// Nombre de lits simples 2
    /// </summary>
    private string _Data_35;
    /// <summary>
    /// Nombre de lits simples 3
    /// </summary>
    private string _Data_36;
    /// <summary>
    /// Nombre de lits simples 4
    /// </summary>
    private string _Data_37;
    /// <summary>
    /// Nombre de lits supplémentaires 1
    /// </summary>
    private string _Data_38;
    /// <summary>
    /// Nombre de lits supplémentaires 2
    /// </summary>
    private string _Data_39;
    /// <summary>
    /// Nombre de lits supplémentaires 3
    /// </summary>
    private string _Data_40;
    /// <summary>
    /// Nombre de lits supplémentaires 4
    /// </summary>
    private string _Data_41;
    /// <summary>
    /// Suppression
    /// </summary>
    private string _Data_42;
    /// <summary>
    /// Ecran
    /// </summary>
    private string _Data_43;
    /// <summary>
    /// Composant / Table de Liaison
    /// </summary>
    private string _Data_44;
    /// <summary>
    /// Hotel___x_Nom
    /// </summary>
    private string _Data_45;
    /// <summary>
    /// Classification T 1
    /// </summary>
    private string _Data_46;
    /// <summary>
    /// Classification T 2
    /// </summary>
    private string _Data_47;
    /// <summary>
    /// Classification T 3
    /// </summary>
    private string _Data_48;
    /// <summary>
    /// Classification T 4
    /// </summary>
    private string _Data_49;
    /// <summary>
    /// Clé association
    /// </summary>
    private string _Data_50;
    /// <summary>
    /// The constructor assigns nothing, so every field, ClefComposant included, starts as null
    /// rather than an empty string until its setter runs, and code reading a fresh instance must
    /// handle null. NoInlining keeps this constructor, like every accessor below, as its own call
    /// that the JIT will not merge into the caller. That affects stack traces and anything that
    /// inspects the calling method, but not the stored values.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public C_Z_Hotel_C_Chambre_Liste()
    {
    }

    /// <summary>
    /// Clé du composant
    /// </summary>
    public string ClefComposant
    {
      // Returns the stored reference unchanged: null if the key was never set, otherwise the last
      // string assigned.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._ClefComposant;
      }
      // Overwrites without comparing, so a repeated, empty or null key is accepted and the
      // previous value is lost.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._ClefComposant = value;
      }
    }

    /// <summary>
    /// Hotel___l_ID
    /// </summary>
    public string Data_0
    {
      // Hotel___l_ID is kept apart from ClefComposant and Data_50, and no accessor ties them
      // together, so setting one never updates another.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_0;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_0 = value;
      }
    }

    /// <summary>
    /// Libellé
    /// </summary>
    public string Data_1
    {
      // Libellé is stored verbatim with no trimming or length limit, so leading spaces or an empty
      // string come back exactly as given.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_1;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_1 = value;
      }
    }

    /// <summary>
    /// Type d'unité 1
    /// </summary>
    public string Data_2
    {
      // Slot 1 of the unit-type group, base 2: 2 + 1 - 1 = 2. The same suffix 1 links it to
      // Data_6, Data_10, Data_14 and the first slot of every other group.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_2;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_2 = value;
      }
    }

    /// <summary>
    /// Type d'unité 2
    /// </summary>
    public string Data_3
    {
      // Unit type 2. Each group's slot 2 is its base plus one, so the matching persons value is
      // Data_7 and the matching double-bed count is Data_31.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_3;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_3 = value;
      }
    }

    /// <summary>
    /// Type d'unité 3
    /// </summary>
    public string Data_4
    {
      // Unit type 3, since 2 + 3 - 1 = 4. All slot-3 values are Data_4, 8, 12, 16, 20, 24, 28, 32,
      // 36, 40 and 48. The last is 48 because the T classification group starts at 46, not 42.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_4;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_4 = value;
      }
    }

    /// <summary>
    /// Type d'unité 4
    /// </summary>
    public string Data_5
    {
      // Unit type 4 closes its group. The next index, Data_6, already begins the persons group, so
      // a loop over one group must stop after four indices.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_5;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_5 = value;
      }
    }

    /// <summary>
    /// Nombre de personnes accueillies 1
    /// </summary>
    public string Data_6
    {
      // Persons group, base 6, slot 1. The count is text, so a caller that needs a number must
      // parse it and decide how to treat null, empty or non-numeric content, because the setter
      // rejects none of these.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_6;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_6 = value;
      }
    }

    /// <summary>
    /// Nombre de personnes accueillies 2
    /// </summary>
    public string Data_7
    {
      // Persons slot 2: 6 + 2 - 1 = 7. It pairs with unit type 2 in Data_3 by the shared suffix.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_7;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_7 = value;
      }
    }

    /// <summary>
    /// Nombre de personnes accueillies 3
    /// </summary>
    public string Data_8
    {
      // Persons slot 3: 6 + 3 - 1 = 8. It pairs with Data_4 and Data_12.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_8;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_8 = value;
      }
    }

    /// <summary>
    /// Nombre de personnes accueillies 4
    /// </summary>
    public string Data_9
    {
      // Persons slot 4 closes the group at index 9. Data_10 starts the surface group.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_9;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_9 = value;
      }
    }

    /// <summary>
    /// Surface moyenne 1
    /// </summary>
    public string Data_10
    {
      // Surface group, base 10. Stored as a string, so any decimal separator or unit in the
      // assigned text stays as it was; nothing here normalizes it.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_10;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_10 = value;
      }
    }

    /// <summary>
    /// Surface moyenne 2
    /// </summary>
    public string Data_11
    {
      // Surface slot 2: 10 + 2 - 1 = 11.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_11;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_11 = value;
      }
    }

    /// <summary>
    /// Surface moyenne 3
    /// </summary>
    public string Data_12
    {
      // Surface slot 3: 10 + 3 - 1 = 12. It pairs with Data_8 for the persons value of the same
      // slot.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_12;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_12 = value;
      }
    }

    /// <summary>
    /// Surface moyenne 4
    /// </summary>
    public string Data_13
    {
      // Surface slot 4 ends at index 13, and Data_14 begins the maximum-occupation group.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_13;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_13 = value;
      }
    }

    /// <summary>
    /// Occupation maximale 1
    /// </summary>
    public string Data_14
    {
      // Maximum-occupation group, base 14. Nothing compares it with the minimum group at Data_18
      // or the persons group, so a maximum below the minimum is stored as given.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_14;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_14 = value;
      }
    }

    /// <summary>
    /// Occupation maximale 2
    /// </summary>
    public string Data_15
    {
      // Maximum occupation slot 2: 14 + 2 - 1 = 15. Its minimum counterpart is Data_19, four
      // indices later.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_15;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_15 = value;
      }
    }

    /// <summary>
    /// Occupation maximale 3
    /// </summary>
    public string Data_16
    {
      // Maximum occupation slot 3 at index 16. The minimum for the same slot is Data_20.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_16;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_16 = value;
      }
    }

    /// <summary>
    /// Occupation maximale 4
    /// </summary>
    public string Data_17
    {
      // Maximum occupation slot 4 at index 17. Its minimum counterpart is Data_21.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_17;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_17 = value;
      }
    }

    /// <summary>
    /// Occupation minimale 1
    /// </summary>
    public string Data_18
    {
      // Minimum-occupation group, base 18. For any slot k, the minimum sits at 17 + k and the
      // maximum at 13 + k, always four apart.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_18;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_18 = value;
      }
    }

    /// <summary>
    /// Occupation minimale 2
    /// </summary>
    public string Data_19
    {
      // Minimum occupation slot 2: 18 + 2 - 1 = 19.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_19;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_19 = value;
      }
    }

    /// <summary>
    /// Occupation minimale 3
    /// </summary>
    public string Data_20
    {
      // Minimum occupation slot 3: 18 + 3 - 1 = 20.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_20;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_20 = value;
      }
    }

    /// <summary>
    /// Occupation minimale 4
    /// </summary>
    public string Data_21
    {
      // Minimum occupation slot 4 ends the group at index 21.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_21;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_21 = value;
      }
    }

    /// <summary>
    /// Présence salle de bain 1
    /// </summary>
    public string Data_22
    {
      // Bathroom-presence group, base 22. It is a flag held as text, and the class imposes no
      // fixed set of values, so any string, including null, is kept.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_22;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_22 = value;
      }
    }

    /// <summary>
    /// Présence salle de bain 2
    /// </summary>
    public string Data_23
    {
      // Bathroom presence slot 2: 22 + 2 - 1 = 23.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_23;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_23 = value;
      }
    }

    /// <summary>
    /// Présence salle de bain 3
    /// </summary>
    public string Data_24
    {
      // Bathroom presence slot 3: 22 + 3 - 1 = 24.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_24;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_24 = value;
      }
    }

    /// <summary>
    /// Présence salle de bain 4
    /// </summary>
    public string Data_25
    {
      // Bathroom presence slot 4 at index 25. Data_26 starts the N classification group.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_25;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_25 = value;
      }
    }

    /// <summary>
    /// Classification N 1
    /// </summary>
    public string Data_26
    {
      // N classification group, base 26. It is stored separately from the T classification group
      // at Data_46, and no accessor links the two.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_26;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_26 = value;
      }
    }

    /// <summary>
    /// Classification N 2
    /// </summary>
    public string Data_27
    {
      // N classification slot 2: 26 + 2 - 1 = 27. The T value for the same slot is Data_47, twenty
      // indices later.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_27;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_27 = value;
      }
    }

    /// <summary>
    /// Classification N 3
    /// </summary>
    public string Data_28
    {
      // N classification slot 3 at index 28. The T counterpart is Data_48.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_28;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_28 = value;
      }
    }

    /// <summary>
    /// Classification N 4
    /// </summary>
    public string Data_29
    {
      // N classification slot 4 at index 29. The T counterpart is Data_49.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_29;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_29 = value;
      }
    }

    /// <summary>
    /// Nombre de lits doubles 1
    /// </summary>
    public string Data_30
    {
      // Double-bed group, base 30. The count is text and is not checked against the occupation
      // groups.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_30;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_30 = value;
      }
    }

    /// <summary>
    /// Nombre de lits doubles 2
    /// </summary>
    public string Data_31
    {
      // Double beds slot 2: 30 + 2 - 1 = 31.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_31;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_31 = value;
      }
    }

    /// <summary>
    /// Nombre de lits doubles 3
    /// </summary>
    public string Data_32
    {
      // Double beds slot 3: 30 + 3 - 1 = 32.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_32;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_32 = value;
      }
    }

    /// <summary>
    /// Nombre de lits doubles 4
    /// </summary>
    public string Data_33
    {
      // Double beds slot 4 ends at index 33, and Data_34 begins the single-bed group.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_33;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_33 = value;
      }
    }

    /// <summary>
    /// Nombre de lits simples 1
    /// </summary>
    public string Data_34
    {
      // Single-bed group, base 34. Adding it to the double-bed and extra-bed counts for a slot
      // means parsing three separate strings, for example Data_34, Data_30 and Data_38 for slot 1.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_34;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_34 = value;
      }
    }

    /// <summary>
    /// Nombre de lits simples 2
    /// </summary>
    public string Data_35
    {
      // Single beds slot 2: 34 + 2 - 1 = 35.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_35;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_35 = value;
      }
    }

    /// <summary>
    /// Nombre de lits simples 3
    /// </summary>
    public string Data_36
    {
      // Single beds slot 3: 34 + 3 - 1 = 36.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_36;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_36 = value;
      }
    }

    /// <summary>
    /// Nombre de lits simples 4
    /// </summary>
    public string Data_37
    {
      // Single beds slot 4 at index 37.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_37;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_37 = value;
      }
    }

    /// <summary>
    /// Nombre de lits supplémentaires 1
    /// </summary>
    public string Data_38
    {
      // Extra-bed group, base 38. It is the last group before the unnumbered slots.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_38;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_38 = value;
      }
    }

    /// <summary>
    /// Nombre de lits supplémentaires 2
    /// </summary>
    public string Data_39
    {
      // Extra beds slot 2: 38 + 2 - 1 = 39.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_39;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_39 = value;
      }
    }

    /// <summary>
    /// Nombre de lits supplémentaires 3
    /// </summary>
    public string Data_40
    {
      // Extra beds slot 3: 38 + 3 - 1 = 40.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_40;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_40 = value;
      }
    }

    /// <summary>
    /// Nombre de lits supplémentaires 4
    /// </summary>
    public string Data_41
    {
      // Extra beds slot 4 at index 41. After it, Data_42 to Data_45 are single slots that break
      // the four-slot pattern, so the formula does not apply to them.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_41;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_41 = value;
      }
    }

    /// <summary>
    /// Suppression
    /// </summary>
    public string Data_42
    {
      // Suppression is a single slot outside the numbered groups. The class only stores it, so its
      // value has no effect on this object or on any other slot.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_42;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_42 = value;
      }
    }

    /// <summary>
    /// Ecran
    /// </summary>
    public string Data_43
    {
      // Ecran is another single slot, stored and returned without interpretation.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_43;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_43 = value;
      }
    }

    /// <summary>
    /// Composant / Table de Liaison
    /// </summary>
    public string Data_44
    {
      // Composant / Table de Liaison is a single text slot. Nothing here resolves it into another
      // object.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_44;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_44 = value;
      }
    }

    /// <summary>
    /// Hotel___x_Nom
    /// </summary>
    public string Data_45
    {
      // Hotel___x_Nom is independent of Data_0, so setting one does not change the other.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_45;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_45 = value;
      }
    }

    /// <summary>
    /// Classification T 1
    /// </summary>
    public string Data_46
    {
      // T classification group, base 46. Slot k is Data_(45+k), so slot 1 is 46 and slot 4 is 49.
      // Each is twenty above its N classification counterpart.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_46;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_46 = value;
      }
    }

    /// <summary>
    /// Classification T 2
    /// </summary>
    public string Data_47
    {
      // T classification slot 2: 46 + 2 - 1 = 47.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_47;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_47 = value;
      }
    }

    /// <summary>
    /// Classification T 3
    /// </summary>
    public string Data_48
    {
      // T classification slot 3: 46 + 3 - 1 = 48.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_48;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_48 = value;
      }
    }

    /// <summary>
    /// Classification T 4
    /// </summary>
    public string Data_49
    {
      // T classification slot 4 closes the last four-slot group at index 49.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_49;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this._Data_49 = value;
      }
    }

    /// <summary>
    /// Clé association
    /// </summary>
    public string Data_50
    {
      // Clé association is the final slot. No Data_51 exists, so an index-based walk over the
      // Data_ properties runs from 0 to 50 inclusive: fifty-one properties, with ClefComposant
      // handled separately.
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this._Data_50;
      }
      [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        // Like every setter here, it replaces the field outright, with no change notification, so
        // other code observes the new value only by reading the property again.
        this._Data_50 = value;
      }
    }
  }
}
