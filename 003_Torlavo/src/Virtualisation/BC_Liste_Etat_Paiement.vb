' Carries a single name per entry and keeps the entries in one shared list. It follows the same
' create-and-replace pattern as the Etat_Dossier list, without an image or a flag.
Namespace Virtualisation
    Friend Class C_Base_centrale_Etat_Paiement
        Private _Nom As String

        Sub New()

        End Sub

        Sub New(ByVal __Nom As String)
            _Nom = __Nom

        End Sub

        Property Nom As String
            Get
                Return _Nom
            End Get
            Set(ByVal value As String)
                _Nom = value
            End Set
        End Property
    End Class

    Friend Class Liste_C_Base_centrale_Etat_Paiement
        ''' <summary>
        ''' The list starts empty, so Etat_Paiement is not Nothing before the first call to
        ''' Creer_Etat_Paiement. That call replaces it with another empty list.
        ''' </summary>
        Private Shared _Etat_Paiement As New Generic.List(Of C_Base_centrale_Etat_Paiement)
        Public Shared Sub Creer_Etat_Paiement()
            _Etat_Paiement = New List(Of C_Base_centrale_Etat_Paiement)
        End Sub
        Public Shared Property Etat_Paiement As List(Of C_Base_centrale_Etat_Paiement)
            Get
                Return _Etat_Paiement
            End Get
            Set(ByVal value As List(Of C_Base_centrale_Etat_Paiement))
                _Etat_Paiement = value
            End Set
        End Property
    End Class
End Namespace
