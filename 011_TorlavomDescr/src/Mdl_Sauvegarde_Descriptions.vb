''' <summary>
''' A Public module, so its Public members can be reached from outside this assembly.
''' </summary>
Public Module Mdl_Sauvegarde_Descriptions
	'---------------------------------------------------------------------------------------------
#Region "Description"

    Friend Sub Virtualiser_VDossier_Client_General_Description_General()
    End Sub

#End Region
#Region "Sauvagarde"

    ''' <summary>The parts of the dossier that hold its descriptions: its rooms' and its CREP lines.</summary>
    Friend ReadOnly Parties_Descriptions As String() = {NameOf(Global.Torlavo.Virtualisation.C__Dossier_Client.General_Liste_Desciption_Pieces), NameOf(Global.Torlavo.Virtualisation.C__Dossier_Client.General_Liste_Desciption_CREP)}

    ''' <summary>Writes the dossier's descriptions to the base given (made if missing).</summary>
    Public Sub Sauvegarde_description(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String)
        Global.Torlavo.Virtualisation.C_Base_Dossier.Sauvegarder(Global.Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.VDossier_Client, chemin_base_de_donnee, base_de_donnee, Parties_Descriptions)
    End Sub

#End Region

#Region "chargement de la base de donnée "

#End Region

End Module
