' Collects frame names as public shared String fields, one per module, so any code in the assembly
' can read or overwrite them and every reader sees the same value. None of them has an
' initializer, so each one is Nothing until something assigns it.
Namespace Virtualisation
Class C_Modules_Nom_Frames_Disponibles
    Public Shared FrameGene As String
    Public Shared FramePlans As String
    Public Shared FramePhotos As String
    Public Shared FrameDescription As String
    Public Shared FrameIntervenant As String
    ''' <summary>
    ''' Several related names sit side by side as distinct fields, such as the DPE, DPE2020 and DPEG
    ''' families. Each one must be assigned and read on its own, since nothing here links them.
    ''' </summary>
    Public Shared FrameDPE As String
    Public Shared FrameDPE2020 As String
    Public Shared FrameDPEG As String
    Public Shared FrameDPE_Evaluation As String
    Public Shared FrameDPE2020_Evaluation As String
    Public Shared FrameDPE_Evaluation_Data As String
    Public Shared FrameCarrez As String
    Public Shared FrameGaz As String
    Public Shared FrameCREP As String
    Public Shared FrameCREP_APTVX As String
    ''' <summary>
    ''' The FrameAmi prefix covers eight fields, so a caller must pick the exact one; a value set on
    ''' one field is not reflected in the others.
    ''' </summary>
    Public Shared FrameAmi As String
    Public Shared FrameAmi_V2 As String
    Public Shared FrameAmi_AvTvx As String
    Public Shared FrameAmi_CtrlP As String
    Public Shared FrameAmi_APTVX As String
    Public Shared FrameAmi_Strategie As String
    Public Shared FrameAmi_HAP As String
    Public Shared FrameAmi_Empoussierement As String
    Public Shared FrameDechet As String
    Public Shared FrameElec As String
    Public Shared FrameTermites As String
    Public Shared FrameAss As String
    Public Shared FramePisc As String
    Public Shared FrameERNT As String
    Public Shared FrameAsc As String
    Public Shared FramePTZ As String
    Public Shared FrameSRU As String
    Public Shared FrameHabitabilite As String
    Public Shared FrameEDL As String
    Public Shared FrameRadon As String
    Public Shared FrameIncendie As String
    Public Shared FrameHan As String
    Public Shared FramePbEau As String
    Public Shared FrameRT2012avTvx As String
    Public Shared FrameRT2012apTvx As String
    Public Shared FrameHandicape_Exp As String
    Public Shared FrameTantiemes As String
    Public Shared FrameRisques_pro As String
    Public Shared FrameClimatisation As String
    Public Shared FrameCtrlElec As String
    Public Shared FrameCtrlGaz As String
    Public Shared FrameCtrlLevage As String
    Public Shared FrameLogement_Decent As String
    ''' <summary>
    ''' The seven FrameHotel_ fields differ only by their suffix, so a wrong suffix selects a
    ''' different and possibly unassigned name.
    ''' </summary>
    Public Shared FrameHotel_C As String
    Public Shared FrameHotel_H As String
    Public Shared FrameHotel_M As String
    Public Shared FrameHotel_RL As String
    Public Shared FrameHotel_RT As String
    Public Shared FrameHotel_VRT As String
    Public Shared FrameHotel_VV As String
    Public Shared FramePerformanceNumerique As String
    Public Shared FrameInfiltrometrie As String
    Public Shared FrameDevInterneClient As String
    Public Shared FrameHomeInspection As String
    Public Shared FrameHomeInspection_4PT As String
    Public Shared FrameHomeInspection_Wind As String
    Public Shared FrameMold As String
    Public Shared FramePlus As String

End Class
End Namespace
