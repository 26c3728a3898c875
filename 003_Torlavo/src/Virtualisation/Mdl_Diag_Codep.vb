' Groups module-level helpers that take a postal code and a country string and work on Windows
' Forms controls passed ByRef. A Friend Point field is shared across the module, and
' Retourne_ville_fonction_CP is overloaded to return a list or to fill combo boxes. The functions
' return Nothing.
Namespace Virtualisation
Module Mdl_Diag_Codep

    ''' <summary>
    ''' Friend field, so any code in the same assembly can read or overwrite this position.
    ''' </summary>
    Friend location_Input_CP_Ville As Point

    Private Sub Recuperer_liste_ville(ByRef _liste_bdd_villes As List(Of C_General_CP),
                                      ByRef liste_villes_Pays As String,
                                      _pays_de_recherche As Fonction_Communes.C_Langues_Logiciel.C_Pays_Logiciel)

    End Sub
    Public Function Retourne_ville_fonction_CP(strCode_Postal As String, strPays As String) As List(Of String)

        Return Nothing
    End Function

    Public Sub DTGV_Villes_Add_TR(ByRef DTGV_Villes As DataGridView, string_to_check As String, strPays As String)

    End Sub

    ''' <summary>
    ''' Overload chosen by its ComboBox arguments; because they are passed ByRef, the method can
    ''' replace the caller's control references.
    ''' </summary>
    Public Sub Retourne_ville_fonction_CP(strCode_Postal As String,
                                                      ByRef combo_ville As ComboBox,
                                                      ByRef combo_pays As ComboBox)

    End Sub

    ''' <summary>
    ''' Returns Nothing, so callers must check the result before using it.
    ''' </summary>
    Public Function Retourner_Pays(_Pays_string As String) As Fonction_Communes.C_Langues_Logiciel.C_Pays_Logiciel

        Return Nothing
    End Function

    Public Sub Remplir_Pays(ByRef _Pays_string As ComboBox)

    End Sub
End Module
End Namespace
