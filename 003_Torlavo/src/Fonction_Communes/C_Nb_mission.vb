' Holds three shared integer values that the shared constructor sets once, before the class is
' first used; any code can overwrite them later.
Namespace Fonction_Communes
Friend Class C_Nb_mission
    'Remplacer S_Nb_mission.dgDynamicSections

    Public Shared Diagnostics As Integer
    Public Shared Expertises As Integer
    Public Shared Plus As Integer

    Shared Sub New()
        Diagnostics = 43 'Diagnostiqueur_dgDynamicSections
        Expertises = 35 'Expert_dgDynamicSections
        Plus = 24 'DocumentSup_dgDynamicSections
    End Sub
End Class
End Namespace
