/*
 * Holds four boiler values, Rpn, Rpint, Qp0 and Pveil, as plain doubles; each property reads or
 * writes its field directly, and all of them start at 0.
 */
using System.Management;

namespace Torlavo.mDPE
{
	class C_Info_chaudiere
	{
		private double _Rpn;
		private double _Rpint;
		private double _Qp0;
		private double _Pveil;

        public C_Info_chaudiere()
        {

        }

		public double Rpn
		{
			get { return _Rpn;	}
			set { _Rpn = value; }
		}

		public double Rpint
		{
			get { return _Rpint; }
			set { _Rpint = value; }
		}

		public double Qp0
		{
			get { return _Qp0; }
			set { _Qp0 = value; }
		}

		public double Pveil
		{
			get { return _Pveil; }
			set { _Pveil = value; }
		}
	}
}
