' Holds the state shared by the settings window and the routines that load, save and refresh it:
' the open window, the launch options, the exchange zone list, the drop-down menu tables, the
' context menus and the saved flags. Ouvrir_Fenetre_Parametres_logiciel stores its options, loads
' the saved settings, then shows the window modally. Afterwards it clears FormulaireParam, so the
' grid refresh routines do nothing once the window is closed. Ouvrir_Fenetre_Numerotation loads
' the settings itself only when its owner is not the settings window.
Imports System.Windows.Forms
Imports Torlavo.Virtualisation
Imports Torlavo.Formulaire_Communs
Imports Torlavo.Formulaire_Communs.Biblio_Images
Imports Torlavo.Formulaire_Communs.Biblio_Image.V_Biblio_Image
Imports Torlavo.Formulaire_Communs.Mdl_Variables
Imports Torlavo.Formulaire_Communs.V_Communes
Imports Torlavo.Formulaire_Communs.Mdl_Variables_Commun_En_cours
Imports Torlavo.Formulaire_Communs.Mdl_Actions_common_Buttons
Imports Torlavo.Fonction_Communes
Imports TalleFen.Formulaire_Communs.Mdl_Variables_Forms_Communs
Imports TalleFen.Formulaire.Parametres_Généraux.mDL_Variables_Formulaire_General
Imports Handle_Generic_Kernel32
Imports TalleFen.Formulaire_Communs.Mdl_Variables

Namespace Param
Module Mdl_Variables_et_Fonctions

#Region "Flags Formulaire"
    ''' <summary>
    ''' Set only while the settings window is shown and Nothing otherwise; the Actualiser_DTGV_
    ''' routines test it before touching any grid.
    ''' </summary>
    Friend FormulaireParam As FrameParam_Parametres
    Friend Ouvert_DepuisPartieTerrain As Boolean = False
    Friend _Afficher_BD As String = ""
    Friend _OngletASelectionner As String = ""

    ''' <summary>
    ''' Replaced as a whole each time the exchange zones are loaded from their XML file.
    ''' </summary>
    Friend Liste_ZoneEchange As New List(Of C_Donnees_Zones_Echange)

#End Region

#Region "Classes"
    'données propres à l'entreprise détectée et utilisée pour importer dans les bases locales
    'ces données sont obtenus lorsque l'on touche au site de Torlavo web
    Friend Var_Donnees_entreprise_en_cours As C_Donnees_Entreprises

#End Region

#Region "Récup Menus déroulants"

    Friend Collection_Classes_MenuDeroulant As New List(Of C_Classe_MenuDeroulant)
    Friend Collection_Classes_MenuDeroulant_Societe As New List(Of C_Classe_MenuDeroulant)
    'ces données viennent aussi du site web à partir du compte de l'entreprise
#End Region

#Region "Menus déroulants Table et Type"
    Friend Table_EnCoursModif_Menus As String = ""
    Friend Table_EnCoursModif_Menus_Societe As String = ""

    Friend Liste_Menus_Deroulants As Object
    Friend Liste_Menus_Deroulants_Societe As Object
    Friend NomBase_DataDLL_EnCoursModification As String

    Friend Type_EnCours As Type
    Friend Type_EnCours_Societe As Type

#End Region

#Region "Menus Popup"
    Friend MenuPrive As ContextMenuStrip
    Friend MenuPrive_Societe As ContextMenuStrip
    Friend MenuPrive_Produit As ContextMenuStrip
    Friend MenuPrive_Appareil As ContextMenuStrip

    Friend MenuPrive_Labo_Amiante As ContextMenuStrip
    Friend MenuPrive_Labo_Plomb As ContextMenuStrip
#End Region

#Region "Etat de la synchro"
    ''' <summary>
    ''' True means the database matches what was last saved. Enregistrer_Parametres resets the
    ''' laboratory and device flags to True after a successful write.
    ''' </summary>
    Friend Is_BD_Produits_Enregistre As Boolean = True
    Friend Is_BD_Menus_Deroulants_Enregistre As Boolean = True
    Friend Is_BD_Menus_Societe_Enregistre As Boolean = True
    Friend Is_BD_Villes_Enregistre As Boolean = True
    Friend Is_BD_Labo_Enregistre As Boolean = True
    Friend Is_BD_Appareils_Enregistre As Boolean = True

#End Region

#Region "ouvre la fenêtre des Paramètres"

    Friend Structure Details_ComboBox_MenusDeroulants
        Public _Liste_MenuDeroulant As Object
        Public _Type_Classe_MenuDeroulant As Type
        Public _NomBase As String
        Public _Type_Methode_Tri As Type
    End Structure

    ''' <summary>
    ''' Loads the saved settings and shows the settings window over _fenetre_Me, on the tab named
    ''' _Onglet (e.g. "Onglet_Laboratoires") when there is one. Returns True once it is closed.
    ''' </summary>
    Public Function Ouvrir_Fenetre_Parametres_logiciel(ByRef _Ouvert_DepuisPartieTerrain As Boolean, ByVal _Onglet As String, ByVal Afficher_BD As String, ByVal _Is_base_distante As Boolean, ByRef _fenetre_Me As Form) As Boolean
        ' These are set before the window is created, so code that reads them while the window is
        ' built already sees them.
        Ouvert_DepuisPartieTerrain = _Ouvert_DepuisPartieTerrain
        _OngletASelectionner = _Onglet
        _Afficher_BD = Afficher_BD
        ' Loaded before the window exists, so it opens on the saved values.
        Call Charger_Parametres()
        FormulaireParam = New FrameParam_Parametres
        ' ShowDialog does not dispose the form when it closes, so Using disposes it once the
        ' dialog returns.
        Using FormulaireParam
            FormulaireParam.ShowDialog(_fenetre_Me)
        End Using
        ' Cleared so that later refresh calls return early instead of reaching a disposed form.
        FormulaireParam = Nothing
        ' Returns True whatever was done in the window.
        Return True
    End Function

    Public Function Ouvrir_Fenetre_Numerotation(ByRef _fenetre_Me As Form) As Boolean
        ' TypeOf on a Nothing owner is False, so in that case the settings are loaded here.
        Dim _depuis_parametres As Boolean = TypeOf _fenetre_Me Is FrameParam_Parametres
        ' The settings window has loaded the saved settings already.
        If Not _depuis_parametres Then Call Charger_Parametres()
        Using _Frm As New FrameNumerotation(_depuis_parametres)
            _Frm.ShowDialog(_fenetre_Me)
        End Using
        Return True
    End Function

    Friend Function Desactiver_Cloix_URL_LICIELWEB() As Boolean


        Return True
    End Function

    Friend Function Desactiver_Cloix_URL_EXTRANET() As Boolean


        Return True
    End Function

    Friend Function Desactiver_Cloix_Account_EXTRANET() As Boolean


        Return True
    End Function

#End Region

End Module
End Namespace
