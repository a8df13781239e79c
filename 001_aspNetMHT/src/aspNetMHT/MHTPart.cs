using System;
using System.Collections;

namespace aspNetMHT {
	/// <summary>
	/// One part of an MHT document: its headers and its body, kept as bytes (Data) or as text
	/// (RawText).
	/// </summary>
	[Serializable]
	[CLSCompliant(true)]
	public class MHTPart {
		internal const string LocationHeader = "Content-Location";
		internal const string TypeHeader = "Content-Type";

		private ArrayList headers = new ArrayList();
		private byte[] data;
		private string rawText;

		/// <summary>The part's headers, as MHTHeader items.</summary>
		public ArrayList Headers {
			get { return headers; }
		}

		public byte[] Data {
			get { return data; }
			set { data = value; }
		}

		public string RawText {
			get { return rawText; }
			set { rawText = value; }
		}

		public MHTHeader ContentLocation {
			get { return FindHeader(LocationHeader); }
		}

		public MHTHeader ContentType {
			get { return FindHeader(TypeHeader); }
		}

		/// <summary>
		/// The first header of that name, ignoring case, or null.
		/// </summary>
		private MHTHeader FindHeader(string name) {
			foreach (MHTHeader header in headers) {
				if (String.Compare(header.Name, name, StringComparison.OrdinalIgnoreCase) == 0) return header;
			}
			return null;
		}
	}
}
