''' <summary>
''' The other frames of a dossier's description (rooms, changes, buildings, lead measures, the
''' lead changes, the social-housing form). Only their names are used, by the translation routines
''' of Mdl_Traduction.
''' </summary>
Friend Class FrameDescription
    Inherits Form
End Class

Friend Class FrameDescription_Modifications
    Inherits Form
End Class

Friend Class FrameDescription_Batiments
    Inherits Form
End Class

Friend Class FrameDescription_CrepMesure
    Inherits Form
End Class

Friend Class Frm_Modification_CREP
    Inherits Form
End Class

Friend Class FrameOPH
    Inherits Form
End Class
