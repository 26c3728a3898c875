' Keeps the software's settings on disk and moves them in and out of the shared state.
' Charger_Parametres fills the public fields of Ref_Config from two name=value files through
' reflection, then replaces the laboratory, lead device and exchange zone lists with those read
' from XML files. Enregistrer_Parametres writes the same data back: non-GNum fields go to one file
' and GNum fields to the other, and then it marks the laboratory and device databases as saved.
' The Actualiser_DTGV_ routines bind copies of those lists to the grids of the settings window,
' and only do so while FormulaireParam is set.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports GemBox.Spreadsheet
Imports Torlavo_Synchro
Imports Torlavo.Fonction_Communes
Imports Torlavo.Base_SQL
Imports TalleFen.Formulaire_Communs.Mdl_Variables
Imports Torlavo.Formulaire_Communs.V_Communes
Imports TalleFen.Formulaire_Communs.Mdl_Variables_Forms_Communs
Imports TalleFen.Formulaire.Parametres_Généraux.Numérotations
Imports Torlavo.Virtualisation
Imports Torlavo.Formulaire_Communs
Imports System.Drawing.Image
Imports Torlavo.Formulaire_Communs.Biblio_Image
Imports TalleFen.Formulaire_Communs_WEBDAV
Imports System.Data.OleDb
Imports Torlavo.Param.Mdl_Variables_et_Fonctions


