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

    Public Sub Sauvegarde_description(ByVal chemin_base_de_donnee As String, ByVal base_de_donnee As String)
    End Sub

#End Region

#Region "chargement de la base de donnée "

#End Region

End Module
