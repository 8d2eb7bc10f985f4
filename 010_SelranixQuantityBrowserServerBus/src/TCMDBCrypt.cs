using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;

namespace Selranix.QuantityBrowser.Server.Bus.Common
{
	public class TCMDBCrypt
	{
		public TCMDBCrypt()
		{
		}

		public string Crypt(string vText, string vKey)
		{
			return this.LaskeOmaKoodi(vText, vKey);
		}

		public string DeCrypt(string vText, string vKey)
		{
			return this.PuraOmaKoodi(vText, vKey);
		}

		private string LaskeOmaKoodi(string vSalasana, string vKaannosAvain)
		{
			string str1;
			string str2 = "";
			vSalasana = vKaannosAvain + vSalasana;
			string str3 = Conversions.ToString(Strings.Len(vSalasana));
			int num = Strings.Len(vSalasana);
			int num1 = 1;
			while (num1 <= num)
			{
				str1 = Conversions.ToString(Strings.AscW(Strings.Mid(vSalasana, num1, 1)));
				while (Strings.Len(Strings.Trim(str1)) < 3)
				{
					str1 = string.Concat("0", str1);
				}
				str2 = string.Concat(str2, str1);
				num1 = checked(num1 + 1);
			}
			if (Strings.Len(Strings.Trim(str3)) < 2)
			{
				str3 = string.Concat("0", str3);
			}
			str2 = str2 + str3;
			str2 = this.KaannaMerkkiJono(str2);
			return str2;
		}

		private string PuraOmaKoodi(string vKoodi, string vKaannosAvain)
		{
			string chrW;
			string str1 = "";
			string str2 = this.KaannaMerkkiJono(vKoodi);
			str2 = Strings.Left(str2, checked(Strings.Len(str2) - 2));
			int num = checked(Strings.Len(vKoodi) - 2);
			for (int i = 1; i < num; i = checked(i + 3))
			{
				chrW = Conversions.ToString(Strings.ChrW(Conversions.ToInteger(Strings.Mid(str2, i, 3))));
				str1 = str1 + chrW;
			}
			if (Operators.CompareString(Strings.Left(str1, Strings.Len(vKaannosAvain)), vKaannosAvain, false) == 0)
			{
				str1 = Strings.Right(str1, checked(Strings.Len(str1) - Strings.Len(vKaannosAvain)));
			}
			else
			{
				str1 = "";
			}
			return str1;
		}

		private string KaannaMerkkiJono(string vTeksti)
		{
			string mid = "";
			int num = Strings.Len(vTeksti);
			int num1 = 1;
			while (num1 <= num)
			{
				mid = string.Concat(Strings.Mid(vTeksti, num1, 1), mid);
				num1 = checked(num1 + 1);
			}
			return mid;
		}
	}
}
