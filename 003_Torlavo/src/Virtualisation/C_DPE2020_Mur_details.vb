Namespace Virtualisation
''' <summary>
''' Holds the details entered for one wall. Every value, including checkbox states, combo selections
''' and surfaces, is kept as a String and never parsed here, so callers own the conversion and the
''' handling of Nothing or empty text.
''' </summary>
Class C_DPE2020_Mur_details


#Region "Propriétés des matériaux de construction"
    ''' <summary>
    ''' Declared As Object, so any member call made through this field is late bound and only
    ''' checked at run time.
    ''' </summary>
    Public Class_C_Calcul As Object
    ''' <summary>
    ''' _type_isolation is the backing field for both type_isolation() and type_isolation_justif, so
    ''' writing either one changes what the other returns.
    ''' </summary>
    Private _SurfaceFinaleComposant, _Lineaire, _type_isolation, _Isolation_degradee, _verif_icone As String
    ''' <summary>
    ''' Kept apart from _SurfaceFinaleComposant; nothing in this file copies one into the other, so
    ''' updating the entered surface leaves the final surface as it was, and the reverse.
    ''' </summary>
    Private _TxtSurface As String
    ''' <summary>
    ''' _Check_donnant_sur_isole sits behind two properties, Check_donnant_sur_isole and
    ''' Check_donnant_sur_isole_justif, while the other two fields declared here each have a single
    ''' property of their own.
    ''' </summary>
    Private _Text_donnant_sur_Sext, _Check_donnant_sur_isole, _Combo_donnant_sur_justif As String
    ''' <summary>
    ''' Two separate stored choices; writing ComboBox_donnant_sur does not touch
    ''' ComboBox_donnant_sur_refend, and neither is linked to ComboBox_donnant_sur_nom_donnee, which
    ''' has its own field further down.
    ''' </summary>
    Private _ComboBox_donnant_sur, _ComboBox_donnant_sur_refend As String
    ''' <summary>
    ''' Each of these has a matching _Txt field on the next line, stored independently, so setting
    ''' Cmb_Composant does not refresh Cmb_Composant_Txt and the two can drift out of step unless
    ''' the caller sets both.
    ''' </summary>
    Private _Cmb_Composant, _Cmb_Epaisseur As String
    Private _Cmb_Composant_Txt, _Cmb_Epaisseur_Txt As String
    ''' <summary>
    ''' These checkbox fields are read by type_isolation() only when they hold the exact text
    ''' "True"; "False", empty or Nothing all count as not ticked.
    ''' </summary>
    Private _Chk_isolation_aucune, _Chk_isolation_Inc, _Chk_isolation_ITE, _Chk_isolation_ITI, _Chk_isolation_ITR, _Chk_isolation_Rupteurs, _Chk_isolation_donne_par_R, _Chk_isolation_donne_par_annee As String
    ''' <summary>
    ''' Held as raw text; nothing here checks that these values agree with the
    ''' Chk_isolation_donne_par_R or Chk_isolation_donne_par_annee flags, nor converts them to
    ''' numbers.
    ''' </summary>
    Private _Cmb_R_isolant, _Cmb_Epaisseur_isolant As String
    ''' <summary>
    ''' The year and its type are two unrelated strings here; the renovation pair further down
    ''' follows the same pattern and shares no storage with this one.
    ''' </summary>
    Private _Cmb_annee_isolation, _Cmb_annee_isolation_type As String
    ''' <summary>
    ''' The manual-U flag, the manual value and the computed value live in three separate fields, so
    ''' choosing which U applies and any number parsing happen outside this file.
    ''' </summary>
    Private _Chk_TxtUManuel As String
    Private _TxtUManuel As String
    Private _U_calcule As String
    ''' <summary>
    ''' Stored as one opaque string; its content is neither parsed nor validated here, so malformed
    ''' text is returned exactly as it was set.
    ''' </summary>
    Private _Calcul_Composant_xml As String
    ''' <summary>
    ''' Four independent values share one declaration; each has its own property, and none of them
    ''' is read by type_isolation() or any other member in this file.
    ''' </summary>
    Private _b_calcule, _Cmb_libelle_composant, _Check_libelle_composant, _Reco_possible As String
    ''' <summary>
    ''' _Text_donnant_sur_Sch has a single property, while _Check_donnant_sur_Sch_isole on the next
    ''' line is reached through two, the plain one and its _justif form.
    ''' </summary>
    Private _Text_donnant_sur_Sch As String
    Private _Check_donnant_sur_Sch_isole As String
    ''' <summary>
    ''' Two separate strings; setting composant_specifique_u leaves composant_specifique_sav
    ''' untouched.
    ''' </summary>
    Private _composant_specifique_u, _composant_specifique_sav As String
    Private _Check_Txt_Descriptif_Manuel, _Txt_Descriptif_ADEME As String
    ''' <summary>
    ''' Independent of ComboBox_donnant_sur and ComboBox_donnant_sur_refend; writing any one of the
    ''' three changes only its own field.
    ''' </summary>
    Private _ComboBox_donnant_sur_nom_donnee As String
    Private _Cmb_Isolation_mauvais As String
    ''' <summary>
    ''' The three detail strings are kept alongside, not derived from, TxtSurface and the two
    ''' donnant_sur text values; nothing in this file rebuilds them when those change.
    ''' </summary>
    Private _Detail_Calcul_surface As String
    Private _Detail_Calcul_surface_donnant_sur_Sch As String
    Private _Detail_Calcul_surface_donnant_sur_Sext As String
    ''' <summary>
    ''' Stored independently of the four orientation surfaces below, so the orientation text and the
    ''' per-direction surfaces can disagree.
    ''' </summary>
    Private _Orientation As String

    ''' <summary>
    ''' The four orientation surfaces are stored exactly as they were entered; nothing here adds
    ''' them up or checks them against TxtSurface or SurfaceFinaleComposant.
    ''' </summary>
    Private _Surface_partie_Nord, _Surface_partie_Sud, _Surface_partie_Est, _Surface_partie_Ouest As String
    ''' <summary>
    ''' Each line pairs a Cmb_ field with a second field; every one of the four has its own storage,
    ''' so a selection and its companion value must be set separately.
    ''' </summary>
    Private _Cmb_Materiaux_lourd, _lourd_materiaux As String
    Private _Cmb_inertie_lourd, _lourd_inertie As String
    ''' <summary>
    ''' Kept as text like the checkbox fields, so any test on it is a string comparison made by the
    ''' caller.
    ''' </summary>
    Private _IsAncien As String
    Private _Cmb_Composant_Manuel As String
    ''' <summary>
    ''' These renovation values are separate from _Cmb_annee_isolation and
    ''' _Cmb_annee_isolation_type; nothing copies between the two pairs.
    ''' </summary>
    Private _Cmb_annee_renovation_type, _Cmb_annee_renovation As String
    ''' <summary>
    ''' _Check_donnant_sur_ETS_isole is reached through two properties, the plain one and its
    ''' _justif form, whereas _Check_donnant_sur_Etat_isolation_inconnue has only its own property.
    ''' </summary>
    Private _Check_donnant_sur_ETS_isole, _Check_donnant_sur_Etat_isolation_inconnue As String
    ''' <summary>
    ''' _Chk_veranda_N is read and written by both Chk_veranda_N and veranda_orientation_justif; the
    ''' south and east-west fields below each have one property.
    ''' </summary>
    Private _Chk_veranda_N As String
    Private _Chk_veranda_S As String
    Private _Chk_veranda_EO As String
    ''' <summary>
    ''' Held as a free string next to the three veranda flags; nothing here keeps it consistent with
    ''' which flag holds "True".
    ''' </summary>
    Private _Txt_veranda_data As String

    ''' <summary>
    ''' Four independent flags; nothing here makes them exclusive, so Chk_Doublage_sup15mm and
    ''' Chk_Doublage_inf15mm can both hold "True" at the same time.
    ''' </summary>
    Private _ChkEnduitEpais, _Chk_Doublage_sup15mm, _Chk_Doublage_inf15mm, _Chk_Doublage_LameAir As String
    Private _data_fiche_technique As String


    'cette acouche est necessaire car les zones sont un overload de txt et de ComboboxE
    Public Property SurfaceFinaleComposant() As String
        Get
            Return Me._SurfaceFinaleComposant
        End Get
        Set(ByVal value As String)
            Me._SurfaceFinaleComposant = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as entered text, with no link to any of the surface fields.
    ''' </summary>
    Public Property Lineaire() As String
        Get
            Return Me._Lineaire
        End Get
        Set(ByVal value As String)
            Me._Lineaire = value
        End Set
    End Property
    ''' <summary>
    ''' Writing Orientation does not update or clear the four Surface_partie_ values that follow.
    ''' </summary>
    Public Property Orientation() As String
        Get
            Return Me._Orientation
        End Get
        Set(ByVal value As String)
            Me._Orientation = value
        End Set
    End Property
    Public Property Surface_partie_Nord() As String
        Get
            Return Me._Surface_partie_Nord
        End Get
        Set(ByVal value As String)
            Me._Surface_partie_Nord = value
        End Set
    End Property
    Public Property Surface_partie_Sud() As String
        Get
            Return Me._Surface_partie_Sud
        End Get
        Set(ByVal value As String)
            Me._Surface_partie_Sud = value
        End Set
    End Property
    Public Property Surface_partie_Est() As String
        Get
            Return Me._Surface_partie_Est
        End Get
        Set(ByVal value As String)
            Me._Surface_partie_Est = value
        End Set
    End Property
    Public Property Surface_partie_Ouest() As String
        Get
            Return Me._Surface_partie_Ouest
        End Get
        Set(ByVal value As String)
            Me._Surface_partie_Ouest = value
        End Set
    End Property
    ''' <summary>
    ''' Derives the insulation type from the ticked options and stores the result in _type_isolation
    ''' as a side effect, so type_isolation_justif reads the last derived value afterwards.
    ''' </summary>
    Public Function type_isolation() As String
        ' The checks run in sequence and none of them stops the others, so when several boxes are
        ' ticked the last matching one in this order wins. For example, with both Aucune and ITE
        ' ticked the result is "ITE".
        If Chk_isolation_aucune = "True" Then Me._type_isolation = "Aucune"
        If Chk_isolation_Inc = "True" Then Me._type_isolation = "Inconnue"
        If Chk_isolation_ITE = "True" Then Me._type_isolation = "ITE"
        If Chk_isolation_ITI = "True" Then Me._type_isolation = "ITI"
        If Chk_isolation_ITR = "True" Then Me._type_isolation = "ITR"
        ' Rupteurs is checked last, so it overrides every other ticked option. Moving a check
        ' changes which type is returned when several are ticked.
        If Chk_isolation_Rupteurs = "True" Then Me._type_isolation = "Rupteurs"
        ' When no box holds "True", the field is not reset. The previous value is returned
        ' instead: one set through type_isolation_justif, one from an earlier call, or Nothing.
        Return Me._type_isolation
    End Function
    ''' <summary>
    ''' Writing this property sets the same field that type_isolation() overwrites, but only when
    ''' one of the isolation boxes holds "True". With no box ticked, the value set here is what
    ''' type_isolation() returns.
    ''' </summary>
    Public Property type_isolation_justif() As String
        Get
            ' Returns the stored field without re-deriving it, so if ITE is ticked after the last
            ' type_isolation() call, this getter still returns the earlier value until that method
            ' runs again.
            Return Me._type_isolation
        End Get
        Set(ByVal value As String)
            Me._type_isolation = value
        End Set
    End Property
    ''' <summary>
    ''' Separate from Cmb_Isolation_mauvais further down; setting one leaves the other unchanged.
    ''' </summary>
    Public Property Isolation_degradee() As String
        Get
            Return Me._Isolation_degradee
        End Get
        Set(ByVal value As String)
            Me._Isolation_degradee = value
        End Set
    End Property
    ''' <summary>
    ''' Cmb_Materiaux_lourd and lourd_materiaux use different fields, so writing one does not change
    ''' what the other returns.
    ''' </summary>
    Public Property Cmb_Materiaux_lourd() As String
        Get
            Return Me._Cmb_Materiaux_lourd
        End Get
        Set(ByVal value As String)
            Me._Cmb_Materiaux_lourd = value
        End Set
    End Property
    Public Property lourd_materiaux() As String
        Get
            Return Me._lourd_materiaux
        End Get
        Set(ByVal value As String)
            Me._lourd_materiaux = value
        End Set
    End Property
    ''' <summary>
    ''' Like the pair above, Cmb_inertie_lourd and lourd_inertie each keep their own value.
    ''' </summary>
    Public Property Cmb_inertie_lourd() As String
        Get
            Return Me._Cmb_inertie_lourd
        End Get
        Set(ByVal value As String)

            Me._Cmb_inertie_lourd = value
        End Set
    End Property
    Public Property lourd_inertie() As String
        Get
            Return Me._lourd_inertie
        End Get
        Set(ByVal value As String)

            Me._lourd_inertie = value
        End Set
    End Property
    Public Property IsAncien() As String
        Get
            Return Me._IsAncien
        End Get
        Set(ByVal value As String)
            Me._IsAncien = value
        End Set
    End Property

    ''' <summary>
    ''' Shares a declaration line with the surface and isolation fields but is a separate value; it
    ''' is not set by type_isolation() or by any other member here.
    ''' </summary>
    Public Property verif_icone() As String
        Get
            Return Me._verif_icone
        End Get
        Set(ByVal value As String)
            Me._verif_icone = value
        End Set
    End Property
    Public Property TxtSurface() As String
        Get
            Return Me._TxtSurface
        End Get
        Set(ByVal value As String)
            Me._TxtSurface = value
        End Set
    End Property
    ''' <summary>
    ''' Independent of Detail_Calcul_surface_donnant_sur_Sext; updating this text does not refresh
    ''' that detail string.
    ''' </summary>
    Public Property Text_donnant_sur_Sext() As String
        Get
            Return Me._Text_donnant_sur_Sext
        End Get
        Set(ByVal value As String)
            Me._Text_donnant_sur_Sext = value
        End Set
    End Property
    Public Property Check_donnant_sur_isole() As String
        Get
            Return Me._Check_donnant_sur_isole
        End Get
        Set(ByVal value As String)
            Me._Check_donnant_sur_isole = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other _justif properties here, which reuse another property's field, this one has
    ''' its own backing field, so it does not mirror ComboBox_donnant_sur.
    ''' </summary>
    Public Property Combo_donnant_sur_justif() As String
        Get
            Return Me._Combo_donnant_sur_justif
        End Get
        Set(ByVal value As String)
            Me._Combo_donnant_sur_justif = value
        End Set
    End Property
    Public Property ComboBox_donnant_sur() As String
        Get
            Return Me._ComboBox_donnant_sur
        End Get
        Set(ByVal value As String)
            Me._ComboBox_donnant_sur = value
        End Set
    End Property
    Public Property ComboBox_donnant_sur_refend() As String
        Get
            Return Me._ComboBox_donnant_sur_refend
        End Get
        Set(ByVal value As String)
            Me._ComboBox_donnant_sur_refend = value
        End Set
    End Property
    Public Property Cmb_Composant() As String
        Get
            Return Me._Cmb_Composant
        End Get
        Set(ByVal value As String)
            Me._Cmb_Composant = value
        End Set
    End Property
    Public Property Cmb_Epaisseur() As String
        Get
            Return Me._Cmb_Epaisseur
        End Get
        Set(ByVal value As String)
            Me._Cmb_Epaisseur = value
        End Set
    End Property
    ''' <summary>
    ''' Has no link to Cmb_Composant; a caller that changes the selection must also set this text to
    ''' keep them matching.
    ''' </summary>
    Public Property Cmb_Composant_Txt() As String
        Get
            Return Me._Cmb_Composant_Txt
        End Get
        Set(ByVal value As String)
            Me._Cmb_Composant_Txt = value
        End Set
    End Property
    ''' <summary>
    ''' A third, separate component value beside Cmb_Composant and Cmb_Composant_Txt.
    ''' </summary>
    Public Property Cmb_Composant_Manuel() As String
        Get
            Return Me._Cmb_Composant_Manuel
        End Get
        Set(ByVal value As String)
            Me._Cmb_Composant_Manuel = value
        End Set
    End Property
    Public Property Cmb_Epaisseur_Txt() As String
        Get
            Return Me._Cmb_Epaisseur_Txt
        End Get
        Set(ByVal value As String)
            Me._Cmb_Epaisseur_Txt = value
        End Set
    End Property
    Public Property Chk_isolation_aucune() As String
        Get
            Return Me._Chk_isolation_aucune
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_aucune = value
        End Set
    End Property
    ''' <summary>
    ''' Read by type_isolation() after Aucune, so "Inconnue" is returned only when none of ITE, ITI,
    ''' ITR or Rupteurs holds "True".
    ''' </summary>
    Public Property Chk_isolation_Inc() As String
        Get
            Return Me._Chk_isolation_Inc
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_Inc = value
        End Set
    End Property
    Public Property Chk_isolation_ITE() As String
        Get
            Return Me._Chk_isolation_ITE
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_ITE = value
        End Set
    End Property


    Public Property Chk_isolation_ITI() As String
        Get
            Return Me._Chk_isolation_ITI
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_ITI = value
        End Set
    End Property
    Public Property Chk_isolation_ITR() As String
        Get
            Return Me._Chk_isolation_ITR
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_ITR = value
        End Set
    End Property
    Public Property Chk_isolation_Rupteurs() As String
        Get
            Return Me._Chk_isolation_Rupteurs
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_Rupteurs = value
        End Set
    End Property
    ''' <summary>
    ''' This flag and Chk_isolation_donne_par_annee are not read by type_isolation(), so ticking
    ''' either one does not change its result.
    ''' </summary>
    Public Property Chk_isolation_donne_par_R() As String
        Get
            Return Me._Chk_isolation_donne_par_R
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_donne_par_R = value
        End Set
    End Property
    Public Property Chk_isolation_donne_par_annee() As String
        Get
            Return Me._Chk_isolation_donne_par_annee
        End Get
        Set(ByVal value As String)
            Me._Chk_isolation_donne_par_annee = value
        End Set
    End Property
    ''' <summary>
    ''' Stored unchanged; any conversion to a number, and handling of empty or Nothing, is left to
    ''' the caller.
    ''' </summary>
    Public Property Cmb_R_isolant() As String
        Get
            Return Me._Cmb_R_isolant
        End Get
        Set(ByVal value As String)
            Me._Cmb_R_isolant = value
        End Set
    End Property
    Public Property Cmb_Epaisseur_isolant() As String
        Get
            Return Me._Cmb_Epaisseur_isolant
        End Get
        Set(ByVal value As String)
            Me._Cmb_Epaisseur_isolant = value
        End Set
    End Property
    Public Property Cmb_annee_isolation() As String
        Get
            Return Me._Cmb_annee_isolation
        End Get
        Set(ByVal value As String)
            Me._Cmb_annee_isolation = value
        End Set
    End Property
    Public Property Cmb_annee_isolation_type() As String
        Get
            Return Me._Cmb_annee_isolation_type
        End Get
        Set(ByVal value As String)
            Me._Cmb_annee_isolation_type = value
        End Set
    End Property
    Public Property Cmb_annee_renovation_type() As String
        Get
            Return Me._Cmb_annee_renovation_type
        End Get
        Set(ByVal value As String)
            Me._Cmb_annee_renovation_type = value
        End Set
    End Property
    Public Property Cmb_annee_renovation() As String
        Get
            Return Me._Cmb_annee_renovation
        End Get
        Set(ByVal value As String)
            Me._Cmb_annee_renovation = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the flag as text; nothing here chooses between TxtUManuel and U_calcule based on it.
    ''' </summary>
    Public Property Chk_TxtUManuel() As String
        Get
            Return Me._Chk_TxtUManuel
        End Get
        Set(ByVal value As String)
            Me._Chk_TxtUManuel = value
        End Set
    End Property
    Public Property TxtUManuel() As String
        Get
            Return Me._TxtUManuel
        End Get
        Set(ByVal value As String)
            Me._TxtUManuel = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing in this file writes _U_calcule except this setter, so it holds whatever the caller
    ''' last stored.
    ''' </summary>
    Public Property U_calcule() As String
        Get
            Return Me._U_calcule
        End Get
        Set(ByVal value As String)
            Me._U_calcule = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the same string that was set, with no parsing, so an empty or Nothing value passes
    ''' straight through.
    ''' </summary>
    Public Property Calcul_Composant_xml() As String
        Get
            Return Me._Calcul_Composant_xml
        End Get
        Set(ByVal value As String)
            Me._Calcul_Composant_xml = value
        End Set
    End Property
    ''' <summary>
    ''' Like U_calcule, this is only filled through its setter; nothing in this file computes it.
    ''' </summary>
    Public Property b_calcule() As String
        Get
            Return Me._b_calcule
        End Get
        Set(ByVal value As String)
            Me._b_calcule = value
        End Set
    End Property
    Public Property Cmb_libelle_composant() As String
        Get
            Return Me._Cmb_libelle_composant
        End Get
        Set(ByVal value As String)
            Me._Cmb_libelle_composant = value
        End Set
    End Property
    Public Property Check_libelle_composant() As String
        Get
            Return Me._Check_libelle_composant
        End Get
        Set(ByVal value As String)
            Me._Check_libelle_composant = value
        End Set
    End Property
    Public Property Reco_possible() As String
        Get
            Return Me._Reco_possible
        End Get
        Set(ByVal value As String)
            Me._Reco_possible = value
        End Set
    End Property
    Public Property Text_donnant_sur_Sch() As String
        Get
            Return Me._Text_donnant_sur_Sch
        End Get
        Set(ByVal value As String)
            Me._Text_donnant_sur_Sch = value
        End Set
    End Property

    Public Property Check_donnant_sur_Sch_isole() As String
        Get
            Return Me._Check_donnant_sur_Sch_isole
        End Get
        Set(ByVal value As String)
            Me._Check_donnant_sur_Sch_isole = value
        End Set
    End Property

    Public Property Check_donnant_sur_ETS_isole() As String
        Get
            Return Me._Check_donnant_sur_ETS_isole
        End Get
        Set(ByVal value As String)
            Me._Check_donnant_sur_ETS_isole = value
        End Set
    End Property
    ''' <summary>
    ''' Has no _justif alias, unlike the Sch and ETS isolation checks above it.
    ''' </summary>
    Public Property Check_donnant_sur_Etat_isolation_inconnue() As String
        Get
            Return Me._Check_donnant_sur_Etat_isolation_inconnue
        End Get
        Set(ByVal value As String)
            Me._Check_donnant_sur_Etat_isolation_inconnue = value
        End Set
    End Property

    ''' <summary>
    ''' This property shares _Check_donnant_sur_isole with Check_donnant_sur_isole, so both names
    ''' always read and write the same value.
    ''' </summary>
    Public Property Check_donnant_sur_isole_justif() As String
        Get
            Return Me._Check_donnant_sur_isole
        End Get
        Set(ByVal value As String)
            Me._Check_donnant_sur_isole = value
        End Set
    End Property

    ''' <summary>
    ''' This property shares _Check_donnant_sur_Sch_isole with Check_donnant_sur_Sch_isole; setting
    ''' either one updates both.
    ''' </summary>
    Public Property Check_donnant_sur_Sch_isole_justif() As String
        Get
            Return Me._Check_donnant_sur_Sch_isole
        End Get
        Set(ByVal value As String)
            Me._Check_donnant_sur_Sch_isole = value
        End Set
    End Property
    ''' <summary>
    ''' This property shares _Check_donnant_sur_ETS_isole with Check_donnant_sur_ETS_isole; setting
    ''' either one updates both.
    ''' </summary>
    Public Property Check_donnant_sur_ETS_isole_justif() As String
        Get
            Return Me._Check_donnant_sur_ETS_isole
        End Get
        Set(ByVal value As String)
            Me._Check_donnant_sur_ETS_isole = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _Chk_veranda_N, the same field as Chk_veranda_N; for example, setting this
    ''' to "True" makes Chk_veranda_N return "True", while Chk_veranda_S and Chk_veranda_EO are
    ''' untouched.
    ''' </summary>
    Public Property veranda_orientation_justif() As String
        Get
            Return Me._Chk_veranda_N
        End Get
        Set(ByVal value As String)
            Me._Chk_veranda_N = value
        End Set
    End Property

    Public Property Chk_veranda_N() As String
        Get
            Return Me._Chk_veranda_N
        End Get
        Set(ByVal value As String)
            Me._Chk_veranda_N = value
        End Set
    End Property
    Public Property Chk_veranda_S() As String
        Get
            Return Me._Chk_veranda_S
        End Get
        Set(ByVal value As String)
            Me._Chk_veranda_S = value
        End Set
    End Property
    Public Property Chk_veranda_EO() As String
        Get
            Return Me._Chk_veranda_EO
        End Get
        Set(ByVal value As String)
            Me._Chk_veranda_EO = value
        End Set
    End Property
    ''' <summary>
    ''' Stored apart from the three veranda flags; writing it does not change any of them.
    ''' </summary>
    Public Property Txt_veranda_data() As String
        Get
            Return Me._Txt_veranda_data
        End Get
        Set(ByVal value As String)
            Me._Txt_veranda_data = value
        End Set
    End Property
    Public Property composant_specifique_u() As String
        Get
            Return Me._composant_specifique_u
        End Get
        Set(ByVal value As String)
            Me._composant_specifique_u = value
        End Set
    End Property
    Public Property composant_specifique_sav() As String
        Get
            Return Me._composant_specifique_sav
        End Get
        Set(ByVal value As String)
            Me._composant_specifique_sav = value
        End Set
    End Property
    ''' <summary>
    ''' The manual flag and Txt_Descriptif_ADEME are separate fields; nothing here picks one text
    ''' over the other.
    ''' </summary>
    Public Property Check_Txt_Descriptif_Manuel() As String
        Get
            Return Me._Check_Txt_Descriptif_Manuel
        End Get
        Set(ByVal value As String)
            Me._Check_Txt_Descriptif_Manuel = value
        End Set
    End Property
    Public Property Txt_Descriptif_ADEME() As String
        Get
            Return Me._Txt_Descriptif_ADEME
        End Get
        Set(ByVal value As String)
            Me._Txt_Descriptif_ADEME = value
        End Set
    End Property
    Public Property ComboBox_donnant_sur_nom_donnee() As String
        Get
            Return Me._ComboBox_donnant_sur_nom_donnee
        End Get
        Set(ByVal value As String)
            Me._ComboBox_donnant_sur_nom_donnee = value
        End Set
    End Property
    Public Property Cmb_Isolation_mauvais() As String
        Get
            Return Me._Cmb_Isolation_mauvais
        End Get
        Set(ByVal value As String)
            Me._Cmb_Isolation_mauvais = value
        End Set
    End Property
    ''' <summary>
    ''' Holds a prepared string; it is not recomputed when TxtSurface or SurfaceFinaleComposant
    ''' changes.
    ''' </summary>
    Public Property Detail_Calcul_surface() As String
        Get
            Return Me._Detail_Calcul_surface
        End Get
        Set(ByVal value As String)
            Me._Detail_Calcul_surface = value
        End Set
    End Property
    Public Property Detail_Calcul_surface_donnant_sur_Sch() As String
        Get
            Return Me._Detail_Calcul_surface_donnant_sur_Sch
        End Get
        Set(ByVal value As String)
            Me._Detail_Calcul_surface_donnant_sur_Sch = value
        End Set
    End Property
    Public Property Detail_Calcul_surface_donnant_sur_Sext() As String
        Get
            Return Me._Detail_Calcul_surface_donnant_sur_Sext
        End Get
        Set(ByVal value As String)
            Me._Detail_Calcul_surface_donnant_sur_Sext = value
        End Set
    End Property
    Public Property ChkEnduitEpais() As String
        Get
            Return Me._ChkEnduitEpais
        End Get
        Set(ByVal value As String)
            Me._ChkEnduitEpais = value
        End Set
    End Property
    Public Property Chk_Doublage_sup15mm() As String
        Get
            Return Me._Chk_Doublage_sup15mm
        End Get
        Set(ByVal value As String)
            Me._Chk_Doublage_sup15mm = value
        End Set
    End Property
    Public Property Chk_Doublage_inf15mm() As String
        Get
            Return Me._Chk_Doublage_inf15mm
        End Get
        Set(ByVal value As String)
            Me._Chk_Doublage_inf15mm = value
        End Set
    End Property
    Public Property Chk_Doublage_LameAir() As String
        Get
            Return Me._Chk_Doublage_LameAir
        End Get
        Set(ByVal value As String)
            Me._Chk_Doublage_LameAir = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a single opaque string and returned exactly as set.
    ''' </summary>
    Public Property data_fiche_technique() As String
        Get
            Return Me._data_fiche_technique
        End Get
        Set(ByVal value As String)
            Me._data_fiche_technique = value
        End Set
    End Property

#End Region

End Class
End Namespace
