' Example: "Part011Description.exe FOLDER KIND" opens part 011's description frame of KIND on the dossier in
' FOLDER, as the program would once the dossier is open: maison, appartement, immeuble, garage, local, agricole,
' viticole, terrain (the property's PERVAL description, in FOLDER/AdE.db, FOLDER/DDI.db) or crep (the lead
' description, in FOLDER/Base_DB_General.db). The frame shows what the dossier holds; "Valider" ("Enregistrer")
' saves what is changed.
Imports Torlavo.Fonction_Communes
Imports Torlavo.mDescr
Imports Torlavo.Virtualisation

Module Program
    Sub Main(args As String())
        Dim dossier As String = IO.Path.GetFullPath(If(args.Length > 0, args(0), Environment.CurrentDirectory)).TrimEnd("/"c) & "/"
        Dim frames As New Dictionary(Of String, Func(Of Form)) From {
            {"maison", Function() New FramePERVALMaison()}, {"appartement", Function() New FramePERVALAppartment()},
            {"immeuble", Function() New FramePERVALImmeuble()}, {"garage", Function() New FramePERVALGarage()},
            {"local", Function() New FramePERVALLocalA()}, {"agricole", Function() New FramePERVALBienAgricole()},
            {"viticole", Function() New FramePERVALBienViticole()}, {"terrain", Function() New FramePERVALTerrain()},
            {"crep", Function() New FrameDescription_Crep()}}
        Dim genre As String = If(args.Length > 1, args(1), "crep")
        IO.Directory.CreateDirectory(dossier)
        Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Repertoire_racine = dossier
        Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Sous_Repertoire = ""
        Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin.Rep_Absolu_dossier_client = dossier
        Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Client(True)
        Application.Run(frames(genre).Invoke())
    End Sub
End Module