Namespace Param
Module Mdl_Parametres
    Private __Titre_Prestation_ancien As String = ""

    ''' <summary>
    ''' Folder of the saved settings, beside the one where 012 keeps its own (Config_HTTPS.ini):
    ''' ApplicationData\TORLAVO\Parametres. The software's settings (Ref_Config) are kept there as
    ''' name=value lines, the numbering apart (Numerotation.ini); the laboratories, lead devices and
    ''' exchange zones as XML lists.
    ''' </summary>
    Friend Repertoire_Parametres As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORLAVO", "Parametres")
    Friend Const Fichier_Parametres_logiciel As String = "Parametres_logiciel.ini"
    Friend Const Fichier_Numerotation As String = "Numerotation.ini"
    Friend Const Fichier_Labo_Amiante As String = "Labo_Amiante.xml"
    Friend Const Fichier_Labo_CREP As String = "Labo_CREP.xml"
    Friend Const Fichier_Appareils_CREP As String = "Appareils_CREP.xml"
    Friend Const Fichier_Zones_Echange As String = "Zones_Echange.xml"

    ''' <summary>The fields of Ref_Config that are saved: texts, numbers and flags; those of the numbering (GNum_) or the others.</summary>
    Private Function Champs_Ref_Config(ByVal _numerotation As Boolean) As IEnumerable(Of Reflection.FieldInfo)
        ' GetFields() with no flags returns only public fields. Const (IsLiteral) and ReadOnly
        ' (IsInitOnly) fields are dropped, and so is any type that is neither primitive nor
        ' String; Decimal and Date are not primitive in .NET, so such fields are never saved. The
        ' GNum prefix test splits the rest into two disjoint sets, one for each file.
        Return GetType(C_Configuration_Var).GetFields().Where(Function(f) Not f.IsLiteral AndAlso Not f.IsInitOnly AndAlso
            (f.FieldType.IsPrimitive OrElse f.FieldType Is GetType(String)) AndAlso f.Name.StartsWith("GNum") = _numerotation)
    End Function

    Private Sub Ecrire_Ref_Config(ByVal _fichier As String, ByVal _numerotation As Boolean)
        IO.Directory.CreateDirectory(Repertoire_Parametres)
        ' WriteAllLines replaces the whole file. The invariant culture keeps 1.5 as "1.5" on every
        ' machine. Line breaks are first reduced to LF, then every LF becomes the two characters
        ' \n, so "a" CRLF "b" is stored on one line as a\nb. Convert.ToString turns a Nothing
        ' string into "", and that is read back as empty text.
        IO.File.WriteAllLines(IO.Path.Combine(Repertoire_Parametres, _fichier), Champs_Ref_Config(_numerotation).Select(Function(f) f.Name & "=" &
            Convert.ToString(f.GetValue(Ref_Config), Globalization.CultureInfo.InvariantCulture).Replace(vbCrLf, vbLf).Replace(vbLf, "\n")))
    End Sub

    Private Sub Lire_Ref_Config(ByVal _fichier As String)
        Dim _chemin As String = IO.Path.Combine(Repertoire_Parametres, _fichier)
        ' With no file yet, Ref_Config keeps the values it already holds.
        If Not IO.File.Exists(_chemin) Then Exit Sub
        For Each _ligne As String In IO.File.ReadAllLines(_chemin)
            ' Only the first '=' splits the line, so a value may itself contain '='. A line with
            ' no '=' or starting with '=' gives _egal <= 0 and is skipped.
            Dim _egal As Integer = _ligne.IndexOf("="c)
            ' GetField is case-sensitive and returns Nothing for a name no longer in
            ' C_Configuration_Var, so stale lines are ignored.
            Dim _champ As Reflection.FieldInfo = If(_egal > 0, GetType(C_Configuration_Var).GetField(_ligne.Substring(0, _egal)), Nothing)
            If _champ Is Nothing OrElse _champ.IsLiteral OrElse _champ.IsInitOnly Then Continue For
            ' Any \n goes back to CRLF before conversion. Booleans come back from "True"/"False"
            ' as written. A value that cannot convert to the field type throws, and the lines
            ' after it are left unread.
            _champ.SetValue(Ref_Config, Convert.ChangeType(_ligne.Substring(_egal + 1).Replace("\n", vbCrLf), _champ.FieldType, Globalization.CultureInfo.InvariantCulture))
        Next
    End Sub

    Private Function Lire_liste(Of T)(ByVal _fichier As String) As List(Of T)
        Dim _chemin As String = IO.Path.Combine(Repertoire_Parametres, _fichier)
        ' A missing file gives an empty list, not Nothing, so the grids and the next save always
        ' get a list.
        If Not IO.File.Exists(_chemin) Then Return New List(Of T)
        Using _flux As IO.Stream = IO.File.OpenRead(_chemin)
            ' A malformed file makes Deserialize throw. Using still closes the stream.
            Return CType(New Xml.Serialization.XmlSerializer(GetType(List(Of T))).Deserialize(_flux), List(Of T))
        End Using
    End Function

    ''' <summary>A list never loaded (Nothing) leaves its file as it is.</summary>
    Private Sub Ecrire_liste(Of T)(ByVal _fichier As String, ByVal _liste As List(Of T))
        If _liste Is Nothing Then Exit Sub
        IO.Directory.CreateDirectory(Repertoire_Parametres)
        ' File.Create overwrites any existing file, so each save rewrites the whole list.
        Using _flux As IO.Stream = IO.File.Create(IO.Path.Combine(Repertoire_Parametres, _fichier))
            Call New Xml.Serialization.XmlSerializer(GetType(List(Of T))).Serialize(_flux, _liste)
        End Using
    End Sub

