/*
 * Holds three string values, set either all at once through the three-argument constructor or one
 * by one through the properties; the parameterless constructor leaves all three null.
 */
using System;
using MySql.Data.MySqlClient;
using Torlavo.CommonTorlavo;

namespace Torlavo.Virtualisation
{
    public class C_Ctrl_Gaz_Base_Recomandation
    {

        string _ref, _index, _resume;

        public C_Ctrl_Gaz_Base_Recomandation() { }
        public C_Ctrl_Gaz_Base_Recomandation(string __ref, string __index, string __resume)
        {
            _ref = __ref;
            _index = __index;
            _resume = __resume;
        }

        public string @ref { get => _ref; set => _ref = value; }
        public string Index { get => _index; set => _index = value; }
        public string Resumer { get => _resume; set => _resume = value; }
    }
}
