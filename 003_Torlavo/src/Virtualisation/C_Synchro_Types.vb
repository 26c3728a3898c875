' Supplies the fixed text labels for synchronisation states (to process, transferred, received,
' sending or receiving, to check or update, failure, conflict and several quarantine reasons)
' through shared functions, so callers store and compare states by calling a function instead of
' repeating literals. Conversion_Int_to_String maps a numeric code given as text onto one of these
' labels.
Imports System.Drawing.Drawing2D
Imports Torlavo.Fonction_Communes
Namespace Virtualisation
Class C_Synchro_Types

    Public Shared Function A_Traiter() As String
        Return "A_Traiter"
    End Function

    ''' <summary>
    ''' Not the same value as Transférés(): it carries the (A_Traiter) prefix and spells Transferés
    ''' with a single accent, so the two states never compare equal.
    ''' </summary>
    Public Shared Function ConsidéréTransférés() As String
        Return "(A_Traiter)_Transferés"
    End Function
    Public Shared Function Transférés() As String
        Return "Transférés"
    End Function
    Public Shared Function Receptionnes() As String
        Return "Receptionnés"
    End Function
    Public Shared Function En_Cours_Envoie() As String
        Return "En-Cours_Envoie"
    End Function
    Public Shared Function En_Cours_de_Reception() As String
        Return "En-Cours_de_Reception"
    End Function
    Public Shared Function A_Verifier() As String
        Return "A_Verifier"
    End Function
    Public Shared Function A_Mettre_a_jour() As String
        Return "A_Mettre_a_Jour"
    End Function
    Public Shared Function Echec() As String
        Return "Echec"
    End Function
    Public Shared Function Conflit() As String
        Return "Conflit"
    End Function
    Public Shared Function Quarentaine_poids() As String
        Return "En_Quarentaine_poids"
    End Function
    Public Shared Function Quarentaine_Banni() As String
        Return "En_Quarentaine_banni"
    End Function
    Public Shared Function Quarentaine_Caracteres() As String
        Return "En_Quarentaine_Caracteres"
    End Function
    Public Shared Function Quarentaine_Doublon() As String
        Return "En_Quarentaine_Doublon"
    End Function

    Public Shared Function Quarentaine_DonwlodErreur() As String
        Return "En_Quarentaine_DownLoadError"
    End Function

    Friend Sub Traduction_FrameAjoutRDV(ByRef _Frm As Frame_Ajout_RDV)


    End Sub

    ''' <summary>
    ''' The text is compared numerically through Visual Basic's implicit conversion, so "0" gives
    ''' the Transférés label while "-1" and every other number give Nothing; text that is not a
    ''' number raises InvalidCastException.
    ''' </summary>
    Public Shared Function Conversion_Int_to_String(Valeur_a_convertir As String) As String
        If Valeur_a_convertir = -1 Then
            Return Nothing
        End If
        If Valeur_a_convertir = 0 Then
            Return Transférés()
        End If
        Return Nothing
    End Function

End Class
End Namespace
