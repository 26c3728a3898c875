' The resources of 025's forms (Frm_Amiante_Synchro's menu images): each picture is a blank placeholder.
Namespace My.Resources
Friend Module Resources
    Friend ReadOnly Property Logo_Lic_Ico_96_Nouv() As System.Drawing.Bitmap
        Get
            Return New System.Drawing.Bitmap(16, 16)
        End Get
    End Property
    Friend ReadOnly Property exit1() As System.Drawing.Bitmap
        Get
            Return New System.Drawing.Bitmap(16, 16)
        End Get
    End Property
    Friend ReadOnly Property Logo_in_Cloud() As System.Drawing.Bitmap
        Get
            Return New System.Drawing.Bitmap(16, 16)
        End Get
    End Property
End Module
End Namespace
