' Holds the settings the program shares across its code. It covers fixed folder-name words, paths
' to tools and client folders, activation and machine request strings, launch arguments, and the
' result of the last connection test. Every setter only stores its value and every getter only
' returns it, with no validation, path joining or persistence. The only logic is the read-only
' property Version_logiciel and the index read in Application_Parametres_lancement_0. Two small
' data classes follow: C_Variables_programme_Proc holds timing figures for one procedure, and
' C_Variables_version describes one software release, which C_Variables_programme exposes through
' Ref_Logiciel. Values stay at their type defaults (Nothing, False, 0) until a caller assigns
' them, except three Boolean flags that start True.
Imports VIBlend.WinForms.DataVisualization.GaugeEntities
Imports Torlavo.Fonction_Communes
Imports RalsaLin.Dao

Namespace Torlavo.Fonction_Communes
''' <summary>
''' Every member is an instance member, so each instance has its own copy of these settings; this
''' file never creates an instance, so code that is meant to share values must pass the same object
''' around.
''' </summary>
Public Class C_Variables_programme
    ''' <summary>
    ''' A plain public field with no property wrapper, so any code holding the instance can
    ''' overwrite it; it is Nothing until assigned.
    ''' </summary>
    Public ClefCryptage As String
    ''' <summary>
    ''' These three public Boolean fields start False and nothing in this class sets them, so they
    ''' only become True when outside code assigns them.
    ''' </summary>
    Public Mode_Logiciel_En_XML_Exclusif As Boolean
    Public XML_sans_chiffres_dans_lignes As Boolean
    Public IS_64_Bits As Boolean

    REM §§§ Certificat
    Public Repertoire_des_modeles_Certificat As String
    REM §§§ Choix du Module Perso
    Public Dossier_Client_Sous_Repertoire_photo_BYPASS As String

    ''' <summary>
    ''' Each Mot_ function returns a fixed literal, so changing one changes the name used everywhere
    ''' it is read. The exact spelling matters, including underscores, spaces and accents left out.
    ''' </summary>
    Public Function Mot_Module_Perso() As String
        Return "Modules_Perso"
    End Function

    Public Function Mot_Modeles_update() As String
        Return "Modeles_update"
    End Function

#Region "global Rep. Temp. Post_HTTPS"

#Region "Temporaire"
    ''' <summary>
    ''' The returned text contains a space, so any path built from it must handle spaces.
    ''' </summary>
    Public Function Mot_Messages_Internet() As String
        Return "Messages Internet"
    End Function

    Public Function Mot_Messages_SMS() As String
        Return "SMS"
    End Function
#End Region

