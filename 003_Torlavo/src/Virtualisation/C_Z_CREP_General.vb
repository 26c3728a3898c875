Namespace Virtualisation
''' <summary>
''' Every value is held as a String, including counts, dates and yes/no answers, and this class
''' neither parses nor checks them. Each property starts as Nothing until assigned.
''' </summary>
Friend Class C_Z_CREP_General
    Private _description_manque As String

    Property CREP_info_sup_habitee As String
    ''' <summary>Doc_Remis du CREP</summary>
    Property Doc_Remis As String
    ''' <summary>Le logement est-il habité au cours du chantier?</summary>
    Property habite_visite As String
    ''' <summary>Présence de mineurs dans le logement</summary>
    Property presence_mineur As String
    ''' <summary>Présence d'enfants de -6ans dans le logement</summary>
    Property presence_enfant_moins_6 As String
    ''' <summary>Pb d'acces aux Informations dans le logement</summary>
    Property presence_manque_info As String
    ''' <summary>Description du manque dans le logement</summary>
    Property descriptionManque As String
        Get
            ' Returns Nothing until a value has been set.
            Return _description_manque
        End Get
        Set(value As String)
            ' Stores the value exactly as given, with no trimming or check, and an empty string is
            ' kept as is.
            _description_manque = value
        End Set
    End Property
    ''' <summary>Titre du CREP</summary>
    Property CREP_info_sup As String
    ''' <summary>Appareil CREP utilisé pour le CREP</summary>
    Property appareil_crep As String
    ''' <summary>Localisation de l'appareil CREP</summary>
    Property CREP_location As String
    ''' <summary>Etat de la vente destinée aux occupants du logement</summary>
    Property CREP_vente As String
    ''' <summary>Un état ERP-risque de plomb a-t-il été réalisé par l'entreprise?</summary>
    Property CREP_travaux As String
    ''' <summary>Des UD vont-elles ne pas être analysée, empecher l'analyse des UD en cours de création</summary>
    Property Bloquer_raffraichissementUD As String
    Property Bloquer_gestions_auto_mesures As String
    ''' <summary>Le réemploi concerne-t-il l'intérieur des parties privatives ?</summary>
    Property CREP_PC As String
    ''' <summary>appareil CREP : État à l'entrée en chambre</summary>
    Property etalonnage_entree As String
    ''' <summary>appareil CREP : État à la sortie de chambre</summary>
    Property etalonnage_sortie As String
    ''' <summary>Constat_divers dans le logement</summary>
    Property Constat_divers As String
    ''' <summary>Degradation matériaux de TMH</summary>
    Property degradation_TMHu As String
    ''' <summary>Degradation matériaux de TCR</summary>
    Property degradation_TCRu As String
    ''' <summary>Degradation matériaux de projection de peinture ou d'enduit</summary>
    Property degradation_PMEf As String
    ''' <summary>Est-ce que le CREP concerne les parties privatives ?</summary>
    Property CREP_PP As String
    ''' <summary>
    ''' The laboratory dates are plain text here, so their format and the order of sending and
    ''' receiving are not checked.
    ''' </summary>
    Property Labo_date_reception As String
    Property Labo_date_envoie As String
    Property Labo_Adresse As String
    Property Labo_contact As String
    Property Labo_nom As String
    ''' <summary>Certification du titulaire, pour faire un CREP</summary>
    Property Titulaire_PCR As String
    ''' <summary>appareil CREP : Etat garantie zero exp</summary>
    Property appareil_etalon As String
    ''' <summary>appareil CREP : ASN / Titulaire ASN</summary>
    Property appareil_titulaireASN As String
    ''' <summary>appareil CREP : ASN / Vérification jusqu'au</summary>
    Property appareil_fin_ASN As String
    ''' <summary>appareil CREP : ASN / Date Certification</summary>
    Property appareil_dateASN As String
    ''' <summary>appareil CREP : ASN / Numero certification</summary>
    Property appareil_numASN As String
    ''' <summary>appareil CREP : Precision</summary>
    Property appareil_precision As String
    ''' <summary>appareil CREP : Type Source</summary>
    Property appareil_activite As String
    ''' <summary>appareil CREP : Date Achat</summary>
    Property appareil_date_achat As String
    ''' <summary>
    ''' The device identification fields carry no link to the certification fields above, so nothing
    ''' here keeps them consistent.
    ''' </summary>
    Property appareil_num_serie As String
    Property appareil_source As String
    Property appareil_model As String
    Property appareil_AttestationPDF As String
    Property CREP_PHabitees As String
    ''' <summary>
    ''' These counts are strings and are not checked against presence_mineur or
    ''' presence_enfant_moins_6.
    ''' </summary>
    Property nb_mineur As String
    Property nb_enfant_moins_6 As String
    Property appareil_nom As String
    Property appareil_fabricant As String
    Property Labo_num_analyse As String
    ''' <summary>CREP_type_occupant
    '''<para>non habitée / Non visitée vacance / Non visitée travaux / Non visitée travaux rénovation / 1930 habitée /  1930 à 1967 habitée / 1930 à 1974 habitée</para></summary>
    Property CREP_type_occupant As String
    ''' <summary>Nombre d'UD / pas encore implémenté</summary>
    Property nb_UD_CREP As String
    ''' <summary>Nombre de mesures / pas encore implémenté</summary>
    Property nb_mesure_CREP As String

    ''' <summary>housse pour tout le logement / Housse polluée avant le démarrage Renovation</summary>
    Property AvT_renovation As String
    ''' <summary>housse pour tout le logement / Housse polluée avant le démarrage des travaux</summary>
    Property AvT_demolition As String
    ''' <summary>housse pour tout le logement / background Programme des travaux
    ''' <para> Places contraintes au niveau des ascenseurs
    ''' Problème de clé
    ''' </para></summary>
    Property AvT_Programme_tvx As String
    ''' <summary>Pré-rapport pourcentage</summary>
    Property PreRapport As String

End Class
End Namespace
