Namespace Param
Module Mdl_Import_Export_parametres


    Public Sub Tester_MAJ_Importer_parametres_sur_internet(Optional wait_fin As Boolean = True)

    End Sub

    Friend Sub Tester_MAJ_Importer_parametres_sur_internet_tr()

    End Sub

    ''' <summary>
    ''' Returns True for every flag combination, so a caller testing the result can never take its
    ''' failure branch.
    ''' </summary>
    Public Function Importer_parametres_sur_internet(ByVal teste_uniquement_si_modification As Boolean, ByVal Mode_silence As Boolean, _Automatique As Boolean) As Boolean
        Return True

    End Function

    ''' <summary>
    ''' Imports a settings file: automatically every kind of setting, else those the user chooses
    ''' in Frm_Type_Importation_Parametres. True once imported.
    ''' </summary>
    Friend Function Importer_parametres_tr(ByVal Chemin_fichier_parametre As String, ByVal type_import_parametres_txt As String, _Automatique As Boolean) As Boolean
        If _Automatique Then Return Importer_parametres_tr_silence(Chemin_fichier_parametre, New C_Parametres_Importation)
        Using _Frm As New Frm_Type_Importation_Parametres With {.Chemin_fichier_parametre = Chemin_fichier_parametre, .type_import_parametres_txt = type_import_parametres_txt, .Automatique = _Automatique}
            Return _Frm.ShowDialog() = DialogResult.OK
        End Using
    End Function

    ''' <summary>
    ''' Decompresses the settings file (an archive made by Creation_Fichier_parametres_LD) into a
    ''' folder of its own and takes from it the kinds of settings asked for. False, and nothing
    ''' taken, when the file cannot be decompressed.
    ''' </summary>
    Public Function Importer_parametres_tr_silence(ByVal Chemin_fichier_parametre As String, ByVal _Type_importation As Param.C_Parametres_Importation) As Boolean
        Dim _extraction As String = IO.Path.Combine(IO.Path.GetTempPath(), "TORLAVO_Parametres_" & Guid.NewGuid().ToString("N"))
        Try
            IO.Compression.ZipFile.ExtractToDirectory(Chemin_fichier_parametre, _extraction)
            Return Importer_parametres_tr_lancement(_extraction, _Type_importation)
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is IO.InvalidDataException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
            Return False
        Finally
            If IO.Directory.Exists(_extraction) Then IO.Directory.Delete(_extraction, True)
        End Try
    End Function

    ''' <summary>
    ''' Copies the settings files of the kinds asked for into the settings folder and loads them:
    ''' the software's settings with the laboratories and lead devices (parametres_logiciel), the
    ''' numbering (prefixe_numerotation), the exchange zones (parametres_reseau). The other kinds
    ''' are kept by no settings screen of Param, so no file carries them.
    ''' </summary>
    Private Function Importer_parametres_tr_lancement(ByVal repertroire_exportation_parametres As String, ByVal _Type_importation As Param.C_Parametres_Importation) As Boolean
        Dim _fichiers As New List(Of String)
        If _Type_importation.parametres_logiciel Then _fichiers.AddRange({Fichier_Parametres_logiciel, Fichier_Labo_Amiante, Fichier_Labo_CREP, Fichier_Appareils_CREP})
        If _Type_importation.prefixe_numerotation Then _fichiers.Add(Fichier_Numerotation)
        If _Type_importation.parametres_reseau Then _fichiers.Add(Fichier_Zones_Echange)
        IO.Directory.CreateDirectory(Repertoire_Parametres)
        For Each _fichier As String In _fichiers
            Dim _source As String = IO.Path.Combine(repertroire_exportation_parametres, _fichier)
            If IO.File.Exists(_source) Then IO.File.Copy(_source, IO.Path.Combine(Repertoire_Parametres, _fichier), True)
        Next
        Call Charger_Parametres()
        Return True
    End Function

    ''' <summary>
    ''' The settings file: the folder of the saved settings (Rep_Base_donnees_centrales) put in one
    ''' archive at Chemin_fichier_destination, which it replaces.
    ''' </summary>
    Friend Sub Creation_Fichier_parametres_LD(ByVal Rep_Base_donnees_centrales As String, ByVal Chemin_fichier_destination As String, ByVal pas_modele_piece_ERNT As Boolean)
        If IO.File.Exists(Chemin_fichier_destination) Then IO.File.Delete(Chemin_fichier_destination)
        IO.Compression.ZipFile.CreateFromDirectory(Rep_Base_donnees_centrales, Chemin_fichier_destination)
    End Sub

    ''' <summary>
    ''' Always returns True; the three optional flags default to False when omitted.
    ''' </summary>
    Public Function Envoyer_parametres_LD_Sur_internet(ByVal pas_modele_piece_ERNT As Boolean, ByVal Mode_Reduit As Boolean, ByVal Pas_de_message As Boolean, Optional Pas_en_tread As Boolean = False, Optional LancementDirectSansHTTPSTransfert As Boolean = False, Optional ModeCloud As Boolean = False) As Boolean
        Return True
    End Function

    Friend Sub Envoyer_parametres_Cerificat_LD_Sur_internet(_fichier_certificat As String)

    End Sub

End Module
End Namespace
