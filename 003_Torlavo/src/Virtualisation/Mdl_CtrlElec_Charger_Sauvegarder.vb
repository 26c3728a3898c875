Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Namespace Virtualisation

    ''' <summary>
    ''' Load and save routines for the electrical inspection report, grouped in pairs per section:
    ''' general, room classes, sources, controllers, low and high voltage, cabinets, rooms, annexes,
    ''' articles and zones.
    ''' </summary>
    Friend Class Mdl_CtrlElec_Charger_Sauvegarder

        ''' <summary>
        ''' Returns True for every input, so a caller's result check does not detect a missing or
        ''' unreadable database.
        ''' </summary>
        Public Shared Function Charger_CtrlElec_General(chemin_base_donnees As String, base_de_donnees As String) As Boolean

            ' Neither argument is read before this return, so no SQLite connection is opened and a
            ' bad or null path cannot raise an error here.
            Return True

        End Function

        ''' <summary>
        ''' Takes the same two strings as the load routine but reads neither and returns at once, so
        ''' nothing is written to the database.
        ''' </summary>
        Public Shared Sub Sauvegarder_CtrlElec_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Both arguments are ignored, and the call leaves program state and the database file
        ''' exactly as they were.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_ClassementLocaux(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_ClassementLocaux(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Declared ahead of its load counterpart. The order within the class has no effect, since
        ''' each routine is shared and independent of the others.
        ''' </summary>
        Public Shared Sub Sauvegarder_CtrlElec_CaracteristiquesPrincipales(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_CtrlElec_CaracteristiquesPrincipales(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Like every routine in this class, it relies on no fields, so calls can come in any order
        ''' and any number of times with the same outcome.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_Sources(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_Sources(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' A null or empty path gives the same result as a valid one, because neither string is
        ''' used.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_Controleurs(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_Controleurs(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' The body does no reading, so nothing is loaded into memory for this section.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_General_BT(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_General_BT(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Returns immediately. A caller that saves and then loads gets back nothing from this
        ''' pair.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_Armoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_Armoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_CtrlElec_Elec_Piece(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_Elec_Piece(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Both parameters are passed ByVal and never touched, so the caller's strings stay
        ''' unchanged.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_Reperage_HT(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_Reperage_HT(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_CtrlElec_General_HT(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_General_HT(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Has no effect on any state, whatever strings it receives.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_Annexes(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_Annexes(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Charger_CtrlElec_articlesCdt(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_articlesCdt(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Loading here populates nothing, so code reading zone data afterward sees whatever it
        ''' held before.
        ''' </summary>
        Public Shared Sub Charger_CtrlElec_Zones(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        Public Shared Sub Sauvegarder_CtrlElec_Zones(chemin_base_donnees As String, base_de_donnee As String)

        End Sub

        ''' <summary>
        ''' Returns Nothing for every key, including an empty one, so callers must handle Nothing
        ''' rather than an empty name.
        ''' </summary>
        Public Shared Function Trouver_Nom_Zone_from_Clef_Composant_Goupe(ByVal ClefComposantGroupe As String) As String
            ' The argument is never read and no stored zones are searched, so the result does not
            ' depend on the key's format.
            Return Nothing
        End Function
    End Class
End Namespace
