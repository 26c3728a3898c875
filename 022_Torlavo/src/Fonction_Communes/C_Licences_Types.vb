' Provides product licence labels as Shared String fields, all filled by one shared constructor
' that runs before the class is first used. The fields are public and writable, so a change made
' anywhere applies to every later reader in the process.
Namespace Torlavo.Fonction_Communes
Public Class C_Licences_Types

    ''' <summary>
    ''' Licences du produit
    ''' </summary>
    ''' <remarks>Toutes les versions du logiciel ont des licences par produit, par produit diag, et une option multi pour chaque produit ou pas</remarks>
    Public Shared Terrain, SuiteDiag, DPE, Handicape, Bateval, Tantieme, DUERP, EDL As String
    Public Shared HotelH, HotelRT, HotelC, HotelVRT, HotelRL, HotelVV, HotelM As String
    Public Shared VPE, VPG, VPL As String
    Public Shared RT2012, RT2012AV, RT2012AP, Clim, LDecent, Infiltro As String
    Public Shared Amiante, AmiEmpou, Dechet, Ascenseur, Assainissement, Carrez, CREP As String
    Public Shared Elec, ERNMT, Gaz, DiagHand, Incendie, PbEau, Pisc, PTZ, Radon, CertifHabilitabilite, SRU, DTG As String
    Public Shared Termites, MdlDevInterne As String


    ''' <summary>
    ''' Assigns every field declared above, so none is Nothing once the class is in use; the runtime
    ''' runs it once, before the first access to any shared member.
    ''' </summary>
    Shared Sub New()

        Terrain = "Terrain"
        SuiteDiag = "Suite Diag"

        'DPE
        DPE = "DPE"

        'Handicapé (anc : Essentiel)
        Handicape = "Bâtiment Handicapé"
        Bateval = "Bateval"
        Tantieme = "Tantieme"
        DUERP = "DUERP"
        EDL = "EDL"

        'Hotel sous-types
        HotelH = "Hotel Hachette"
        HotelRT = "Hotel Rose Tendre"
        HotelC = "Hotel Confluence"
        HotelVRT = "Hotel Vert Rouge Tricolore"
        HotelRL = "Hotel Roy Lumière"
        HotelVV = "Hotel Vert Vigne"
        HotelM = "Hotel Médaillon"

        'VPE
        VPE = "VPE"
        VPG = "VPG"
        VPL = "VPL"

        'RT2012
        RT2012 = "RT2012"
        RT2012AV = "RT2012AV"
        RT2012AP = "RT2012AP"
        Clim = "Clim"
        ' Here and for several diagnostic fields, the label differs from the field name, so code
        ' that matches on text must use the label, not the name.
        LDecent = "LD1919"
        Infiltro = "Infiltrométrie"

        'Syndic
        Amiante = "Amiante"

        'diag UNI
        AmiEmpou = "Amiante Empoussièrement"
        Dechet = "Déchets"
        Ascenseur = "Ascenseur"
        Assainissement = "Assainissement"
        Carrez = "Carrez"
        CREP = "CREP"
        Elec = "Electrique"
        ERNMT = "ERNMT"
        Gaz = "Gaz"
        DiagHand = "Accessibilité"
        Incendie = "Plomb dans Eau"
        PbEau = "Pollution des sols"
        Pisc = "Piscine"
        PTZ = "PTZ"
        Radon = "Radon"
        CertifHabilitabilite = "Certification Occupation Avoisinage"

        'RC PRO
        SRU = "Loi SRU"
        DTG = "DTG"

        Termites = "Termites"

        MdlDevInterne = "Module de Développement Interne"

    End Sub


End Class
End Namespace
