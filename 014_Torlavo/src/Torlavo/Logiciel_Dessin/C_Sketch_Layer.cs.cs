/*
 * A named layer of sketch shapes with five independent shape lists: the main list, three filtered
 * lists and one for deleted shapes. It also carries a lock flag and a visibility flag. The
 * constructor creates every list empty, so none is null right after creation. Each setter can
 * later replace a list with any other list, including null. Nothing in this class copies shapes
 * between the lists or keeps them in step. Callers that fill Lst_Shapes must update the filtered
 * and deleted lists themselves, in whatever order their logic needs.
 */
using System;
using System.Collections.Generic;


namespace Torlavo.Logiciel_Dessin
{
    partial class C_Sketch_Layer
    {
            private string _Name_Value;
            private List<C__Sketch_Base_Shape> _Lst_Shapes;
            private List<C__Sketch_Base_Shape> _Lst_Shapes_Stripped_wo_windows_doors_just_fixed_parts;
            private List<C__Sketch_Base_Shape> _Lst_Shapes_Stripped_wo_windows_doors;
            private List<C__Sketch_Base_Shape> _Lst_Shapes_Stripped_just_windows_doors;
            private List<C__Sketch_Base_Shape> _Lst_Shapes_Deleted;
            /// <summary>
            /// A new layer starts locked and visible, because the constructor leaves both flags at
            /// these initializers.
            /// </summary>
            private bool _Locked_Value = true;
            private bool _Visible_Value = true;
           

            /// <summary>
            /// The name is stored as given, with no null or duplicate check against other layers.
            /// All five lists are allocated here so that the getters can be used immediately.
            /// </summary>
            public C_Sketch_Layer(string __nom)
            {
                _Name_Value = __nom;
                _Lst_Shapes = new List<C__Sketch_Base_Shape>();
                _Lst_Shapes_Stripped_wo_windows_doors = new List<C__Sketch_Base_Shape>();
                _Lst_Shapes_Stripped_wo_windows_doors_just_fixed_parts = 
                    new List<C__Sketch_Base_Shape>();
                _Lst_Shapes_Stripped_just_windows_doors = 
                    new List<C__Sketch_Base_Shape>();
                _Lst_Shapes_Deleted = 
                    new List<C__Sketch_Base_Shape>();
            }


            public string Name_Value
            {
                set
                {
                    _Name_Value = value;
                }
                get
                {
                    return _Name_Value;
                }
            }

            /// <summary>
            /// Returns the live list, so adding a shape through this getter changes the layer
            /// without going through the setter.
            /// </summary>
            public List<C__Sketch_Base_Shape> Lst_Shapes
            {
                set
                {
                    _Lst_Shapes = value;
                }
                get
                {
                    return _Lst_Shapes;
                }
            }

            public List<C__Sketch_Base_Shape> Lst_Shapes_Stripped_wo_windows_doors
            {
                set
                {
                    _Lst_Shapes_Stripped_wo_windows_doors = value;
                }
                get
                {
                    return _Lst_Shapes_Stripped_wo_windows_doors;
                }
            }

            public List<C__Sketch_Base_Shape> Lst_Shapes_Stripped_wo_windows_doors_just_fixed_parts
            {
                set
                {
                    _Lst_Shapes_Stripped_wo_windows_doors_just_fixed_parts = value;
                }
                get
                {
                    return _Lst_Shapes_Stripped_wo_windows_doors_just_fixed_parts;
                }
            }

            public List<C__Sketch_Base_Shape> Lst_Shapes_Stripped_just_windows_doors
            {
                set
                {
                    _Lst_Shapes_Stripped_just_windows_doors = value;
                }
                get
                {
                    return _Lst_Shapes_Stripped_just_windows_doors;
                }
            }

            /// <summary>
            /// Moving a shape here does not remove it from Lst_Shapes or the filtered lists; the
            /// caller has to do both steps.
            /// </summary>
            public List<C__Sketch_Base_Shape> Lst_Shapes_Deleted
            {
                set
                {
                    _Lst_Shapes_Deleted = value;
                }
                get
                {
                    return _Lst_Shapes_Deleted;
                }
            }

            /// <summary>
            /// This is only a stored flag, and no code in this class refuses edits to the lists
            /// while it is true.
            /// </summary>
            public Boolean Locked_Value
            {
                set
                {
                    _Locked_Value = value;
                }
                get
                {
                    return _Locked_Value;
                }
            }
            public Boolean Visible_Value
            {
                set
                {
                    _Visible_Value = value;
                }
                get
                {
                    return _Visible_Value;
                }
            }
    }

}
