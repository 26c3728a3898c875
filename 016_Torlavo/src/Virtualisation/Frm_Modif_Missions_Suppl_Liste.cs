/*
 * Declares the form's control fields and their property wrappers. The setters of DTGV_Liste and
 * Timer_load_images detach handlers from the control being replaced and attach them to the new
 * one. The assignments made in InitializeComponent are therefore what connect CellContentClick,
 * CellClick and Tick; the other setters only store the value.
 */
namespace Torlavo.Virtualisation
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frm_Modif_Missions_Suppl_Liste : global::System.Windows.Forms.Form
    {
        private global::System.ComponentModel.IContainer components;
        private global::System.Windows.Forms.DataGridView _DTGV_Liste;
        private global::System.Windows.Forms.Timer _Timer_load_images;
        private global::System.Windows.Forms.Label _Lbl_chargement_en_cours;
        private global::System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Liste_Source;
        private global::System.Windows.Forms.DataGridViewImageColumn _DTGV_Liste_Image;
        private global::System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Liste_Module;
        private global::System.Windows.Forms.DataGridViewButtonColumn _DTGV_Liste_Apercu;
        private global::System.Windows.Forms.DataGridViewButtonColumn _DTGV_Liste_ColumnChoisir;

        /// <summary>
        /// Module list read by Actualiser_DTGV; the form reads it but never assigns it, so the code
        /// that creates the form has to set it.
        /// </summary>
        public Torlavo.Fonction_Communes.C_modules_Supplementaire _C_modules_Supplementaire;

		internal virtual global::System.Windows.Forms.DataGridView DTGV_Liste
		{
			get
			{
				return _DTGV_Liste;
			}
			// Synchronized makes the setter lock on the form instance, so two threads cannot swap
			// the grid's handlers at the same time.
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// Detaching from the old grid first stops a replaced grid from still calling this
				// form's handlers.
				if (_DTGV_Liste != null)
				{
					_DTGV_Liste.CellContentClick -= DTGV_Liste_CellContentClick;
					_DTGV_Liste.CellClick -= DTGV_Liste_CellClick;
				}
				_DTGV_Liste = value;
				// Assigning null clears the grid without attaching any handler.
				if (_DTGV_Liste != null)
				{
					_DTGV_Liste.CellContentClick += DTGV_Liste_CellContentClick;
					_DTGV_Liste.CellClick += DTGV_Liste_CellClick;
				}
			}
		}

		internal virtual global::System.Windows.Forms.Timer Timer_load_images
		{
			get
			{
				return _Timer_load_images;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// Same swap as for the grid: Tick moves to the new timer, and assigning null
				// leaves no handler attached.
				if (_Timer_load_images != null)
				{
					_Timer_load_images.Tick -= Timer_load_images_Tick;
				}
				_Timer_load_images = value;
				if (_Timer_load_images != null)
				{
					_Timer_load_images.Tick += Timer_load_images_Tick;
				}
			}
		}

		internal virtual global::System.Windows.Forms.Label Lbl_chargement_en_cours
		{
			get
			{
				return _Lbl_chargement_en_cours;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// No handlers are attached here; Actualiser_DTGV only hides this label once the
				// grid is filled.
				_Lbl_chargement_en_cours = value;
			}
		}

		internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Liste_Source
		{
			get
			{
				return _DTGV_Liste_Source;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// This hidden column is looked up by its Name, DTGV_Liste_Source, in
				// DTGV_Liste_CellClick, so renaming it breaks that lookup.
				_DTGV_Liste_Source = value;
			}
		}

		internal virtual global::System.Windows.Forms.DataGridViewImageColumn DTGV_Liste_Image
		{
			get
			{
				return _DTGV_Liste_Image;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_DTGV_Liste_Image = value;
			}
		}

		internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Liste_Module
		{
			get
			{
				return _DTGV_Liste_Module;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_DTGV_Liste_Module = value;
			}
		}

		internal virtual global::System.Windows.Forms.DataGridViewButtonColumn DTGV_Liste_Apercu
		{
			get
			{
				return _DTGV_Liste_Apercu;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// This is the button column at index 3, the preview position that
				// DTGV_Liste_CellClick checks.
				_DTGV_Liste_Apercu = value;
			}
		}

		internal virtual global::System.Windows.Forms.DataGridViewButtonColumn DTGV_Liste_ColumnChoisir
		{
			get
			{
				return _DTGV_Liste_ColumnChoisir;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// This is the button column at index 4, and UseColumnTextForButtonValue makes
				// every cell show the column Text.
				_DTGV_Liste_ColumnChoisir = value;
            }
		}
	}
}