#End Region

    ''' <summary>
    ''' This literal also contains spaces; it differs from Mot_Modele_Parametres_supplementaires,
    ''' which returns "Modele complementaire".
    ''' </summary>
    Public Function Mot_Modele_Piece() As String
        Return "Modele de Piece"
    End Function

    Public Function Mot_Modele_Parametres_supplementaires() As String
        Return "Modele complementaire"
    End Function

    Public Function Mot_Operateurs() As String
        Return "Operateurs"
    End Function

    Public Function Mot_Operateurs_Attestations_PDF() As String
        Return "Operateurs Attestations PDF"
    End Function


    ''' <summary>
    ''' "Modeles sources" and the "Modeles" from Mot_Repertoire_des_modeles are separate names; one
    ''' is not a prefix path of the other.
    ''' </summary>
    Public Function Mot_Repertoire_des_modeles_sources() As String
        Return "Modeles sources"
    End Function

    Public Function Mot_Repertoire_des_modeles() As String
        Return "Modeles"
    End Function


    Public Function Mot_Intercalaires_des_modeles() As String
        Return "Modeles_intercalaires"
    End Function


    ''' <summary>
    ''' Returns "Annexes" with a trailing s, while the property Repertoire_des_modeles_Annexe
    ''' returns "Annexe"; the two give distinct names, so do not use them interchangeably.
    ''' </summary>
    Public Function Mot_Repertoire_des_modeles_Annexes() As String
        Return "Annexes"
    End Function


    ''' <summary>
    ''' Returns the same text as the property Repertoire_des_modeles_Annexe_Attestations_PDF, so
    ''' both must change together to keep callers of either form in agreement.
    ''' </summary>
    Public Function Mot_Repertoire_des_modeles_Annexe_Attestations_PDF() As String
        Return "Annexe Attestations PDF"
    End Function

    ''' <summary>
    ''' Returns whatever is in the public field Dossier_Client_Sous_Repertoire_photo_BYPASS. The
    ''' result is Nothing until that field is set, and it changes as soon as any code writes to the
    ''' field.
    ''' </summary>
    Public Function Dossier_Client_Sous_Repertoire_photo() As String
#Region "BYPASS"
        Return Dossier_Client_Sous_Repertoire_photo_BYPASS
#End Region
    End Function


    ''' <summary>
    ''' These read-only properties work like the Mot_ functions, each returning a fixed literal.
    ''' Having no setter, they cannot be changed at run time.
    ''' </summary>
    Public ReadOnly Property Repertoire_des_Mot_Operateurs_PrSignature As String
        Get
            Return "Operateurs Pr. Signature"
        End Get
    End Property

    Public ReadOnly Property Repertoire_des_modeles_PrSignature As String
        Get
            Return "Modeles Pr. Signature"
        End Get
    End Property

    Public ReadOnly Property Repertoire_des_modeles_PrLogo As String
        Get
            Return "Modeles Pr. Logo"
        End Get
    End Property


    Public ReadOnly Property Repertoire_des_modeles_PrAmiante As String
        Get
            Return "Modeles Pr. Amiante"
        End Get
    End Property

    ''' <summary>
    ''' The property name ends in PrModele, but the text it returns is "Modeles Pr. Pied de page";
    ''' callers get this text.
    ''' </summary>
    Public ReadOnly Property Repertoire_des_modeles_PrModele As String
        Get
            Return "Modeles Pr. Pied de page"
        End Get
    End Property

    Public ReadOnly Property Repertoire_des_modeles_Annexe As String
        Get
            Return "Annexe"
        End Get
    End Property

    Public ReadOnly Property Repertoire_des_modeles_Annexe_Attestations_PDF As String
        Get
            Return "Annexe Attestations PDF"
        End Get
    End Property

    ''' <summary>
    ''' The value is read from Application.ProductVersion on each access, which WinForms takes from
    ''' the running assembly's version attributes, so it changes only when the built assembly does.
    ''' </summary>
    Public ReadOnly Property Version_logiciel As String
        Get
            Return Application.ProductVersion
        End Get
    End Property

    Private _Procedures_sous_surveillance As Hashtable
    ''' <summary>
    ''' The Hashtable is passed by reference, so callers that add or remove entries change the one
    ''' table every holder of this instance sees. It is Nothing until a table is assigned, so a
    ''' caller adding entries first needs one set here.
    ''' </summary>
    Public Property Procedures_sous_surveillance() As Hashtable
        Get
            Return _Procedures_sous_surveillance
        End Get
        Set(ByVal value As Hashtable)
            _Procedures_sous_surveillance = value
        End Set
    End Property


    Private _Ref_Logiciel As C_Variables_version
    ''' <summary>
    ''' Holds a C_Variables_version describing a release; it is Nothing until assigned, so reading
    ''' its members before then throws a NullReferenceException.
    ''' </summary>
    Public Property Ref_Logiciel() As C_Variables_version
        Get
            Return _Ref_Logiciel
        End Get
        Set(ByVal value As C_Variables_version)
            _Ref_Logiciel = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, so a new instance begins with this flag on until a caller sets it False.
    ''' </summary>
    Private _Procedures_sous_surveillance_activee As Boolean = True
    Public Property Procedures_sous_surveillance_activee() As Boolean
        Get
            Return _Procedures_sous_surveillance_activee
        End Get
        Set(ByVal value As Boolean)
            _Procedures_sous_surveillance_activee = value
        End Set
    End Property

    ''' <summary>
    ''' Also starts True by default, unlike the plain Boolean fields at the top of the class, which
    ''' start False.
    ''' </summary>
    Private _Application_Fermerture_rapide As Boolean = True
    Public Property Application_Fermerture_rapide() As Boolean
        Get
            Return _Application_Fermerture_rapide
        End Get
        Set(ByVal value As Boolean)
            _Application_Fermerture_rapide = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer that starts at 0, so 0 is what a caller reads before any client identifier has
    ''' been assigned.
    ''' </summary>
    Private _Dossier_Client_Id As Integer
    Public Property Dossier_Client_Id() As Integer
        Get
            Return _Dossier_Client_Id
        End Get
        Set(ByVal value As Integer)
            _Dossier_Client_Id = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a plain string; this class does not parse or check the XML text it is given.
    ''' </summary>
    Private _Dossier_Client_Annexe_format_xml As String
    Public Property Dossier_Client_Annexe_format_xml() As String
        Get
            Return _Dossier_Client_Annexe_format_xml
        End Get
        Set(ByVal value As String)
            _Dossier_Client_Annexe_format_xml = value
        End Set
    End Property

    Private _Dossier_Client_Titre_du_Dossier As String
    Public Property Dossier_Client_Titre_du_Dossier() As String
        Get
            Return _Dossier_Client_Titre_du_Dossier
        End Get
        Set(ByVal value As String)
            _Dossier_Client_Titre_du_Dossier = value
        End Set
    End Property

    Private _Application_Titre_logiciel As String
    Public Property Application_Titre_logiciel() As String
        Get
            Return _Application_Titre_logiciel
        End Get
        Set(ByVal value As String)
            _Application_Titre_logiciel = value
        End Set
    End Property


    ''' <summary>
    ''' The Demande_ properties are write-then-read text slots; each is Nothing until set, and
    ''' nothing here fills them from the machine itself.
    ''' </summary>
    Private _Demande_ID_CarteMere_txt As String
    Public Property Demande_ID_CarteMere_txt() As String
        Get
            Return _Demande_ID_CarteMere_txt
        End Get
        Set(ByVal value As String)
            _Demande_ID_CarteMere_txt = value
        End Set
    End Property

    Private _Demande_ID_RegEdit_txt As String
    Public Property Demande_ID_RegEdit_txt() As String
        Get
            Return _Demande_ID_RegEdit_txt
        End Get
        Set(ByVal value As String)
            _Demande_ID_RegEdit_txt = value
        End Set
    End Property


    Private _Demande_Version_Windows_txt As String
    Public Property Demande_Version_Windows_txt() As String
        Get
            Return _Demande_Version_Windows_txt
        End Get
        Set(ByVal value As String)
            _Demande_Version_Windows_txt = value
        End Set
    End Property

    Private _Demande_Version_Windows_CPU_txt As String
    Public Property Demande_Version_Windows_CPU_txt() As String
        Get
            Return _Demande_Version_Windows_CPU_txt
        End Get
        Set(ByVal value As String)
            _Demande_Version_Windows_CPU_txt = value
        End Set
    End Property

    Private _Demande_Version_IS_Admin_txt As String
    Public Property Demande_Version_IS_Admin_txt() As String
        Get
            Return _Demande_Version_IS_Admin_txt
        End Get
        Set(ByVal value As String)
            _Demande_Version_IS_Admin_txt = value
        End Set
    End Property

    Private _Demande_Version_Windows_RAM_txt As String
    Public Property Demande_Version_Windows_RAM_txt() As String
        Get
            Return _Demande_Version_Windows_RAM_txt
        End Get
        Set(ByVal value As String)
            _Demande_Version_Windows_RAM_txt = value
        End Set
    End Property

    ''' <summary>
    ''' Despite the dbl in its name, the type is Integer, so it holds whole numbers only, up to
    ''' 2,147,483,647.
    ''' </summary>
    Private _Demande_Version_Windows_RAM_dbl As Integer
    Public Property Demande_Version_Windows_RAM_dbl() As Integer
        Get
            Return _Demande_Version_Windows_RAM_dbl
        End Get
        Set(ByVal value As Integer)
            _Demande_Version_Windows_RAM_dbl = value
        End Set
    End Property

    Private _Demande_activation_txt As String
    Public Property Demande_activation_txt() As String
        Get
            Return _Demande_activation_txt
        End Get
        Set(ByVal value As String)
            _Demande_activation_txt = value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from Demande_activation_txt and Demande_activation_token; the class never derives
    ''' one of these three from another.
    ''' </summary>
    Private _Demande_activation_complete As String
    Public Property Demande_activation_complete() As String
        Get
            Return _Demande_activation_complete
        End Get
        Set(ByVal value As String)
            _Demande_activation_complete = value
        End Set
    End Property


    Private _Demande_activation_token As String
    Public Property Demande_activation_token() As String
        Get
            Return _Demande_activation_token
        End Get
        Set(ByVal value As String)
            _Demande_activation_token = value
        End Set
    End Property


    ''' <summary>
    ''' Folder paths here are stored exactly as given, with no trailing separator added or removed,
    ''' so code that joins them must handle either form.
    ''' </summary>
    Private _Repertoire_Post_HTTPS As String
    Public Property Repertoire_Post_HTTPS() As String
        Get
            Return _Repertoire_Post_HTTPS
        End Get
        Set(ByVal value As String)
            _Repertoire_Post_HTTPS = value
        End Set
    End Property


    Private _Repertoire_Post_HTTPS_Uploads As String
    Public Property Repertoire_Post_HTTPS_Uploads() As String
        Get
            Return _Repertoire_Post_HTTPS_Uploads
        End Get
        Set(ByVal value As String)
            _Repertoire_Post_HTTPS_Uploads = value
        End Set
    End Property

    Private _Repertoire_Post_HTTPS_Temporaires As String
    Public Property Repertoire_Post_HTTPS_Temporaires() As String
        Get
            Return _Repertoire_Post_HTTPS_Temporaires
        End Get
        Set(ByVal value As String)
            _Repertoire_Post_HTTPS_Temporaires = value
        End Set
    End Property


    Private _Type_logiciel As String
    Public Property Type_logiciel() As String
        Get
            Return _Type_logiciel
        End Get
        Set(ByVal value As String)
            _Type_logiciel = value
        End Set
    End Property

    ''' <summary>
    ''' Tool locations are plain strings with no existence check; a wrong path shows up only when
    ''' some caller uses it.
    ''' </summary>
    Private _Repertoire_Ghostscript As String
    Public Property Repertoire_Ghostscript() As String
        Get
            Return _Repertoire_Ghostscript
        End Get
        Set(ByVal value As String)
            _Repertoire_Ghostscript = value
        End Set
    End Property

    Private _Repertoire_7zip_avc_exe As String
    Public Property Repertoire_7zip_avc_exe() As String
        Get
            Return _Repertoire_7zip_avc_exe
        End Get
        Set(ByVal value As String)
            _Repertoire_7zip_avc_exe = value
        End Set
    End Property


    Private _Repertoire_java_pdfsign As String
    Public Property Repertoire_java_pdfsign() As String
        Get
            Return _Repertoire_java_pdfsign
        End Get
        Set(ByVal value As String)
            _Repertoire_java_pdfsign = value
        End Set
    End Property


    Private _Repertoire_pdfsam As String
    Public Property Repertoire_pdfsam() As String
        Get
            Return _Repertoire_pdfsam
        End Get
        Set(ByVal value As String)
            _Repertoire_pdfsam = value
        End Set
    End Property


    Private _Repertoire_Programme_Diag As String
    Public Property Repertoire_Programme_Diag() As String
        Get
            Return _Repertoire_Programme_Diag
        End Get
        Set(ByVal value As String)
            _Repertoire_Programme_Diag = value
        End Set
    End Property




    ''' <summary>
    ''' The client base folder and its transfer copy are independent values; setting one does not
    ''' update the other.
    ''' </summary>
    Private _Repertoire_base_Clients As String
    Public Property Repertoire_base_Clients() As String
        Get
            Return _Repertoire_base_Clients
        End Get
        Set(ByVal value As String)
            _Repertoire_base_Clients = value
        End Set
    End Property

    Private _Repertoire_base_Clients_pour_transfert As String
    Public Property Repertoire_base_Clients_pour_transfert() As String
        Get
            Return _Repertoire_base_Clients_pour_transfert
        End Get
        Set(ByVal value As String)
            _Repertoire_base_Clients_pour_transfert = value
        End Set
    End Property

    Private _Dossier_Client_Repertoire_racine As String
    Public Property Dossier_Client_Repertoire_racine() As String
        Get
            Return _Dossier_Client_Repertoire_racine
        End Get
        Set(ByVal value As String)
            _Dossier_Client_Repertoire_racine = value
        End Set
    End Property


    Private _Dossier_Client_Photos_Ajout As String
    Public Property Dossier_Client_Photos_Ajout() As String
        Get
            Return _Dossier_Client_Photos_Ajout
        End Get
        Set(ByVal value As String)
            _Dossier_Client_Photos_Ajout = value
        End Set
    End Property

    Private _Dossier_Client_Sous_Repertoire As String
    Public Property Dossier_Client_Sous_Repertoire() As String
        Get
            Return _Dossier_Client_Sous_Repertoire
        End Get
        Set(ByVal value As String)
            _Dossier_Client_Sous_Repertoire = value
        End Set
    End Property


    ''' <summary>
    ''' The name implies the value is stored without an extension, but the setter does not strip
    ''' one, so callers must pass it already trimmed.
    ''' </summary>
    Private _Dossier_Client_Nom_du_Fichier_sans_extension As String
    Public Property Dossier_Client_Nom_du_Fichier_sans_extension() As String
        Get
            Return _Dossier_Client_Nom_du_Fichier_sans_extension
        End Get
        Set(ByVal value As String)
            _Dossier_Client_Nom_du_Fichier_sans_extension = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, so a new instance reports temporary mode until a caller turns it off.
    ''' </summary>
    Private _Dossier_Client_Mode_temporaire As Boolean = True
    Public Property Dossier_Client_Mode_temporaire() As Boolean
        Get
            Return _Dossier_Client_Mode_temporaire
        End Get
        Set(ByVal value As Boolean)
            _Dossier_Client_Mode_temporaire = value
        End Set
    End Property

    ''' <summary>
    ''' Couleur du Word.
    ''' </summary>
    Private _Couleur_word

    ''' <summary>
    ''' The getter hands back the array itself, not a copy, so changing an element through it also
    ''' changes what Application_Parametres_lancement_0 returns.
    ''' </summary>
    Private _Application_Parametres_lancement() As String
    Public Property Application_Parametres_lancement() As String()
        Get
            Return _Application_Parametres_lancement
        End Get
        Set(ByVal value() As String)
            _Application_Parametres_lancement = value
        End Set
    End Property
    ''' <summary>
    ''' Reads element 0 directly. If no array has been assigned it throws a NullReferenceException,
    ''' and if the array is empty it throws an IndexOutOfRangeException, so set a non-empty array
    ''' first.
    ''' </summary>
    Public ReadOnly Property Application_Parametres_lancement_0 As String
        Get
            Return _Application_Parametres_lancement(0)
        End Get
    End Property

    ''' <summary>
    ''' Holds a reference to an Icon object; this class neither creates nor disposes it, so whoever
    ''' assigns it manages its lifetime.
    ''' </summary>
    Private _Application_Icone As System.Drawing.Icon
    Public Property Application_Icone() As System.Drawing.Icon
        Get
            Return _Application_Icone
        End Get
        Set(ByVal value As System.Drawing.Icon)
            _Application_Icone = value
        End Set
    End Property


    Private _Application_Parametres_Specifiques As String
    Public Property Application_Parametres_Specifiques() As String
        Get
            Return _Application_Parametres_Specifiques
        End Get
        Set(ByVal value As String)
            _Application_Parametres_Specifiques = value
        End Set
    End Property

    ''' <summary>
    ''' Specific parameters and options are two separate strings; the class does not parse or merge
    ''' either one.
    ''' </summary>
    Private _Application_Parametres_options As String
    Public Property Application_Parametres_options() As String
        Get
            Return _Application_Parametres_options
        End Get
        Set(ByVal value As String)
            _Application_Parametres_options = value
        End Set
    End Property



#Region "Test de connexion SMS"
    ''' <summary>
    ''' A Date defaults to Date.MinValue until assigned, so code comparing against it sees that
    ''' value before the first connection test is recorded.
    ''' </summary>
    Private _Internet_dernier_test_connexion As Date
    Public Property Internet_dernier_test_connexion() As Date
        Get
            Return _Internet_dernier_test_connexion
        End Get
        Set(ByVal value As Date)
            _Internet_dernier_test_connexion = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the text of the last test's response; it stays Nothing until the first result is
    ''' stored and does not move together with the Date above.
    ''' </summary>
    Private _Internet_dernier_test_connexion_Reponse As String
    Public Property Internet_dernier_test_connexion_Reponse() As String
        Get
            Return _Internet_dernier_test_connexion_Reponse
        End Get
        Set(ByVal value As String)
            _Internet_dernier_test_connexion_Reponse = value
        End Set
    End Property
#End Region

End Class


''' <summary>
''' Holds timing figures for one named procedure. It has no methods, so any averaging, minimum or
''' maximum upkeep happens in the calling code.
''' </summary>
Public Class C_Variables_programme_Proc

    Private _Procedure As String
    Public Property Procedure() As String
        Get
            Return _Procedure
        End Get
        Set(ByVal value As String)
            _Procedure = value
        End Set
    End Property

    ''' <summary>
    ''' Held as Double, so a fractional duration is kept as given without rounding.
    ''' </summary>
    Private _Duree As Double
    Public Property Duree() As Double
        Get
            Return _Duree
        End Get
        Set(ByVal value As Double)
            _Duree = value
        End Set
    End Property


    ''' <summary>
    ''' A count stored as a Double, exact for whole numbers up to 2^53; incrementing it by 1 stays
    ''' exact within that range.
    ''' </summary>
    Private _Nb_lancement As Double
    Public Property Nb_lancement() As Double
        Get
            Return _Nb_lancement
        End Get
        Set(ByVal value As Double)
            _Nb_lancement = value
        End Set
    End Property

    ''' <summary>
    ''' The maximum and minimum are independent values; nothing here keeps Durree_min at or below
    ''' Durree_max, and both start at 0.
    ''' </summary>
    Private _Durree_max As Double
    Public Property Durree_max() As Double
        Get
            Return _Durree_max
        End Get
        Set(ByVal value As Double)
            _Durree_max = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, so a caller that keeps the smallest duration by comparison must seed this
    ''' first, or 0 will always win.
    ''' </summary>
    Private _Durree_min As Double
    Public Property Durree_min() As Double
        Get
            Return _Durree_min
        End Get
        Set(ByVal value As Double)
            _Durree_min = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Long, wider than the Double fields above, so it can hold a large integer start
    ''' value such as a tick count without loss.
    ''' </summary>
    Private _Debut_lancement As Long
    Public Property Debut_lancement() As Long
        Get
            Return _Debut_lancement
        End Get
        Set(ByVal value As Long)
            _Debut_lancement = value
        End Set
    End Property
