using System.Text;

namespace GARMEREX.Infrastructure.SplitNames
{
	public partial class CSplitNames
	{
		/// <summary>
		/// The name components structure.
		/// </summary>
		public struct NameComponents
		{
			/// <summary>
			/// The prefix.
			/// </summary>
			public string Prefix;
			/// <summary>
			/// The first name.
			/// </summary>
			public string FirstName;
			/// <summary>
			/// The middle name.
			/// </summary>
			public string MiddleName;
			/// <summary>
			/// The last name.
			/// </summary>
			public string LastName;
			/// <summary>
			/// The suffix.
			/// </summary>
			public string Suffix;

			/// <summary>
			/// Trims the names.
			/// </summary>
			internal void TrimNames()
			{
				// Null fields stay null, so callers can still tell an absent part from an empty
				// one.
				if (Prefix != null)
					Prefix = Prefix.Trim();
				if (FirstName != null)
					FirstName = FirstName.Trim();
				if (MiddleName != null)
					MiddleName = MiddleName.Trim();
				if (LastName != null)
					LastName = LastName.Trim();
				if (Suffix != null)
					Suffix = Suffix.Trim();
			}

			/// <summary>
			/// Propers the case.
			/// </summary>
			internal void ProperCase()
			{
				// Fields set to null are skipped, since the static helper would return null for
				// them anyway.
				if (Prefix != null)
					Prefix = CSplitNames.ProperCase(Prefix);
				if (FirstName != null)
					FirstName = CSplitNames.ProperCase(FirstName);
				if (MiddleName != null)
					MiddleName = CSplitNames.ProperCase(MiddleName);
				if (LastName != null)
					LastName = CSplitNames.ProperCase(LastName);
				if (Suffix != null)
				{
					// A suffix that matches an entry in m_szSuffixCapital, ignoring case, is left
					// exactly as it was, so "III" or "MD" keeps its capitals.
					var bCapital = false;

					foreach (var szTemp in m_szSuffixCapital)
					{
						if (string.Compare(Suffix, szTemp, true) == 0)
						{
							bCapital = true;
							break;
						}
					}

					// Any other suffix, such as "jr", is title-cased like the name parts and
					// becomes "Jr".
					if (!bCapital)
						Suffix = CSplitNames.ProperCase(Suffix);
				}
			}

			/// <summary>
			/// Returns a <see cref="System.String"/> that represents this instance.
			/// </summary>
			/// <returns>
			/// A <see cref="System.String"/> that represents this instance.
			/// </returns>
			public override string ToString()
			{
				// Lines are separated by CRLF with no newline after the last one, and a null field
				// prints as an empty value.
				var os = new StringBuilder();

				var mysb = os;
				mysb.Append("Prefix = ");
				mysb.Append(Prefix);
				mysb.Append("\r\n");
				mysb.Append("FirstName = ");
				mysb.Append(FirstName);
				mysb.Append("\r\n");
				mysb.Append("MiddleName = ");
				mysb.Append(MiddleName);
				mysb.Append("\r\n");
				mysb.Append("LastName = ");
				mysb.Append(LastName);
				mysb.Append("\r\n");
				mysb.Append("Suffix = ");
				mysb.Append(Suffix);

				return os.ToString();
			}
		}
	}
}
