' Module codes for photos and plans. Members after Amiante are numbered implicitly, so inserting
' one mid-list shifts every later value. Logement_Décent and MdlInterne reset the count
' explicitly.
Namespace Virtualisation
#Region "Param Modules"
    Enum C_Modules_TypesPhotoPlan
        ''' <summary>
        ''' Negative and below _Indefinit (0), so it cannot equal any module code.
        ''' </summary>
        _Description = -2                   'Pour la lecture de la description
        _Indefinit = 0
        Amiante = 1                         'Table Amiante
        Termites
        Loi_Carrez
        Plomb
        PbEau
        Assainissement
        Piscine
        Gaz
        Electricité
        DTG
        DPE
        PTZ
        ERNMT
        CertifHabilitabilite
        Etat_des_lieux
        Ascenseur                           '16
        Radon                               '17
        Incendie
        Handicape
        DPN
        Infiltrométrie                      '21
        Amiante_ApTvx
        Déchets
        Plomb_ApTvx
        Amiante_Emp
        Tantieme                            '26
        Climatisation
        Ctrl_Périod_Gaz
        Risques_Pro
        Ctrl_Périod_Elec                    '30
        DPE_plus
        Ctrl_Périod_Levage
        Hotel
        ''' <summary>
        ''' The explicit 35 skips 34, which no member uses.
        ''' </summary>
        Logement_Décent = 35                '35
        RT2012
        ''' <summary>
        ''' The explicit 38 skips 37; HomeInspection follows as 39 and DevSpe1 as 42.
        ''' </summary>
        MdlInterne = 38
        HomeInspection
        HomeInspection4PT
        HomeInspectionWind
        DevSpe1
        DevSpe2
        DevSpe3
        DevSpe4
        DevSpe5
        DevSpe6
        DevSpe7
        DevSpe8
        DevSpe9
        DevSpe10
        DevSpe11
        DevSpe12
        DevSpe13
        DevSpe14
        DevSpe15
        DevSpe16
        ''' <summary>
        ''' Amiante_Hap is 58 and Amiante_Strategie is 59, so DevSpe17 starts at 60, not 58.
        ''' </summary>
        Amiante_Hap 'add 02/04/25
        Amiante_Strategie 'add 02/04/25
        DevSpe17
        DevSpe18
        DevSpe19
        DevSpe20
        DevSpe21
        DevSpe22
        DevSpe23
        DevSpe24
        Mold
    End Enum

#End Region
End Namespace
