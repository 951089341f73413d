using System; // for String
using System.Globalization; // for CompareInfo, TextInfo etc.
using Microsoft.VisualBasic; // for Strings.Chr

namespace GARMEREX.Infrastructure.SplitNames
{
	/// <summary>
	/// The c split names.
	/// </summary>
	public partial class CSplitNames
	{
		/// <summary>
		/// The suffix.
		/// </summary>
		private string[] m_szSuffix = {
		" ESQ ",
		" JR ",
		" SR ",
		" 2ND ",
		" IV ",
		" III ",
		" II ",
		" MD ",
		" DDS ",
		" D D S ",
		" JR. ",
		" SR. ",
	};

		/// <summary>
		/// The suffix capital.
		/// </summary>
		private static string[] m_szSuffixCapital = { "IV", "III", "II", "MD", "DDS" };

		/// <summary>
		/// The prefix.
		/// </summary>
		private string[] m_szPrefix = {
		" DR ",
		" REV ",
		" MR ",
		" MS ",
		" MRS ",
		" MISS ",
		" DR. ",
		" MR. ",
		" MS. ",
		" MRS. "
	};

		/// <summary>
		/// The last name.
		/// </summary>
		private string[] m_szLastName = {
		" ST ",
		" DA ",
		" DE ",
		" DEL ",
		" DELLA ",
		" DELLO ",
		" DI ",
		" DO ",
		" DU ",
		" LA ",
		" LE ",
		" MAC ",
		" MC ",
		" TEN ",
		" VAN ",
		" VON "
	};

		/// <summary>
		/// Initializes a new instance of the <see cref="CSplitNames"/> class.
		/// </summary>
		public CSplitNames()
		{
		}

		/// <summary>
		/// Propers the case.
		/// </summary>
		public static string ProperCase(string szName)
		{
			if (szName == null)
				return szName;

			// Uses the current culture, so the result can differ between machines.
			var TextInfo = CultureInfo.CurrentCulture.TextInfo;

			// special cases : Don't ProperCase "Cam'ron"
			szName = szName.Replace("'", "' ").ToLower();
			szName = TextInfo.ToTitleCase(szName);
			szName = szName.Replace("' ", "'");

			return szName;
		}

		/// <summary>
		/// Gets the name components.
		/// </summary>
		public NameComponents GetNameComponents(string szFullName, bool bProperCase = true)
		{
			char[] chars;
			int start, len;

			var nc = new NameComponents();
			var cp = CultureInfo.CurrentCulture.CompareInfo;

			if (szFullName != null && szFullName.Length > 0)
			{
				// If the name contains a comma, assume it's in the format LastName, FirstName
				// We do this by replacing the comma with a space, which will produce the proper result
				szFullName = szFullName.Replace(',', ' ');
				// The padding spaces let the space-delimited lists below match a word at the very
				// start or end of the name.
				szFullName = string.Format(" {0} ", szFullName);

				// Scan for compound last names like "Van Der Test" -- 
				// Look for names ALL AT ONCE before we search for first names, etc.

				for (var i = 0; i < m_szLastName.Length; i++)
				{
					var szTemp = m_szLastName[i];

					// Only the first len characters are searched, so a particle matches only when
					// it is the first word.
					len = szTemp.Length;
					if (szFullName.Length >= len)
						if ((start = cp.IndexOf(szFullName.Substring(0, len), szTemp, CompareOptions.IgnoreCase)) >= 0)
						{
							chars = szFullName.ToCharArray();
							// The space after the particle becomes Chr(129), so "Van Test" counts
							// as one word when splitting on blanks. It is turned back into a space
							// when the last name is taken.
							chars[start + len - 1] = Strings.Chr(129);
							szFullName = new string(chars);
						}
				}

				for (var i = 0; i < m_szPrefix.Length; i++)
				{
					var szTemp = m_szPrefix[i];
					len = szTemp.Length;

					// If several prefixes match, each one is blanked out and the last match in
					// list order is kept.
					if ((start = cp.IndexOf(szFullName, szTemp, CompareOptions.IgnoreCase)) >= 0)
					{
						nc.Prefix = szFullName.Substring(start, len).Trim();
						chars = szFullName.ToCharArray();

						// The prefix is overwritten with spaces, keeping the string the same
						// length. The double spaces this leaves are collapsed further down.
						for (var j = start; j <= start + len - 1; j++)
							chars[j] = ' ';
						szFullName = new string(chars);
					}
				}

				for (var i = 0; i < m_szSuffix.Length; i++)
				{
					var szTemp = m_szSuffix[i];
					len = szTemp.Length;

					if ((start = cp.IndexOf(szFullName, szTemp, CompareOptions.IgnoreCase)) >= 0)
					{
						nc.Suffix = szFullName.Substring(start, len).Trim();
						chars = szFullName.ToCharArray();

						for (var j = start; j <= start + len - 1; j++)
							chars[j] = ' ';
						szFullName = new string(chars);

						// Roman numeral suffixes such as "ii" or "iv" are uppercased.
						if (cp.Compare(nc.Suffix.Substring(0, 1).ToUpper(), "I") == 0)
							nc.Suffix = nc.Suffix.ToUpper();
					}
				}

				// One Replace pass can leave double spaces when there were three or more in a row,
				// so the loop repeats until none remain.
				do
				{
					szFullName = szFullName.Replace("  ", " ");
				}
				while (cp.IndexOf(szFullName, "  ") != -1);

				szFullName = szFullName.Trim();

				// The first word is the last name, the second is the first name, and all remaining
				// words go into the middle name.
				if ((start = cp.IndexOf(szFullName, " ")) > 0)
				{
					// Look ahead to find first blank - separates first name from last name

					nc.LastName = szFullName.Substring(0, start).Trim();
					nc.LastName = nc.LastName.Replace(Strings.Chr(129), ' ');
					szFullName = szFullName.Substring(start + 1);

					if ((start = cp.IndexOf(szFullName, " ")) >= 0)
					{
						if (start > 0)
						{
							nc.FirstName = szFullName.Substring(0, start).Trim();
						}
						szFullName = szFullName.Substring(start + 1);
						nc.MiddleName = szFullName.Trim();
					}
					else
					{
						// With only two words there is no middle name, and it stays null.
						nc.FirstName = szFullName.Trim();
					}
				}
				else
				{
					// Single compound name
					nc.LastName = szFullName.Replace(Strings.Chr(129), ' ');
				}
			}

			nc.TrimNames();

			// only convert name case if user requests it.  
			// default is True for backward compatibility
			if (bProperCase)
				nc.ProperCase();

			return nc;
		}
	}
}
