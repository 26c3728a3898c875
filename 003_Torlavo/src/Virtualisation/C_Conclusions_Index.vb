Namespace Virtualisation
    ''' <summary>
    ''' Sort keys for report conclusions. Every field holds a distinct value, and 1 to 4 and 20 are
    ''' not assigned here, so a new conclusion can take one of those without colliding. These are
    ''' Shared fields, not Const, and can be changed at run time.
    ''' </summary>
    Class C_Conclusions_Index
        ' Variable de tri

        '0 Parasites
        Public Shared Parasites As Integer = 0

        '5 Carrez (dans SS)
        Public Shared Carrez As Integer = 5

        ' 6 Amiante (seul et Dans SS)
        Public Shared Amiante As Integer = 6

        ' 7 Termites (seul)
        Public Shared Termites As Integer = 7

        ' 8 DPE (seul)
        Public Shared DPE As Integer = 8

        ' 9 CREP (seul et Dans Ventes)
        Public Shared CREP As Integer = 9

        ' 10 Gaz 
        Public Shared Gaz As Integer = 10

        ' 11 PTZ (seul)
        Public Shared PTZ As Integer = 11

        ' 12 Risques Naturels (seul ou ds SS)
        Public Shared ERNT As Integer = 12

        ' 13 Assuinissement
        Public Shared Ass As Integer = 13

        ' 14 Piscine
        Public Shared Pisc As Integer = 14

        ' 15 DTG
        Public Shared DTG As Integer = 15

        ' 16 Radon
        Public Shared Radon As Integer = 16

        ' 17 Ascenseur
        Public Shared Asc As Integer = 17

        ' 18 Electricité
        Public Shared Elec As Integer = 18

        '19 Certif hab
        Public Shared CertifHabilitabilite As Integer = 19

        '21 EDL
        Public Shared EDL As Integer = 21

        '22 Incendie
        Public Shared Incendie As Integer = 22
        '23 Han_Diag
        Public Shared Han_Diag As Integer = 23
        '24 Plomb_Eau
        Public Shared PbEau As Integer = 24

    End Class
End Namespace
