' Image category codes. Image_divers is -1, and no member has 0 or 7, so an unset value matches no
' member.
Namespace Virtualisation
#Region "Type de photos_Images"
    Enum C_Croquis_images_Type
        Image_divers = -1
        Image_CREP = 1
        Image_GAZ = 2
        Image_Amiante = 3
        Image_Autre = 4
        Image_ELEC = 5
        Image_General = 6
        Image_PbEau = 8
        Image_Hand = 9
    End Enum
#End Region
End Namespace
