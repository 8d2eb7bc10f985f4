/*
 * Reversibly turns a key and a text into a string of decimal digits. Encoding joins key and text
 * and writes each character as a three-digit code. It then adds a two-digit length suffix and
 * reverses the whole string. Decoding undoes these steps and returns an empty string when the key
 * prefix does not match.
 */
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

		/// <summary>
		/// Example with key "k" and text "A": "kA" gives 107 and 065, the length suffix 02 is
		/// added, and "10706502" is reversed to "20560701".
		/// </summary>
		private string LaskeOmaKoodi(string vSalasana, string vKaannosAvain)
		{
			string charCode;
			string code = "";
			vSalasana = vKaannosAvain + vSalasana;
			string lengthText = Conversions.ToString(Strings.Len(vSalasana));
			int length = Strings.Len(vSalasana);
			int position = 1;
			while (position <= length)
			{
				charCode = Conversions.ToString(Strings.AscW(Strings.Mid(vSalasana, position, 1)));
				while (Strings.Len(Strings.Trim(charCode)) < 3)
				{
					charCode = string.Concat("0", charCode);
				}
				code = string.Concat(code, charCode);
				position = checked(position + 1);
			}
			// The length suffix is padded to at least two digits because decoding drops exactly
			// two characters.
			if (Strings.Len(Strings.Trim(lengthText)) < 2)
			{
				lengthText = string.Concat("0", lengthText);
			}
			code = code + lengthText;
			code = this.KaannaMerkkiJono(code);
			return code;
		}

		private string PuraOmaKoodi(string vKoodi, string vKaannosAvain)
		{
			string character;
			string text = "";
			string digits = this.KaannaMerkkiJono(vKoodi);
			// After reversing back, the last two characters are the length suffix and are removed.
			digits = Strings.Left(digits, checked(Strings.Len(digits) - 2));
			int end = checked(Strings.Len(vKoodi) - 2);
			// For "20560701" the end value is 6, so i takes 1 and 4 and reads "107" and "065",
			// which gives "kA".
			for (int i = 1; i < end; i = checked(i + 3))
			{
				character = Conversions.ToString(Strings.ChrW(Conversions.ToInteger(Strings.Mid(digits, i, 3))));
				text = text + character;
			}
			// The comparison is case-sensitive (binary), and a mismatched key yields an empty
			// string.
			if (Operators.CompareString(Strings.Left(text, Strings.Len(vKaannosAvain)), vKaannosAvain, false) == 0)
			{
				text = Strings.Right(text, checked(Strings.Len(text) - Strings.Len(vKaannosAvain)));
			}
			else
			{
				text = "";
			}
			return text;
		}

		private string KaannaMerkkiJono(string vTeksti)
		{
			string reversed = "";
			int length = Strings.Len(vTeksti);
			int position = 1;
			while (position <= length)
			{
				// Each character is prepended, so "abc" becomes "cba"; applying this twice
				// restores the input.
				reversed = string.Concat(Strings.Mid(vTeksti, position, 1), reversed);
				position = checked(position + 1);
			}
			return reversed;
		}
	}
}
