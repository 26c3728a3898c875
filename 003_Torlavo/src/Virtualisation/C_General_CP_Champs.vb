' The fields of a postal code / town entry that 016's readers fill (Liste_General_CP_FR: the town's
' climate and census data; Mdl_Diag_Codep: a row of the town base) and that Classe.vb's
' C_General_CP does not hold.
Namespace Virtualisation
Partial Public Class C_General_CP
    Public Property Champ As String
    Public Property Nom As String
    Public Property idCommune As String
    Public Property nomCommune As String
    Public Property codePostal As String
    Public Property pays As String
    Public Property coordonnees As New C_Coordonnees
    Public Property surface As Double
    Public Property PopUlobby As String
    Public Property departement As String
    Public Property arrondissement As String
    Public Property commune_rattachee As String
    Public Property altitude_maximal As String
    Public Property altitude_disponible As String
    Public Property zclim_rt2012 As String
    Public Property iclim_tv As String
    Public Property edi_iva_cp As String
    Public Property str_iclim_tv As String
    Public Property ean_nor As String
    Public Property ean_aut As String
    Public Property ean_supp As String
    Public Property HH_hiverJ_maisonInt_maisonBasse_appInt_appBas As String
    Public Property DH_hiverJ_maisonInt_maisonBasse_appInt_appBas As String
    Public Property Cdeg_ref_hive_maisonInt_maisonBasse_appInt_appBas As String
    Public Property Tbase As Double
    Public Property tbase_hsr_thr_e949 As Double
    Public Property tbase_hr_thr_e949 As Double
    Public Property Tbase1 As Double
    Public Property Tbase2 As Double
    Public Property Tbase3 As Double
    Public Property Text As Double
    Public Property ValeurCirconeBH As String
    Public Property ValeurCirconeH As String
    Public Property ValeurCirconeMH As String
    Public Property ValeurCirconeMT As String
    Public Property ValeurCirconeT As String
End Class

''' <summary>The place of a town, as the town base gives it (degrees, minutes, seconds).</summary>
Public Class C_Coordonnees
    Public Property Coordonnees_GMS As String
End Class
End Namespace
