using System;
using System.Collections.Specialized;
using System.Text;
using System.Text.RegularExpressions;

namespace aspNetMHT {
	/// <summary>
	/// One header of an MHT document or part: "Name: value; param=value".
	/// </summary>
	[Serializable]
	[CLSCompliant(true)]
	public class MHTHeader {
		private string name;
		private string value;
		private NameValueCollection parameters = new NameValueCollection();

		public MHTHeader(string name, string value) {
			this.name = name;
			this.value = value;
		}

		public string Name {
			get { return name; }
			set { name = value; }
		}

		public string Value {
			get { return value; }
			set { this.value = value; }
		}

		/// <summary>
		/// The header's parameters by name (case-insensitive), such as charset or boundary; null
		/// for a parameter that is not there.
		/// </summary>
		public NameValueCollection HeaderParameters {
			get { return parameters; }
		}

		/// <summary>
		/// Reads a whole header line into Name, Value and the parameters.
		/// </summary>
		public void Parse(string headerLine) {
			int pos = headerLine.IndexOf(':');
			name = (pos < 0 ? headerLine : headerLine.Substring(0, pos)).Trim();
			string[] split = MimeTextUtility.SplitHeaderParameter(pos < 0 ? String.Empty : headerLine.Substring(pos + 1));
			value = split[0].Trim();
			parameters.Clear();
			foreach (string param in split[1].Split(';')) {
				int eq = param.IndexOf('=');
				if (eq > 0) {
					parameters[param.Substring(0, eq).Trim()] = MimeTextUtility.TrimQuotes(param.Substring(eq + 1).Trim());
				}
			}
		}

		public override string ToString() {
			StringBuilder sb = new StringBuilder(name + ": " + value);
			foreach (string key in parameters.AllKeys) {
				sb.Append("; " + key + "=\"" + parameters[key] + "\"");
			}
			return sb.ToString();
		}

		private static readonly Regex encodedWord = new Regex(@"=\?(?<charset>[^?]+)\?(?<code>[BbQq])\?(?<text>[^?]*)\?=");
		private static readonly Regex spaceBetweenWords = new Regex(@"(?<=\?=)\s+(?==\?)");

		/// <summary>
		/// Decodes the RFC 2047 encoded words (=?charset?B?...?= and =?charset?Q?...?=) in a header
		/// value; white space between two encoded words is dropped, other text stays as it is.
		/// </summary>
		public static string DecodeHeaderValue(string text) {
			if (text == null) return null;
			text = spaceBetweenWords.Replace(text, String.Empty);
			return encodedWord.Replace(text, delegate(Match m) {
				string charset = m.Groups["charset"].Value;
				string word = m.Groups["text"].Value;
				if (m.Groups["code"].Value.ToUpper() == "B") {
					return MimeDecoder.DecodeBase64Charset(word, charset);
				}
				return MimeDecoder.DecodeQuotedPrintableCharset(word.Replace('_', ' '), charset);
			});
		}
	}
}
