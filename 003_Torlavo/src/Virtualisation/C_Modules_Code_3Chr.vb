' Virtualisation
Namespace Virtualisation
    ''' <summary>
    ''' Three-character codes, one per inspection module. They are Shared fields, not Const, so any
    ''' code can reassign them at run time.
    ''' </summary>
    Class C_Modules_Code_3Chr
        Public Shared DPE As String = ("DPE") ' DPE seul
        ''' <summary>
        ''' The field is named Loi but holds "Lot". Match on the value, not the name.
        ''' </summary>
        Public Shared Loi As String = ("Lot") ' Loi Boutin
        Public Shared Gaz As String = ("Gaz") ' Gaz
        Public Shared Plo As String = ("Plo") ' Plomb
        Public Shared PbT As String = ("PbT") ' Plomb DDT
        Public Shared Ami As String = ("Ami") ' Amiante
        Public Shared HAP As String = ("HAP") ' HAP
        Public Shared Ami_Strategie As String = ("Stg") ' Amiante Stratégie Générale
        Public Shared Ami_A As String = ("AmA") ' Amiante Stratégie A
        Public Shared Ami_AB As String = ("AmC") ' Amiante Stratégie A / B
        Public Shared AmT As String = ("AmT") ' Amiante Suite Diag
        Public Shared AmE As String = ("AmE") ' Amiante Empoussierement
        Public Shared AmH As String = ("AmH") ' Amiante Aléa Hygrothermique
        Public Shared Ele As String = ("Ele") ' Elec (seul)
        Public Shared Ter As String = ("Ter") ' Termites (seul)
        Public Shared Ass As String = ("Ass") ' Assainissement
        Public Shared Pis As String = ("Pis") ' Piscine
        Public Shared ERN As String = ("ERN") ' Risques Naturels (seul ou ds SS) - ERNT
        Public Shared Asc As String = ("Asc") ' Ascenseur
        Public Shared PTZ As String = ("PTZ") ' PTZ
        Public Shared SRU As String = ("SRU") ' SRU
        Public Shared Rob As String = ("Rob") ' Robien
        Public Shared Eta As String = ("Eta") ' Etat de réception
        Public Shared Rad As String = ("Rad") ' Radon
        Public Shared Inc As String = ("Inc") ' Incendie
        Public Shared Han As String = ("Han") ' Handicape
        Public Shared PbE As String = ("PbE") ' Plomb dans l'eau
        Public Shared Tan As String = ("Tan") ' Tantieme
        Public Shared Ris As String = ("Ris") ' Risques Professionnels
        Public Shared Cli As String = ("Cli") ' Climatisation
        Public Shared CTE As String = ("CTE") ' Contrôle Elec
        Public Shared CTG As String = ("CTG") ' Contrôle Gaz
        Public Shared CTL As String = ("CTL") ' Contrôle Levage
        Public Shared Log As String = ("Log") ' Logement Décent
        Public Shared Hot As String = ("Hot") ' Hotel
        Public Shared DPN As String = ("DPN") ' DPN
        Public Shared Inf As String = ("Inf") ' Infiltro
        Public Shared Dch As String = ("Dch") ' Déchet
        Public Shared Mit As String = ("Mit") ' Mitoyenneté
        Public Shared HomInp As String = ("HOI") ' Torlavo Home Inspection
        ''' <summary>
        ''' "HAN" differs from Han's "Han" only by letter case. VB's "=" compares binary by default,
        ''' so they stay distinct, but a case-insensitive comparison (Option Compare Text, ToUpper)
        ''' would merge them.
        ''' </summary>
        Public Shared HomInp_4PT As String = ("HAN") ' Torlavo Home Inspection - 4 Points
        Public Shared HomInp_Wind As String = ("HON") ' Torlavo Home Inspection - 4 Points
        Public Shared HomInp_Mold As String = ("HOM") ' Torlavo Home Inspection - 4 Points
        ''' <summary>
        ''' The stored value is "Dsi", with a lower-case s unlike the field name DSi.
        ''' </summary>
        Public Shared DSi As String = ("Dsi") ' Torlavo Home Inspection - 4 Points
    End Class
End Namespace
