/*
 * Gives each content operator a value that packs its ASCII characters, with the first character in
 * the lowest byte. For example, cm is 0x6D63: the low byte 0x63 is c and the next byte 0x6D is m.
 * Likewise f_star is 0x2A66, f then *, and SCN is 0x4E4353, S, C, N. Single-character operators
 * are just their own character code, as w is 0x77.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
	internal enum PdfContentOperator
	{
		w = 0x77,
		J = 0x4A,
		j = 0x6A,
		M = 0x4D,
		d = 0x64,
		ri = 0x6972,
		i = 0x69,
		gs = 0x7367,

		q = 0x71,
		Q = 0x51,
		cm = 0x6D63,

		m = 0x6D,
		l = 0x6C,
		c = 0x63,
		v = 0x76,
		y = 0x79,
		h = 0x68,
		re = 0x6572,

		S = 0x53,
		s = 0x73,
		f = 0x66,
        [System.Obsolete("Use f instead.")]
        F = 0x46,
		f_star = 0x2A66,
		B = 0x42,
		B_star = 0x2A42,
		b = 0x62,
		b_star = 0x2A62,
		n = 0x6E,

		W = 0x57,
		W_star = 0x2A57,

		BT = 0x5442,
		ET = 0x5445,
		Tc = 0x6354,
		Tw = 0x7754,
		Tz = 0x7A54,
		TL = 0x4C54,
		Tf = 0x6654,
		Tr = 0x7254,
		Ts = 0x7354,
		Td = 0x6454,
		TD = 0x4454,
		Tm = 0x6D54,
		T_star = 0x2A54,
		Tj = 0x6A54,
		_apos = 0x27,
		_quot = 0x22,
		TJ = 0x4A54,

		d0 = 0x3064,
		d1 = 0x3164,

		CS = 0x5343,
		cs = 0x7363,
		SC = 0x4353,
		SCN = 0x4E4353,
		sc = 0x6373,
		scn = 0x6E6373,

		G = 0x47,
		g = 0x67,
		RG = 0x4752,
		rg = 0x6772,
		K = 0x4B,
		k = 0x6B,

		sh = 0x6873,
		BI = 0x4942,
		ID = 0x4449,
		EI = 0x4945,
		Do = 0x6F44,

		MP = 0x504D,
		DP = 0x5044,
		BMC = 0x434D42,
		BDC = 0x434442,
		EMC = 0x434D45,

		BX = 0x5842,
		EX = 0x5845,
		/// <summary>
		/// Unknown has no explicit value, so it takes the one after EX, 0x5846.
		/// </summary>
		Unknown,
	}
}