#Region "Chargement & Enregistrement données"

    Public Sub Charger_Parametres()
        ' Both files feed the same Ref_Config and the numbering file is read second. Any GNum line
        ' found in the main file is therefore overridden by the numbering file.
        Call Lire_Ref_Config(Fichier_Parametres_logiciel)
        Call Charger_Parametres_Numerotation()
        ' Each list is replaced by a new instance. Grids bound earlier keep their old copy until
        ' an Actualiser_DTGV_ routine rebinds them.
        Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante = Lire_liste(Of C_Donnees_Labo_Amiante)(Fichier_Labo_Amiante)
        Liste_Donnees_Labo_CREP.Donnees_Labo_CREP = Lire_liste(Of C_Donnees_Labo_CREP)(Fichier_Labo_CREP)
        Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP = Lire_liste(Of C_Donnees_Appareils_CREP)(Fichier_Appareils_CREP)
        Call Charger_Info_Web_DatasetZoneEchange()
    End Sub

    Private Sub Charger_Parametres_Entreprise()

    End Sub

    Private Sub Charger_Parametres_Numerotation()
        Call Lire_Ref_Config(Fichier_Numerotation)
    End Sub

    Private Sub Charger_Parametres_Missions_Généralité()

    End Sub

    Private Sub Charger_Parametres_Missions_Description()

    End Sub

    Private Sub Charger_Parametres_Photo()

    End Sub

    Private Sub Charger_Parametres_Missions_Amiante()

    End Sub

    Private Sub Charger_Parametres_Missions_Mesurage()

    End Sub

    Private Sub Charger_Parametres_Missions_DPE()

    End Sub

    Private Sub Charger_Parametres_Missions_CREP()

    End Sub

    Private Sub Charger_Parametres_Missions_Electricité()

    End Sub

    Private Sub Charger_Parametres_Missions_Gaz()

    End Sub

    Private Sub Charger_Parametres_Missions_Termites()

    End Sub

    Private Sub Charger_Parametres_Missions_Autres()

    End Sub

    Private Sub Charger_Parametres_Informatique_Réseau()

    End Sub

    Private Sub Charger_Parametres_Informatique_ServiceWeb()

    End Sub

    Private Sub Charger_Parametres_Informatique_Impression()

    End Sub

    Private Sub Charger_Parametres_Informatique_Email()

    End Sub


    Public Sub Enregistrer_Parametres()
        ' False writes only the non-GNum fields; the GNum ones go through Enregistrer_Numerotation
        ' just after.
        Call Ecrire_Ref_Config(Fichier_Parametres_logiciel, False)
        Call Enregistrer_Numerotation()
        Call Ecrire_liste(Fichier_Labo_Amiante, Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante)
        Call Ecrire_liste(Fichier_Labo_CREP, Liste_Donnees_Labo_CREP.Donnees_Labo_CREP)
        Call Ecrire_liste(Fichier_Appareils_CREP, Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP)
        ' Liste_ZoneEchange starts as an empty list rather than Nothing, so it is always written,
        ' unlike a list that was never loaded.
        Call Ecrire_liste(Fichier_Zones_Echange, Liste_ZoneEchange)
        ' These flags are reached only when every write above succeeded. If a write throws, the
        ' flags keep their previous values.
        Is_BD_Labo_Enregistre = True
        Is_BD_Appareils_Enregistre = True
    End Sub

    Private Sub Verifier_Combobox_selected_index(ByRef _combobox As ComboBox)

    End Sub

#End Region


    Friend Sub Importer_ConfigFromWeb(ByVal _VariableTemp_AEnregistrer As String, _ForcerEnregistrement As Boolean)

    End Sub


    Friend Sub Charger_Entreprise_Logo()

    End Sub

    Friend Sub Actualiser_Numerotation()

    End Sub


    Friend Sub Enregistrer_Numerotation()
        ' Writes only the GNum fields, so the numbering can be saved alone without touching the
        ' main settings file.
        Call Ecrire_Ref_Config(Fichier_Numerotation, True)
    End Sub

    Friend Sub Charger_Info_Web_DatasetZoneEchange()
        Liste_ZoneEchange = Lire_liste(Of C_Donnees_Zones_Echange)(Fichier_Zones_Echange)
    End Sub

    Friend Sub Actualiser_DTGV_Info_Web_ZoneEchange()
        ' When the settings window is closed, FormulaireParam is Nothing and there is no grid to
        ' refresh.
        If FormulaireParam Is Nothing Then Exit Sub
        ' A new list object forces the grid to rebind. The copy is shallow, so cell edits change
        ' the shared elements, while the module's list keeps its own membership.
        FormulaireParam.DTGV_Info_Web_ZoneEchange.DataSource = New List(Of C_Donnees_Zones_Echange)(Liste_ZoneEchange)
    End Sub

    Friend Sub ImporterExporter_Excel_Produits()

    End Sub

#Region "Produits"


    Private Sub MenuPrive_Produits_Click(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)

    End Sub

