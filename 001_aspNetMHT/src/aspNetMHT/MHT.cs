using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using Infralution.Licensing;

namespace aspNetMHT {
	/// <summary>
	/// A web page and the resources it links to, loaded from its address and saved as one MHTML
	/// (multipart/related) file.
	/// </summary>
	[CLSCompliant(true)]
	public class MHT {
		/// <summary>
		/// Characters that may not stand in a file name. SanitizeFileName replaces all but the last.
		/// </summary>
		public static readonly char[] InvalidPathChars = { '\\', '/', ':', '*', '?', '"', '<', '>', '|' };

		internal const string EvaluationName = "aspNetMHT";
		internal const int EvaluationDays = 30;

		private static readonly Regex titlePattern = new Regex(@"<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline);

		private string url;
		private bool loaded;
		private ArrayList headers = new ArrayList();
		private MHTPartCollection parts = new MHTPartCollection();
		private List<string> exceptions = new List<string>();
		private bool throwException = true;

		public MHT() { }

		/// <summary>
		/// Keeps the address; Parse loads it when LoadUrl has not been called.
		/// </summary>
		public MHT(string url) {
			this.url = url;
		}

		/// <summary>
		/// Loads the licence from the embedded resource of that name in the calling program or the
		/// program that started. With none the component runs as an evaluation copy (CheckEvaluation). A licence
		/// has to be verified against the maker's key, which this build does not hold, so a
		/// licence resource that is found is refused.
		/// </summary>
		public static void LoadLicenseResource(string resourceName) {
			Assembly[] owners = { Assembly.GetCallingAssembly(), Assembly.GetEntryAssembly() };
			foreach (Assembly owner in owners) {
				if (owner == null) continue;
				foreach (string name in owner.GetManifestResourceNames()) {
					if (name == resourceName || name.EndsWith("." + resourceName)) {
						throw new LicenseException(typeof(MHT), null, "The licence in resource " + name + " cannot be verified.");
					}
				}
			}
			CheckEvaluation();
		}

		/// <summary>
		/// The evaluation lasts 30 days from the first day the component was used by this user (kept
		/// in the user's registry under EvaluationName); past it a LicenseException is thrown,
		/// whatever ThrowException says.
		/// </summary>
		private static void CheckEvaluation() {
			if (new RegistryEvaluationMonitor(EvaluationName, true, true).DaysInUse > EvaluationDays) {
				throw new LicenseException(typeof(MHT), null, "The evaluation period of aspNetMHT has expired. A licence is needed to load or save a page.");
			}
		}

		public bool AllowFileScheme { get; set; }

		/// <summary>
		/// True (the default): an error is recorded in Exceptions and thrown. False: it is only
		/// recorded.
		/// </summary>
		public bool ThrowException {
			get { return throwException; }
			set { throwException = value; }
		}

		/// <summary>A linked resource that answers 404 is left out without an error.</summary>
		public bool Ignore404 { get; set; }

		/// <summary>A linked resource with an empty body is kept instead of left out.</summary>
		public bool AllowEmtpyBodies { get; set; }

		public string UserAgent { get; set; }

		/// <summary>Encoding of the page; when null, the charset the server names.</summary>
		public Encoding StreamEncoding { get; set; }

		/// <summary>The messages of the errors met while loading, parsing and saving.</summary>
		public List<string> Exceptions {
			get { return exceptions; }
		}

		/// <summary>Top-level headers, as MHTHeader items.</summary>
		public ArrayList Headers {
			get { return headers; }
		}

		public MHTHeader ContentType { get; set; }

		public string CharSet { get; set; }

		public MHTEncoding ContentTransferEncoding { get; set; }

		/// <summary>The page text (HTML).</summary>
		public string RawText { get; set; }

		/// <summary>The text of the page's title element.</summary>
		public string HtmlTitle { get; private set; }

		/// <summary>The linked resources.</summary>
		public MHTPartCollection MHTParts {
			get { return parts; }
		}

		/// <summary>
		/// Fetches the page at url (http, https, or file when AllowFileScheme) into RawText and
		/// HtmlTitle.
		/// </summary>
		public void LoadUrl(string url) {
			CheckEvaluation();
			this.url = url;
			loaded = true;
			RawText = null;
			HtmlTitle = String.Empty;
			try {
				string contentType, charset;
				byte[] data = Fetch(new Uri(url), out contentType, out charset);
				Encoding encoding = StreamEncoding != null ? StreamEncoding : MHTUtility.GetEncoding(charset);
				RawText = encoding.GetString(data);
				CharSet = encoding.WebName;
				Match title = titlePattern.Match(RawText);
				if (title.Success) HtmlTitle = MimeTextUtility.HtmlDecodeSafe(title.Groups[1].Value);
			}
			catch (Exception ex) {
				AddException(url, ex);
			}
		}

		/// <summary>
		/// Loads the page if LoadUrl has not, then fetches each resource the page links to into
		/// MHTParts.
		/// </summary>
		public void Parse() {
			if (!loaded && url != null) LoadUrl(url);
			if (RawText == null || url == null) return;
			parts.Clear();
			Uri page = new Uri(url);
			foreach (string link in MimeTextUtility.ExtractUniqueMatches(RawText)) {
				if (link.Length == 0) continue;
				Uri uri;
				try {
					uri = new Uri(MimeTextUtility.ResolveRelativeUri(page, MimeTextUtility.HtmlDecodeSafe(link)));
				}
				catch (UriFormatException) {
					continue;
				}
				if (uri.Equals(page) || parts.FindByContentLocation(uri.AbsoluteUri) != null) continue;
				if (uri.Scheme != Uri.UriSchemeHttp && uri.Scheme != Uri.UriSchemeHttps && !uri.IsFile) continue;
				try {
					string contentType, charset;
					byte[] data = Fetch(uri, out contentType, out charset);
					if (data.Length == 0 && !AllowEmtpyBodies) continue;
					if (contentType == null || contentType.Length == 0) {
						contentType = MimeTextUtility.GetContentType(Path.GetExtension(uri.AbsolutePath));
					}
					MHTPart part = new MHTPart();
					part.Headers.Add(new MHTHeader(MHTPart.TypeHeader, contentType));
					part.Headers.Add(new MHTHeader("Content-Transfer-Encoding", "base64"));
					part.Headers.Add(new MHTHeader(MHTPart.LocationHeader, uri.AbsoluteUri));
					part.Data = data;
					parts.Add(part);
				}
				catch (Exception ex) {
					WebException web = ex as WebException;
					HttpWebResponse response = web == null ? null : web.Response as HttpWebResponse;
					if (Ignore404 && response != null && response.StatusCode == HttpStatusCode.NotFound) continue;
					AddException(uri.AbsoluteUri, ex);
				}
			}
		}

		/// <summary>
		/// Writes the page and its resources as one multipart/related file.
		/// </summary>
		public void SaveToFile(string path) {
			CheckEvaluation();
			try {
				if (RawText == null && parts.Count == 0) {
					throw new MHTParseException("There is no page to save.");
				}
				string charset = CharSet == null ? Encoding.UTF8.WebName : CharSet;
				string boundary = "----=_NextPart_" + MimeTextUtility.GenerateRandomLetters();
				StringBuilder sb = new StringBuilder();
				sb.Append("Subject: " + MimeTextUtility.EncodeHeader(HtmlTitle, charset) + "\r\n");
				sb.Append("Date: " + MimeTextUtility.FormatMailDate(DateTime.Now) + "\r\n");
				sb.Append("MIME-Version: 1.0\r\n");
				foreach (MHTHeader header in headers) {
					sb.Append(header.ToString() + "\r\n");
				}
				sb.Append(MHTPart.TypeHeader + ": multipart/related; boundary=\"" + boundary + "\"; type=\"text/html\"\r\n");
				if (RawText != null) {
					sb.Append("\r\n--" + boundary + "\r\n");
					sb.Append(MHTPart.TypeHeader + ": text/html; charset=\"" + charset + "\"\r\n");
					sb.Append("Content-Transfer-Encoding: quoted-printable\r\n");
					if (url != null) sb.Append(MHTPart.LocationHeader + ": " + url + "\r\n");
					sb.Append("\r\n" + MimeTextUtility.QuotedPrintableEncodeText(RawText, MHTUtility.GetEncoding(charset)) + "\r\n");
				}
				foreach (MHTPart part in parts) {
					sb.Append("\r\n--" + boundary + "\r\n");
					foreach (MHTHeader header in part.Headers) {
						sb.Append(header.ToString() + "\r\n");
					}
					if (part.Data != null) {
						sb.Append("\r\n" + MimeTextUtility.Base64EncodeBytes(part.Data) + "\r\n");
					}
					else {
						sb.Append("\r\n" + MimeTextUtility.QuotedPrintableEncodeText(part.RawText, MHTUtility.GetEncoding(charset)) + "\r\n");
					}
				}
				sb.Append("\r\n--" + boundary + "--\r\n");
				File.WriteAllText(path, sb.ToString(), new UTF8Encoding(false));
			}
			catch (Exception ex) {
				AddException(path, ex);
			}
		}

		/// <summary>
		/// The bytes at uri, with the content type and charset the server gave.
		/// </summary>
		private byte[] Fetch(Uri uri, out string contentType, out string charset) {
			contentType = null;
			charset = null;
			if (uri.IsFile) {
				if (!AllowFileScheme) throw new MHTParseException("file: addresses are not allowed: " + uri.AbsoluteUri);
				return MimeTextUtility.LoadFileBytes(uri.LocalPath);
			}
			HttpWebRequest request = (HttpWebRequest)WebRequest.Create(uri);
			if (UserAgent != null) request.UserAgent = UserAgent;
			using (HttpWebResponse response = (HttpWebResponse)request.GetResponse()) {
				contentType = response.ContentType;
				charset = response.CharacterSet;
				using (Stream stream = response.GetResponseStream()) {
					return MimeTextUtility.ReadStreamBytes(stream);
				}
			}
		}

		/// <summary>
		/// Records the error under where it happened; throws it when ThrowException is on.
		/// </summary>
		private void AddException(string where, Exception ex) {
			exceptions.Add(where + ": " + ex.Message);
			if (throwException) throw ex;
		}
	}
}
