/*
 * Pairs a Reference with a NomType string. The parameterless constructor leaves both null, the
 * two-argument one sets both, and either can be changed later through its property.
 */
namespace Torlavo.Virtualisation
{
    using System.Drawing.Drawing2D;
    using System.Drawing.Printing;
        
    public class C_General_InfoMeteo {
        private string _Reference;
        private string _NomType;

        public C_General_InfoMeteo()
        {
        }

        public C_General_InfoMeteo(string __Reference, string __NomType)
        {
            _Reference = __Reference;
            _NomType = __NomType;
        }

        public string Reference { get { return _Reference; } set { _Reference = value; } }
public string NomType { get { return _NomType; } set { _NomType = value; } }
    }
}
