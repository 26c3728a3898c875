/*
 * Holds the identifiers and the start and end date and time of one sequence, all as plain strings
 * behind pass-through properties, storing each value exactly as assigned with no parsing or
 * checking.
 */
namespace Torlavo.Virtualisation;

public class C_Z_Amiante_EmpoussStatique_Prelevement_Sequence
{
    private string _id_classement_champs;

    private string _ClefComposantPrvlt;

    private string _ClefComposantSequence;

    /// <summary>
    /// Date and time are kept in separate strings, and nothing here parses or combines them, so
    /// their format is whatever the assigner supplied.
    /// </summary>
    private string _DateDebut;

    private string _HeureDebut;

    private string _DateFin;

    private string _HeureFin;

    /// <summary>
    /// Like every setter here, this stores the value as given, including null or empty strings.
    /// </summary>
    public string id_classement_champs
    {
        get
        {
            return _id_classement_champs;
        }
        set
        {
            _id_classement_champs = value;
        }
    }

    /// <summary>
    /// Leaves every field null until its property is set, so readers must expect null for any
    /// unassigned value.
    /// </summary>
    public C_Z_Amiante_EmpoussStatique_Prelevement_Sequence()
    {
    }

    public string ClefComposantSequence
    {
        get
        {
            return _ClefComposantSequence;
        }
        set
        {
            _ClefComposantSequence = value;
        }
    }

    public string ClefComposantPrvlt
    {
        get
        {
            return _ClefComposantPrvlt;
        }
        set
        {
            _ClefComposantPrvlt = value;
        }
    }

    public string DateDebut
    {
        get
        {
            return _DateDebut;
        }
        set
        {
            _DateDebut = value;
        }
    }

    public string HeureDebut
    {
        get
        {
            return _HeureDebut;
        }
        set
        {
            _HeureDebut = value;
        }
    }

    /// <summary>
    /// End values are not compared with start values here, so an end earlier than the start is
    /// stored unchanged.
    /// </summary>
    public string DateFin
    {
        get
        {
            return _DateFin;
        }
        set
        {
            _DateFin = value;
        }
    }

    public string HeureFin
    {
        get
        {
            return _HeureFin;
        }
        set
        {
            _HeureFin = value;
        }
    }
}
