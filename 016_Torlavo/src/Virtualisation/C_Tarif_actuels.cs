/*
 * Holds a record of a long id and three strings, with a Clone that builds a new instance field by
 * field, so callers can change the copy without changing the original record.
 */
using System;
using MySql.Data.MySqlClient;
using Torlavo.CommonTorlavo;

namespace Torlavo.Virtualisation
{
    public class C_Tarif_actuels : ICloneable
    {

        long _id;
        string _Type, _Valeur, _id_antecedant;

        public C_Tarif_actuels() { }
        public C_Tarif_actuels(long __id, string __Type, string __Valeur, string __id_antecedant)
        {
            _id = __id;
            _Type = __Type;
            _Valeur = __Valeur;
            _id_antecedant = __id_antecedant;
        }

        public long Id { get => _id; set => _id = value; }
        public string Type { get => _Type; set => _Type = value; }
        public string Valeur { get => _Valeur; set => _Valeur = value; }
        public string id_antecedant { get => _id_antecedant; set => _id_antecedant = value; }

		/// <summary>
		/// Returns object as ICloneable requires, so callers must cast the result back to
		/// C_Tarif_actuels; the strings are shared by reference, which is harmless because strings
		/// are immutable.
		/// </summary>
		public object Clone()
		{
			C_Tarif_actuels r = new C_Tarif_actuels();

			r.Id = Id;
			r.Type = Type;
			r.Valeur = Valeur;
			r.id_antecedant = id_antecedant;

			return r;
		}
	}
}