#End Region

    Friend Sub Actualiser_DTGV_BD_Produits_Services()

    End Sub


    Friend Sub Sauvegarder_AttestationsSociete()

    End Sub

    Friend Sub Enregistrer_FicherAttestationsSociete()

    End Sub


    Friend Sub Enregistrer_FichierOperateur(ByVal chemin_fichier As String)

    End Sub

    Friend Sub Lister_Diagnostics(ByVal liste As List(Of C_Informations_operateurs))

    End Sub

    Friend Sub MAJ_Ligne_DTGV_Operateurs_Bdd(ByVal _ligne_a_traiter As Integer, ByRef operateur As C_Informations_operateurs, ByVal tout_remplacer As Boolean)

    End Sub

    Friend Sub Gestion_Qualite_image(ByVal Chemin As String, ByVal dossier_de_base_attestations As String, ByVal fichier As String)

    End Sub


    Friend Sub Selectionner_Operateur_En_Cours(ByVal _C_Donnees_Entreprises As C_Donnees_Entreprises)

    End Sub

    Friend Sub Charger_BD_Certif()

    End Sub

    Private Function Lire_FichierAttestationSociete() As String

    End Function

    Friend Sub Charger_DTGV_BD_Certif_ListeOperateurs()

    End Sub


    Friend Sub Remplir_ComboPrestation(ByVal Cmb As ComboBox)

    End Sub

#Region "Menu déroulant"
    Friend Sub Creer_Classes_MenuDeroulant(ByVal _Titre_Prestation As String, _Titre_Table As String, _Nom_Table As String, _Nom_Base As String, _NomColonnes() As String, _NomColonnesAAfficher() As String, ByVal _Classe As Object)

    End Sub

    Friend Sub ImporterExporter_Excel()

    End Sub


    Private Sub MenuPrive_Click(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)

    End Sub

    Friend Sub SelectionnerItem_Cmb_BD_Menus_Deroulants_Prestations(ByVal _IndexSel As Integer, Optional Is_BaseSav As Boolean = False)

    End Sub


    Private Sub Tableau_ColonnesVisibles_Gestion_tr(ByRef _DataGridViewColumn As DataGridViewColumn, ByVal MinSize As Integer, ByVal nb_colonnes_base0 As Integer)

    End Sub

#End Region


    Friend Sub Modification_BD_Menus_Deroulants_En_Cours(ByVal _modification_en_cours As Boolean)

    End Sub


    Friend Sub Btn_BD_Menus_Deroulants__Editer_Click()

    End Sub

#Region "Menu déroulant Sociétés"

    Friend Sub Creer_Classes_MenuDeroulant_Societe(ByVal _Titre_Prestation As String, _Titre_Table As String, _Nom_Table As String, _Nom_Base As String, _NomColonnes() As String, _NomColonnesAAfficher() As String, ByVal _Classe As Object)

    End Sub

    Friend Sub ImporterExporter_Excel_Societe()

    End Sub


    Private Sub MenuPrive_Societe_Click(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)

    End Sub

    Friend Sub SelectionnerItem_Cmb_BD_Societe_Prestations(ByVal _IndexSel As Integer)

    End Sub

#End Region

    Friend Sub Btn_BD_Menus_Societes__Editer_Click()

    End Sub

    Friend Sub Actualiser_DTGV_BD_Villes()

    End Sub


    Friend Sub Actualiser_DTGV_BD_Labo()
        If FormulaireParam Is Nothing Then Exit Sub
        ' The asbestos and lead laboratory grids are both refreshed here from their two separate
        ' lists.
        FormulaireParam.DTGV_BD_Labo_Amiante.DataSource = New List(Of C_Donnees_Labo_Amiante)(Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante)
        FormulaireParam.DTGV_BD_Labo_Plomb.DataSource = New List(Of C_Donnees_Labo_CREP)(Liste_Donnees_Labo_CREP.Donnees_Labo_CREP)
    End Sub

    Friend Sub Actualiser_DTGV_BD_AppareilsPlomb()
        If FormulaireParam Is Nothing Then Exit Sub
        ' Binds a shallow copy for the same reason as the laboratory grids.
        FormulaireParam.DTGV_BD_Appareils.DataSource = New List(Of C_Donnees_Appareils_CREP)(Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP)
    End Sub

End Module
End Namespace