End Class


''' <summary>
''' Describes one software release. An instance is reached through
''' C_Variables_programme.Ref_Logiciel.
''' </summary>
Public Class C_Variables_version

    ''' <summary>
    ''' A Double, so a version written like 2.15 is stored as a binary fraction and exact equality
    ''' tests on it can be unreliable.
    ''' </summary>
    Private _Version As Double
    Public Property Version() As Double
        Get
            Return _Version
        End Get
        Set(ByVal value As Double)
            _Version = value
        End Set
    End Property


    Private _Logiciel As String
    ''' <summary>
    ''' CodeLogiciel stores into _CodeLogiciel, which is declared after it, while Logiciel uses the
    ''' _Logiciel field declared just above. Each property still has its own field, so setting one
    ''' does not touch the other.
    ''' </summary>
    Public Property CodeLogiciel() As String
        Get
            Return _CodeLogiciel
        End Get
        Set(ByVal value As String)
            _CodeLogiciel = value
        End Set
    End Property


    Private _CodeLogiciel As String
    Public Property Logiciel() As String
        Get
            Return _Logiciel
        End Get
        Set(ByVal value As String)
            _Logiciel = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, so no date parsing or format check is applied, and comparing two values
    ''' compares strings, not dates.
    ''' </summary>
    Private _Date_Publication As String
    Public Property Date_Publication() As String
        Get
            Return _Date_Publication
        End Get
        Set(ByVal value As String)
            _Date_Publication = value
        End Set
    End Property

    ''' <summary>
    ''' A plain string; nothing here checks that it names an existing file or ends in .exe.
    ''' </summary>
    Private _NomEXE As String
    Public Property NomEXE() As String
        Get
            Return _NomEXE
        End Get
        Set(ByVal value As String)
            _NomEXE = value
        End Set
    End Property

End Class

End Namespace
