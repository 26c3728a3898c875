' Names energy sources, plus Tous, as shared string labels assigned once by the shared constructor
' before any shared member is first used; the fields are writable, so code elsewhere can change
' them.
Option Explicit On
Namespace Virtualisation
Friend Class C_Energies
    Public Shared Fioul, Gaz_naturel, GPL, GPL_Butane, GPL_Propane, Euro, Indeterminee, Reseau_chaleur,
        Bois, Bois_Ganules, Electrique, Solaire, Charbon, Biomasse, Tous As String
    Shared Sub New()
        Fioul = "Fioul"
        Gaz_naturel = "Gaz naturel"
        GPL = "GPL"
        GPL_Butane = "GPL Butane"
        GPL_Propane = "GPL Propane"
        Euro = "Euro"
        Indeterminee = "Indeterminée"
        Reseau_chaleur = "Réseau de chaleur"
        Bois = "Bois"
        Bois_Ganules = "Bois granulés"
        Electrique = "Electrique"
        Solaire = "Solaire"
        Charbon = "Charbon"
        Biomasse = "Biomasse"

        Tous = "Tous"
    End Sub

End Class
End Namespace
