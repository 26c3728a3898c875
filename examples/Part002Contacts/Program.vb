' Example: "Part002Contacts.exe FOLDER" opens part 002's address book (Open_Frm_Import_Exports_Carnet_Adresse),
' with the clients' base in FOLDER/base/ and the Excel files in FOLDER/excel/, the settings the main program
' would have given it.
Imports Torlavo.Contacts
Imports Torlavo.Fonction_Communes

Module Program
    Sub Main(args As String())
        Dim dossier As String = If(args.Length > 0, args(0), Environment.CurrentDirectory).TrimEnd("/"c) & "/"
        With Mdp_Environnement_Logiciel.Ref_Variables_programme
            .Repertoire_base_Clients = dossier & "base/"
            .Dossier_Client_Repertoire_racine = dossier
            .Dossier_Client_Sous_Repertoire = "excel/"
        End With
        Open_Frm_Import_Exports_Carnet_Adresse(Nothing)
        Application.Run(Application.OpenForms(0))
    End Sub
End Module
