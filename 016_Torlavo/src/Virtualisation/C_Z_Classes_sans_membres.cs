namespace Torlavo.Virtualisation
{
    // Records of a dossier, each named only as the type of a field or
    // property of C__Dossier_Client (and 024's copy), of a parameter in 007 and 014 for
    // C_Z_Amiante_prelevement, and of Mdl_Termites_Chargement_Sauvegarde's result for
    // C_Z_Parasitaire_Module. No file reads or sets a member of them, so they hold none.

    /// <summary>An asbestos sample.</summary>
    public class C_Z_Amiante_prelevement { }

    /// <summary>An asbestos element that could not be seen.</summary>
    public class C_Z_Amiante_non_vu { }

    /// <summary>Asbestos works.</summary>
    public class C_Z_Amiante_Travaux { }

    /// <summary>A termite (parasites) finding.</summary>
    public class C_Z_Parasitaire_Module { }

    /// <summary>A part not seen in the termite (parasites) survey.</summary>
    public class C_Z_Parasitaire_Non_vu { }

    /// <summary>The lead-in-water check, general part.</summary>
    public class C_Z_PbEau_General { }

    /// <summary>A lead-in-water sampling point.</summary>
    public class C_Z_PbEau_Reperage { }

    /// <summary>The classification of the premises of an electrical inspection.</summary>
    public class C_Z_Control_Elec_ClassementLocaux { }

    /// <summary>The DPE 2020, general part.</summary>
    public class C_Z_DPE_2020_General { }

    /// <summary>The DPE 2020's scenario of works.</summary>
    public class C_Z_DPE_2020_Senario_Details { }

    /// <summary>The general part of a holiday-village (VV) hotel classification.</summary>
    public class C_Z_Hotel_VV_General { }
}
