/*
 * Declares a flat set of public static string fields and nothing else. None is initialised here,
 * so each holds null until other code assigns it. Because they are static, every assignment is
 * seen process-wide by all readers.
 */
using System.Data.Common;

namespace Torlavo.Fonction_Communes
{
/// <summary>
/// No instance is needed: every member is static, so the class only groups these shared values
/// under one name.
/// </summary>
public class C_Mode_Client
{
	/// <summary>
	/// Like every field below, this is a mutable field rather than a constant, so any code can
	/// overwrite it at any time.
	/// </summary>
	public static string TORLAVO;
	public static string SELNOTRA; 
	public static string VallaLia; 
	public static string MelvaRen; 
	public static string Evvonor;
	public static string ZENVEVAN;
	/// <summary>
	/// The numeric suffix is part of the identifier, so this field is separate storage from
	/// ZENVEVAN above it.
	/// </summary>
	public static string ZENBEVAN_31100;
	public static string ZALNOVO;
	public static string OblaVo;
	public static string AGENDA;
	public static string ALLIED;
	public static string FENTALIA;
	public static string OBRETIX;
	public static string ZALVARA;
	public static string CALLENIX;
	public static string BRIRONIA;
	public static string Belsatia;
	public static string ASE;
	public static string ID6571_BravoNor; // id6571
	public static string ZENTARIO;
	public static string BELVAREX;
	public static string id12292_CYVOLIO; //id12292
	public static string LanriVio;
	public static string LORVETEC;
	public static string BraveNor;
	public static string CALMEVAN;
	public static string VALLALIN;
	public static string MELVIFEN;
	public static string RalsaLin;
	public static string TORVILOR;
	public static string CALNORIO;
	public static string DorbeVan;
	public static string SYDERIO;
	public static string TelnoNex;
	public static string SYRANOR;
	public static string Velterel;
	public static string LORMENEX;
	public static string TallaRix;
	public static string DIADEM;
	public static string DIAG_Precision;
	public static string TELDEZA;
	public static string WELLELIO;
	public static string ID4147_BRABENIA; //Id4147
	/// <summary>
	/// This is separate from ID4147_BRABENIA despite the shared name ending; setting one never
	/// changes the other.
	/// </summary>
	public static string ID9214_BRABENIA;
	public static string DIAGS_CONSEILS;
	public static string WELBELIO;
	public static string BridaBex;
	public static string RENLELIO;
	public static string Wellanex;
	public static string ENERGIE_AUDIT;
	public static string EVRENIA;
	public static string MELMENIA;
	public static string BRINOLOR;
	public static string France_DIAGNOSTICS;
	public static string CALMEVO;
	public static string GLOBAL_EXPERTISE;
	public static string IXRIFEN;
	public static string id9160_RALNETRO;
	public static string SELRITOR;
	public static string Ixvovik;
	public static string GARSATRA;
	public static string ALRODOR;
	public static string PRIVEFEN;
	public static string Tortetro;
	public static string DrasaBex;
	public static string MESURES_ET_CONTROLES;
	public static string ID5817_MESURES_ET_DIAGNOSTIQUES;
	public static string MON_DIAGNOSTIQUEUR;
	public static string Ixratro; // Ixratro
	public static string FenvoTra;
	public static string OMEGA;
	public static string PELMENO;
	public static string TALNELIN_75011;
	public static string SYTETEC;
	public static string SIGMA_EXPERTISES;
	public static string TELROTRO;
	public static string EvdeRix;
	public static string EVNOTO_EXP;
	public static string BELNOTIX;	
	public static string TELDELIO;
	public static string Pyramide_Conseils;
    public static string TorvaRex;
    /// <summary>
    /// Reading any of these fields before assignment yields null, so string operations on them need
    /// a null check unless the caller knows the field was set.
    /// </summary>
    public static string DPE_Validation;


}
}
