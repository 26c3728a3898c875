/*
 * Holds one process-wide list of C_DPE_Type_transaction in a static field.
 * DPE_Autres_Type_transaction and DPE_Autres_Type_transaction_SansCreation both read and write
 * that same field, so setting either one replaces the list seen through both.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation;

public class Liste_DPE_Autres_Type_transaction
{
	private static List<C_DPE_Type_transaction> _DPE_Autres_Type_transaction;

	public static void Creer_Liste_DPE_Autres_Type_transaction()
	{
	}

	public static List<C_DPE_Type_transaction> DPE_Autres_Type_transaction
	{
		get
		{
			return _DPE_Autres_Type_transaction;
		}
		set
		{
			_DPE_Autres_Type_transaction = value;
		}
	}

	public static List<C_DPE_Type_transaction> DPE_Autres_Type_transaction_SansCreation
	{
		get
		{
			return _DPE_Autres_Type_transaction;
		}
		set
		{
			_DPE_Autres_Type_transaction = value;
		}
	}
}
