' Supplies the labels for the kinds of recipient attached to a file. The Traduction_Type_DO
' functions read their labels from C_Traduction_Destinataire, while the
' Traduction_Type_Destinataire functions return fixed French text, so the two families can differ
' if the translation class holds another language.
Namespace Virtualisation
    Class Mdl_Traduction_Type_DO_Destinataire
        ''' <summary>
        ''' Maps a code "1" to "5" to Custom1 to Custom5. Any other input, such as "6" or " 1",
        ''' reaches End Function without a Return, so the caller receives Nothing.
        ''' </summary>
        Public Shared Function Conversion_Champs_Type_DO(ByVal Champs_a_convertir As String) As String
            If Champs_a_convertir = "1" Then
                Return C_Traduction_Destinataire.Custom1
            ElseIf Champs_a_convertir = "2" Then
                Return C_Traduction_Destinataire.Custom2
            ElseIf Champs_a_convertir = "3" Then
                Return C_Traduction_Destinataire.Custom3
            ElseIf Champs_a_convertir = "4" Then
                Return C_Traduction_Destinataire.Custom4
            ElseIf Champs_a_convertir = "5" Then
                Return C_Traduction_Destinataire.Custom5
            End If
        End Function
        Public Shared Function Traduction_Type_DO_Apporteur() As String
            Return C_Traduction_Destinataire.Apporteur_Affaire
        End Function
        Public Shared Function Traduction_Type_DO_Locataire() As String
            Return C_Traduction_Destinataire.Locataire
        End Function
        Public Shared Function Traduction_Type_DO_Notaire() As String
            Return C_Traduction_Destinataire.Acheteur_Pres_Notaire
        End Function
        Public Shared Function Traduction_Type_DO_Proprietaire() As String
            Return C_Traduction_Destinataire.Bailleur
        End Function
        Public Shared Function Traduction_Type_DO_Autre() As String
            Return C_Traduction_Destinataire.Autre
        End Function
        ''' <summary>
        ''' These functions return fixed text and do not go through the translation class.
        ''' </summary>
        Public Shared Function Traduction_Type_Destinataire_Proprietaire() As String
            Return "Bailleur"
        End Function
        Public Shared Function Traduction_Type_Destinataire_Notaire() As String
            Return "Acheteur / Présent Notaire"
        End Function
        Public Shared Function Traduction_Type_Destinataire_Agence() As String
            Return "Apporteur Affaire"
        End Function
        Public Shared Function Traduction_Type_Destinataire_DOrdre() As String
            Return "Custom"
        End Function
    End Class
End Namespace
