' Names a fixed set of element categories as shared strings and converts between those strings and
' integers: a sort rank, a numeric category id, and the reverse of that id. The shared constructor
' fills every field before any shared member is first used, so the functions below compare against
' the assigned labels. Each function matches its input with Select Case against the current field
' values, so matching is on the exact label text. List_Elements_Principaux returns the main
' categories as a new list, with or without the Ponts_Thermiques label.
Option Explicit On
Namespace Virtualisation
Friend Class C_Composants_DPE_Elements
    ''' <summary>
    ''' The fields are shared and writable, so assigning a new value to one of them anywhere changes
    ''' what every function below matches and returns for that category.
    ''' </summary>
    Public Shared Abonnements, Fenetre, Porte, Mur, Ponts_Thermiques, Plafond, Plancher, Chauffage,
        ECSanitaires, Production_energie, Refroidissement, Facture, Autre, Induit, Autres_equipement,
        Ventilation, Eclairage, Occupants, Auxiliaires, Bureautique, Ascenseurs, Tous As String

    ''' <summary>
    ''' Runs once, before the first access to any shared member of the class, so the labels are set
    ''' before any function first reads them.
    ''' </summary>
    Shared Sub New()
        Abonnements = "Bâtiment"
        Fenetre = "Fenêtre"
        Porte = "Porte"
        Mur = "Mur"
        Ponts_Thermiques = "Pont thermique"
        Plafond = "Plafond"
        Plancher = "Plancher"
        Chauffage = "Chauffage"
        ECSanitaires = "ECS"
        Production_energie = "Production d'énergie"
        Refroidissement = "Refroidissement"
        Facture = "Facture"
        Autre = "Autre"
        Induit = "Induit"
        Autres_equipement = "Autres équipements"
        Ventilation = "Ventilation"
        Eclairage = "Eclairage"
        Occupants = "Occupants"
        Auxiliaires = "Auxiliaires"
        Bureautique = "Bureautique"
        Ascenseurs = "Ascenseurs"
        Tous = "Tous"
    End Sub

    ''' <summary>
    ''' Gives a sort rank for a label, spaced in steps of five with 37 and 47 slotted between, so
    ''' Ponts_Thermiques (37) sorts after Plancher (35) and before Chauffage (40). Labels without a
    ''' case, such as Abonnements, Ventilation, Tous or unknown text, all fall to 65 and therefore
    ''' sort last together.
    ''' </summary>
    Public Shared Function Get_Element_trie(_element As String) As Integer
        Select Case _element
            Case C_Composants_DPE_Elements.Fenetre
                Return 15
            Case C_Composants_DPE_Elements.Porte
                Return 20
            Case C_Composants_DPE_Elements.Mur
                Return 25
            Case C_Composants_DPE_Elements.Plafond
                Return 30
            Case C_Composants_DPE_Elements.Plancher
                Return 35
            Case C_Composants_DPE_Elements.Ponts_Thermiques
                Return 37
            Case C_Composants_DPE_Elements.Chauffage
                Return 40
            Case C_Composants_DPE_Elements.ECSanitaires
                Return 45
            Case C_Composants_DPE_Elements.Production_energie
                Return 47
            Case C_Composants_DPE_Elements.Refroidissement
                Return 50
            Case C_Composants_DPE_Elements.Facture
                Return 55
            Case C_Composants_DPE_Elements.Autre
                Return 60
            Case Else
                Return 65
        End Select
    End Function


    ''' <summary>
    ''' The Static local is reset to Nothing and then replaced by a newly built list on each call,
    ''' so no list is shared between calls and a caller may modify the one it receives. With
    ''' _avec_PT the list has 13 labels, otherwise 12; the order puts Plancher before Plafond, the
    ''' reverse of their ranks from Get_Element_trie.
    ''' </summary>
    Public Shared Function List_Elements_Principaux(_avec_PT As Boolean) As List(Of String)
        Static _retour As List(Of String)
        _retour = Nothing


        ' Ponts_Thermiques is inserted right after Mur; both branches otherwise list the same
        ' labels in the same order.
        If _avec_PT Then
            _retour = New List(Of String)({C_Composants_DPE_Elements.Fenetre, C_Composants_DPE_Elements.Porte, C_Composants_DPE_Elements.Mur, C_Composants_DPE_Elements.Ponts_Thermiques, C_Composants_DPE_Elements.Plancher, C_Composants_DPE_Elements.Plafond, _
                C_Composants_DPE_Elements.Abonnements, C_Composants_DPE_Elements.Chauffage, C_Composants_DPE_Elements.ECSanitaires, C_Composants_DPE_Elements.Production_energie, C_Composants_DPE_Elements.Refroidissement, C_Composants_DPE_Elements.Facture, C_Composants_DPE_Elements.Autre})
        Else
            _retour = New List(Of String)({C_Composants_DPE_Elements.Fenetre, C_Composants_DPE_Elements.Porte, C_Composants_DPE_Elements.Mur, C_Composants_DPE_Elements.Plancher, C_Composants_DPE_Elements.Plafond, _
                C_Composants_DPE_Elements.Abonnements, C_Composants_DPE_Elements.Chauffage, C_Composants_DPE_Elements.ECSanitaires, C_Composants_DPE_Elements.Production_energie, C_Composants_DPE_Elements.Refroidissement, C_Composants_DPE_Elements.Facture, C_Composants_DPE_Elements.Autre})
        End If
        Return _retour
    End Function

    ''' <summary>
    ''' Maps each of the 21 labels other than Tous to a distinct id from 1 to 21, for example
    ''' Plafond gives 14; the numbering does not follow the order of the fields. Any other input,
    ''' including Tous or Nothing, returns -1.
    ''' </summary>
    Public Shared Function Get_enum_categorie_descriptif_simplifie_id(_Elements As String) As Integer

        Select Case _Elements
            Case C_Composants_DPE_Elements.Abonnements
                Return 1
            Case C_Composants_DPE_Elements.Porte
                Return 2
            Case C_Composants_DPE_Elements.Refroidissement
                Return 3
            Case C_Composants_DPE_Elements.Mur
                Return 4
            Case C_Composants_DPE_Elements.ECSanitaires
                Return 5
            Case C_Composants_DPE_Elements.Ventilation
                Return 6
            Case C_Composants_DPE_Elements.Fenetre
                Return 7
            Case C_Composants_DPE_Elements.Eclairage
                Return 8
            Case C_Composants_DPE_Elements.Facture
                Return 9
            Case C_Composants_DPE_Elements.Auxiliaires
                Return 10
            Case C_Composants_DPE_Elements.Plancher
                Return 11
            Case C_Composants_DPE_Elements.Occupants
                Return 12
            Case C_Composants_DPE_Elements.Chauffage
                Return 13
            Case C_Composants_DPE_Elements.Plafond
                Return 14
            Case C_Composants_DPE_Elements.Autre
                Return 15
            Case C_Composants_DPE_Elements.Bureautique
                Return 16
            Case C_Composants_DPE_Elements.Ascenseurs
                Return 17
            Case C_Composants_DPE_Elements.Induit
                Return 18
            Case C_Composants_DPE_Elements.Autres_equipement
                Return 19
            Case C_Composants_DPE_Elements.Production_energie
                Return 20
            Case C_Composants_DPE_Elements.Ponts_Thermiques
                Return 21

            Case Else
                ' Stop halts only when a debugger is attached; otherwise execution leaves the
                ' Select and returns -1.
                If System.Diagnostics.Debugger.IsAttached Then Stop
        End Select
        Return -1
    End Function
    ''' <summary>
    ''' Reverses Get_enum_categorie_descriptif_simplifie_id case for case, so for any of the 21
    ''' labels, passing its id back returns the same field value, e.g. 14 gives Plafond. Ids outside
    ''' 1 to 21, including 0 and -1, return Nothing.
    ''' </summary>
    Public Shared Function Get_enum_categorie_descriptif_simplifie_id_Inverse(enum_categorie_descriptif_simplifie_id As Integer) As String

        Select Case enum_categorie_descriptif_simplifie_id
            Case 1
                Return C_Composants_DPE_Elements.Abonnements
            Case 2
                Return C_Composants_DPE_Elements.Porte
            Case 3
                Return C_Composants_DPE_Elements.Refroidissement
            Case 4
                Return C_Composants_DPE_Elements.Mur
            Case 5
                Return C_Composants_DPE_Elements.ECSanitaires
            Case 6
                Return C_Composants_DPE_Elements.Ventilation
            Case 7
                Return C_Composants_DPE_Elements.Fenetre
            Case 8
                Return C_Composants_DPE_Elements.Eclairage
            Case 9
                Return C_Composants_DPE_Elements.Facture
            Case 10
                Return C_Composants_DPE_Elements.Auxiliaires
            Case 11
                Return C_Composants_DPE_Elements.Plancher
            Case 12
                Return C_Composants_DPE_Elements.Occupants
            Case 13
                Return C_Composants_DPE_Elements.Chauffage
            Case 14
                Return C_Composants_DPE_Elements.Plafond
            Case 15
                Return C_Composants_DPE_Elements.Autre
            Case 16
                Return C_Composants_DPE_Elements.Bureautique
            Case 17
                Return C_Composants_DPE_Elements.Ascenseurs
            Case 18
                Return C_Composants_DPE_Elements.Induit
            Case 19
                Return C_Composants_DPE_Elements.Autres_equipement
            Case 20
                Return C_Composants_DPE_Elements.Production_energie
            Case 21
                Return C_Composants_DPE_Elements.Ponts_Thermiques

            Case Else
                If System.Diagnostics.Debugger.IsAttached Then Stop
        End Select
        Return Nothing
    End Function

End Class
End Namespace
