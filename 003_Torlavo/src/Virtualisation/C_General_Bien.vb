' Holds a flat set of text fields describing one property file: the party giving the order, the
' owner and the occupant with their contact details, the building and its lot, the mission
' schedule, the operator and certification, free notes and a software version. Every member is a
' String auto-property with no logic of its own, so values pass through exactly as they were set.
' Nothing is parsed, validated or derived between fields, and unset fields stay Nothing.
Namespace Virtualisation
''' <summary>
''' Any code reading these values must handle Nothing, because no constructor or initializer gives
''' the properties defaults.
''' </summary>
Class C_General_Bien
    ''' <summary>
    ''' These six type strings are independent; the class does not keep them consistent with each
    ''' other or with the contact blocks below.
    ''' </summary>
    Public Property DOrdre_Type_Proprietaire As String
    Public Property DOrdre_Type_Apporteur As String
    Public Property DOrdre_Type_Locataire As String
    Public Property DOrdre_Type_Notaire As String
    Public Property DOrdre_Type_Autre As String
    Public Property DOrdre_Type As String


    'ici : table_dossier_et_proprietaire (affaire)

    Public Property DOrdre_Entete As String
    ''' <summary>
    ''' The DOrdre_, Prop_ and LOC_ blocks share the same seven-field layout, so a field added to
    ''' one block does not appear in the others automatically.
    ''' </summary>
    Public Property DOrdre_Nom As String
    Public Property DOrdre_Adresse1 As String
    Public Property DOrdre_Departement As String
    Public Property DOrdre_Commune As String
    Public Property DOrdre_Tel As String
    Public Property DOrdre_Mail As String

    Public Property Prop_Entete As String
    Public Property Prop_Nom As String
    Public Property Prop_Adresse1 As String
    Public Property Prop_Departement As String
    Public Property Prop_Commune As String
    Public Property Prop_Tel As String
    Public Property Prop_Mail As String

    Public Property LOC_Entete As String
    Public Property LOC_Nom As String
    Public Property LOC_Adresse1 As String
    Public Property LOC_Departement As String
    Public Property LOC_Commune As String
    Public Property Loc_Tel As String
    Public Property Loc_Mail As String


    'table_dossier


    Public Property Immeuble_Adresse1 As String
    Public Property Immeuble_Departement As String
    Public Property Immeuble_Commune As String
    Public Property Immeuble_Accompagnateur As String
    Public Property Meteo As String

    Public Property Immeuble_Accomp_Signature As String

    Public Property Immeuble_Lot As String
    Public Property Immeuble_Lot_DPE As String
    Public Property Immeuble_Lot_DPE_RPLS As String
    ''' <summary>
    ''' Both functions have empty bodies, so in Visual Basic they return Nothing.
    ''' </summary>
    Public Function bien_lot_sans_HorsCopro() As String

    End Function
    Public Property Immeuble_Cadastre As String
    Public Property Immeuble_Parcelle As String
    Public Property Immeuble_Loc_copro As String
    Public Function bien_lieu_interne_sans_HorsCopro() As String

    End Function
    Public Property Immeuble_Nature_bien As String
    Public Property Immeuble_Type_bien As String
    Public Property Immeuble_Type_Dossier As String
    Public Property Immeuble_Occupe_vide As String
    Public Property Immeuble_Description As String
    ''' <summary>
    ''' Coordinates are kept as free text, so the order and separator of latitude and longitude
    ''' depend only on whatever code fills this field.
    ''' </summary>
    Public Property Immeuble_coord_GPS As String
    Public Property Immeuble_Invariant_fiscal As String
    Public Property Immeuble_No_Voie As String
    Public Property Immeuble_Type_Voie As String
    Public Property Immeuble_Voie As String
    Public Property Immeuble_Insee As String

    Public Property Ref_interne_mission As String


    'C_Bien_Mission
    Public Property Mission_Num_Dossier As String
    Public Property Mission_Num_Antecedant As String
    Public Property Mission_Duree_mission As String
    ''' <summary>
    ''' Dates, times and durations are strings, so any comparison or arithmetic needs explicit
    ''' parsing by the caller.
    ''' </summary>
    Public Property Mission_Date_Visite As String
    Public Property Mission_Date_Rapport As String
    Public Property Mission_Missions_programmees As String
    Public Property Mission_Missions_programmees_expertise As String
    Public Property Mission_Missions_programmees_plus As String
    Public Property Mission_Heure_Arrivee As String


    'C_Bien_Diag
    Public Property Societe_Sous_traitance As String
    Public Property Gen_Nom_operateur As String
    ''' <summary>
    ''' The split family-name and first-name fields are stored separately from Gen_Nom_operateur and
    ''' are not computed from it, so the three can disagree.
    ''' </summary>
    Public Property Gen_Nom_operateur_UniquementNomFamille As String
    Public Property Gen_Nom_operateur_UniquementPreNom As String
    Public Property Gen_Nom_operateur_Genre As String
    Public Property Gen_certif_societe As String
    Public Property Gen_num_certif As String
    Public Property Gen_certif_date As String
    Public Property Gen_sigature_operateur As String
    Public Property Gen_certif_date_ob As String

    Public Property Gen_Initiales_operateur As String
    Public Property Gen_certif_PDF As String

    'C_Vente_LBS_Mission

    Public Property duree_ouverture_dossier As String
    Public Property Conseil_Impression_DPE As String
    Public Property Texte_memo_terrain As String
    Public Property Notes_libres As String
    ''' <summary>
    ''' This flag is a String rather than a Boolean, so callers must agree on its text values.
    ''' </summary>
    Public Property Notes_libres_IS_PNG As String

    Public Property Prop_PC_Nom As String
    Public Property Prop_PC_Adresse As String
    Public Property Prop_PC_Commune As String
    Public Property Prop_PC_CP As String
    Public Property Prop_PC_Num_immatriculation As String
    Public Property Prop_PC_Tel_Fax As String



    ''' <summary>
    ''' The version is stored as plain text alongside the file data, with no comparison logic here.
    ''' </summary>
    Public Property VersionLogiciel As String


End Class
End Namespace
