Namespace Virtualisation
    ' Names & licences Conclusions Correspondant avec module
    Class C_Missions_Licences
        ' VARIABLES
        ' Pour chaque Tableau, sa combinaison de licence pour fraeMission
        '------------------------------------------------------------------------------------
        '1/ MODULES GENERAUX DIAG
        '------------------------------------------------------------------------------------
        Public Shared A_Modules_Generaux() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Terrain}
        '------------------------------------------------------------------------------------
        '2/ PLANS
        '------------------------------------------------------------------------------------
        Public Shared FramePlans() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Terrain}
        '------------------------------------------------------------------------------------
        '3/ DPE
        Public Shared FrameDPE() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.DPE}
        '------------------------------------------------------------------------------------
        '4/ DPE EVALUATION
        Public Shared FrameDPE_Evaluation() As String = {Torlavo.Fonction_Communes.C_Licences_Types.Bateval}

        '------------------------------------------------------------------------------------
        '5/ CARREZ
        Public Shared FrameCarrez() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Carrez}
        '------------------------------------------------------------------------------------
        '6/ GAZ
        Public Shared FrameGaz() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Gaz}
        '------------------------------------------------------------------------------------
        '7/ CREP
        Public Shared FrameCREP() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.CREP}
        '------------------------------------------------------------------------------------
        '8/Amiante
        Public Shared FrameAmi() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Amiante}

        ' Ajout module Empoussierement
        Public Shared FrameAmi_Empoussierement() As String = {Torlavo.Fonction_Communes.C_Licences_Types.AmiEmpou}
        '------------------------------------------------------------------------------------
        '9/ Elec
        Public Shared FrameElec() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                       Torlavo.Fonction_Communes.C_Licences_Types.Elec}
        '------------------------------------------------------------------------------------
        '10/ Termites
        Public Shared FrameTermites() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Termites}
        '------------------------------------------------------------------------------------
        '11/ Assainissement
        Public Shared FrameAss() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Assainissement}
        '------------------------------------------------------------------------------------
        '12/ Piscine
        Public Shared FramePisc() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                     Torlavo.Fonction_Communes.C_Licences_Types.Pisc}
        '------------------------------------------------------------------------------------
        '13/ ERNMT - Risques Naturels
        Public Shared FrameERNT() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.ERNMT}
        '------------------------------------------------------------------------------------
        '14/ Ascenseur
        Public Shared FrameAsc() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                     Torlavo.Fonction_Communes.C_Licences_Types.Ascenseur}
        '------------------------------------------------------------------------------------
        '15/ PTZ
        Public Shared FramePTZ() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                     Torlavo.Fonction_Communes.C_Licences_Types.PTZ}
        '------------------------------------------------------------------------------------
        '16/ SRU + DTG
        Public Shared FrameSRU() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.SRU,
                                      Torlavo.Fonction_Communes.C_Licences_Types.DTG}
        '------------------------------------------------------------------------------------
        '19/ CERTIFICATION HABILITABILITE
        Public Shared FrameHabitabilite() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                               Torlavo.Fonction_Communes.C_Licences_Types.CertifHabilitabilite}
        '------------------------------------------------------------------------------------
        '20/ EDL
        Public Shared FrameEDL() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                          Torlavo.Fonction_Communes.C_Licences_Types.EDL}
        '------------------------------------------------------------------------------------
        '22/ Risque Radon
        Public Shared FrameRadon() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                          Torlavo.Fonction_Communes.C_Licences_Types.Radon}
        '------------------------------------------------------------------------------------
        '23/ risque Incendie
        Public Shared FrameIncendie() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                         Torlavo.Fonction_Communes.C_Licences_Types.Incendie}
        '------------------------------------------------------------------------------------
        '24/ risque Handicape
        Public Shared FrameHan() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                      Torlavo.Fonction_Communes.C_Licences_Types.Handicape,
                                      Torlavo.Fonction_Communes.C_Licences_Types.DiagHand}
        '------------------------------------------------------------------------------------
        '25/ Plomb Eau
        Public Shared FramePbEau() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                         Torlavo.Fonction_Communes.C_Licences_Types.PbEau}
        '------------------------------------------------------------------------------------
        '26/ RT2012
        ' FrameRT2012avTvx
        Public Shared FrameRT2012avTvx() As String = {Torlavo.Fonction_Communes.C_Licences_Types.RT2012AV,
                                                      Torlavo.Fonction_Communes.C_Licences_Types.RT2012}

        ' FrameRT2012apTvx
        Public Shared FrameRT2012apTvx() As String = {Torlavo.Fonction_Communes.C_Licences_Types.RT2012AP,
                                                      Torlavo.Fonction_Communes.C_Licences_Types.RT2012}
        '------------------------------------------------------------------------------------
        '27/ Infiltrometrie
        Public Shared FrameInfiltrometrie() As String = {Torlavo.Fonction_Communes.C_Licences_Types.Infiltro}
        '------------------------------------------------------------------------------------
        '28/ Handicape expertise
        Public Shared FrameHandicape_Exp() As String = {Torlavo.Fonction_Communes.C_Licences_Types.Handicape}

        '------------------------------------------------------------------------------------
        '29/ Tantiemes
        Public Shared FrameTantiemes() As String = {Torlavo.Fonction_Communes.C_Licences_Types.Tantieme}
        '------------------------------------------------------------------------------------
        '30/ Risques pro
        Public Shared FrameRisques_pro() As String = {Torlavo.Fonction_Communes.C_Licences_Types.DUERP}
        '------------------------------------------------------------------------------------
        '31/ Climatisation
        Public Shared FrameClimatisation() As String = {Torlavo.Fonction_Communes.C_Licences_Types.Clim}
        '------------------------------------------------------------------------------------
        '32/ Controle elec
        Public Shared FrameCtrlElec() As String = {Torlavo.Fonction_Communes.C_Licences_Types.VPE}
        '------------------------------------------------------------------------------------
        '33/ Controle gaz
        Public Shared FrameCtrlGaz() As String = {Torlavo.Fonction_Communes.C_Licences_Types.VPG}
        '------------------------------------------------------------------------------------
        '33/ Controle Levage
        Public Shared FrameCtrlLevage() As String = {Torlavo.Fonction_Communes.C_Licences_Types.VPL}
        '------------------------------------------------------------------------------------
        '34/ Logement décent & Controle Electricité Loges
        Public Shared FrameLogement_Decent() As String = {Torlavo.Fonction_Communes.C_Licences_Types.LDecent}
        ''' <summary>
        ''' This array sits under the section 34 header but belongs to the waste screen. Like the
        ''' sections from 27 on, it holds a single licence with no SuiteDiag entry, so SuiteDiag is
        ''' not among the licences listed for this screen.
        ''' </summary>
        Public Shared FrameDechet() As String = {Torlavo.Fonction_Communes.C_Licences_Types.Dechet}
        '------------------------------------------------------------------------------------
        '35/ Hotel
        Public Shared FrameHotel_C() As String = {Torlavo.Fonction_Communes.C_Licences_Types.HotelC}
        ''' <summary>
        ''' Each hotel category has its own one-licence array, so a licence listed for one category
        ''' appears in no other category's array. A new category gets a new array of its own beside
        ''' these. The arrays are Shared and not ReadOnly, so both the field and its elements can be
        ''' replaced at run time.
        ''' </summary>
        Public Shared FrameHotel_H() As String = {Torlavo.Fonction_Communes.C_Licences_Types.HotelH}
        ''' <summary>
        ''' FrameHotel_M has exactly one element, so index 0 is its only valid index, and SuiteDiag
        ''' is not among its licences, unlike the two-entry arrays earlier in the class that open
        ''' with SuiteDiag.
        ''' </summary>
        Public Shared FrameHotel_M() As String = {Torlavo.Fonction_Communes.C_Licences_Types.HotelM}
        ''' <summary>
        ''' The array literals for FrameHotel_RL and the other hotel fields are evaluated during the
        ''' class's shared initialisation, in declaration order, so each field already holds its
        ''' array before any code can read it.
        ''' </summary>
        Public Shared FrameHotel_RL() As String = {Torlavo.Fonction_Communes.C_Licences_Types.HotelRL}
        ''' <summary>
        ''' Each hotel field gets its own array from a separate literal, so replacing the element in
        ''' FrameHotel_RT leaves the other hotel arrays unchanged.
        ''' </summary>
        Public Shared FrameHotel_RT() As String = {Torlavo.Fonction_Communes.C_Licences_Types.HotelRT}
        ''' <summary>
        ''' FrameHotel_VRT and FrameHotel_RT are separate arrays holding different constants,
        ''' HotelVRT and HotelRT, even though their names share a suffix.
        ''' </summary>
        Public Shared FrameHotel_VRT() As String = {Torlavo.Fonction_Communes.C_Licences_Types.HotelVRT}
        ''' <summary>
        ''' FrameHotel_VV is the last single-licence hotel array. FrameDevInterneClient, which
        ''' follows, goes back to the two-entry form with SuiteDiag as its first element.
        ''' </summary>
        Public Shared FrameHotel_VV() As String = {Torlavo.Fonction_Communes.C_Licences_Types.HotelVV}
        '------------------------------------------------------------------------------------
        '38/ Dev interne
        Public Shared FrameDevInterneClient() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                                 Torlavo.Fonction_Communes.C_Licences_Types.MdlDevInterne}
        '------------------------------------------------------------------------------------
        '39/ Home Inspection
        Public Shared FrameHomeInspection() As String = {Torlavo.Fonction_Communes.C_Licences_Types.SuiteDiag,
                                                 Torlavo.Fonction_Communes.C_Licences_Types.Terrain}
    End Class

End Namespace
