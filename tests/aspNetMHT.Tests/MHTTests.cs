/*
 * Runs MHT and its MIME helpers against a local HttpListener that serves one page, and checks
 * capture, error collection, the evaluation period and decoding of base64 bodies, RFC 2047 header
 * words and multipart splits. The constructor picks a port and starts a background serving thread.
 * Dispose closes the listener, which ends that thread, and deletes the output file. FirstUse
 * rewrites the evaluation start date in the current user's registry and returns the old value, so
 * a test can restore it in finally.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using aspNetMHT;
using Microsoft.Win32;
using Xunit;

/// <summary>
/// Serves a page on 127.0.0.1 and captures it the way 010 does: licence check, settings, LoadUrl,
/// Parse, SaveToFile. Any other address answers 404. The page's links are not found: the link
/// pattern is a placeholder.
/// </summary>
public class MHTTests : IDisposable
{
	const string Page = "<html><head><title>Test &amp; page</title></head><body><p>Hello</p></body></html>";
	readonly HttpListener listener = new HttpListener();
	readonly string root;
	readonly string file = Path.GetTempFileName();

	public MHTTests()
	{
		// Binding to port 0 lets the system choose a free port; the probe is stopped so that
		// HttpListener can take that port.
		TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
		probe.Start();
		root = "http://127.0.0.1:" + ((IPEndPoint)probe.LocalEndpoint).Port + "/";
		probe.Stop();
		listener.Prefixes.Add(root);
		listener.Start();
		new Thread(Serve) { IsBackground = true }.Start();
		// GetTempFileName creates the file, so it is deleted here, and the tests treat its
		// existence as proof that SaveToFile wrote output.
		File.Delete(file);
	}

	void Serve()
	{
		while (true)
		{
			HttpListenerContext context;
			// GetContext throws once Dispose closes the listener, which ends this loop and the
			// thread.
			try { context = listener.GetContext(); } catch { return; }
			if (context.Request.Url.AbsolutePath == "/page.html")
			{
				byte[] body = Encoding.UTF8.GetBytes(Page);
				context.Response.ContentType = "text/html; charset=utf-8";
				context.Response.OutputStream.Write(body, 0, body.Length);
			}
			else
			{
				context.Response.StatusCode = 404;
			}
			context.Response.Close();
		}
	}

	public void Dispose()
	{
		listener.Close();
		File.Delete(file);
	}

	// The evaluation's first day, as RegistryEvaluationMonitor keeps it under MHT's name.
	static object FirstUse(object value)
	{
		using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\EvaluationMonitor\" + MHT.EvaluationName))
		{
			object old = key.GetValue("FirstUseDate");
			// A null value deletes the entry instead of writing it, so restoring a null saved
			// value brings back the state with no recorded date.
			if (value == null) key.DeleteValue("FirstUseDate", false);
			else key.SetValue("FirstUseDate", value);
			return old;
		}
	}

	[Fact]
	public void PageIsCapturedWithinTheEvaluationAndRefusedPastDay30()
	{
		// A first use 29 days ago is still inside the evaluation; moving the date to 30 days ago
		// later makes the licence check, LoadUrl and SaveToFile throw LicenseException, and no
		// file is written.
		object saved = FirstUse(DateTime.Today.AddDays(-29).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
		try
		{
			Assert.Null(Record.Exception(() => MHT.LoadLicenseResource("aspNetMHT_xml")));
			MHT mht = new MHT();
			mht.AllowFileScheme = true;
			mht.ThrowException = false;
			mht.Ignore404 = true;
			mht.StreamEncoding = Encoding.UTF8;
			mht.LoadUrl(root + "page.html");
			mht.Parse();
			Assert.Equal(Page, mht.RawText);
			Assert.Equal("Test & page", mht.HtmlTitle);
			mht.SaveToFile(file);
			Assert.Empty(mht.Exceptions);
			Assert.Contains("Content-Location: " + root + "page.html", File.ReadAllText(file));

			File.Delete(file);
			FirstUse(DateTime.Today.AddDays(-30).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
			Assert.Contains("evaluation", Assert.Throws<LicenseException>(() => MHT.LoadLicenseResource("aspNetMHT_xml")).Message);
			Assert.Throws<LicenseException>(() => mht.LoadUrl(root + "page.html"));
			Assert.Throws<LicenseException>(() => mht.SaveToFile(file));
			Assert.False(File.Exists(file));
		}
		finally
		{
			FirstUse(saved);
		}
	}

	[Fact]
	public void MissingPageIsThrownOrCollected()
	{
		MHT mht = new MHT(root + "missing.html");
		// With ThrowException left at its default, Parse throws the 404 as a WebException and also
		// records it in Exceptions.
		Assert.Throws<WebException>(() => mht.Parse());
		Assert.Single(mht.Exceptions);

		mht.ThrowException = false;
		mht.LoadUrl(root + "missing.html");
		Assert.Null(mht.RawText);
		mht.SaveToFile(file);
		Assert.False(File.Exists(file));
		// After ThrowException is turned off, the two calls add two more entries for a total of 3;
		// the second entry starts with the missing URL and a colon, and no file is written.
		Assert.Equal(3, mht.Exceptions.Count);
		Assert.StartsWith(root + "missing.html: ", mht.Exceptions[1]);
	}

	[Fact]
	public void Base64BodyAndHeaderWordAreDecoded()
	{
		// The CRLF inside the base64 text is skipped during decoding; the header case joins two
		// adjacent B-encoded words into one string.
		Assert.Equal(new byte[] { 0x47, 0x49, 0x46, 0x38, 0x39, 0x61 }, MimeDecoder.DecodeBase64Bytes("R0lG\r\nODlh"));
		Assert.Equal("caf\u00e9 menu", MHTHeader.DecodeHeaderValue("=?utf-8?B?Y2Fmw6k=?= =?utf-8?B?IG1lbnU=?="));
	}

	[Fact]
	public void BytesWithoutAnEncodingAreReadAsUtf8()
	{
		byte[] data = Encoding.UTF8.GetBytes("Content-Type: text/html\r\n\r\n<p>caf\u00e9</p>");
		// A null encoding makes the body decode as UTF-8, so the accented character comes through
		// intact.
		Assert.Equal("<p>caf\u00e9</p>", MimePart.ParseBytes(data, null, false).RawText);
	}

	[Fact]
	public void SplitKeepsThePartsWhenTheDataEndsInAMarker()
	{
		ArrayList parts = MimeDecoder.SplitBinaryParts(Encoding.ASCII.GetBytes("head\r\n--b\r\n<p>Hi</p>\r\n--b"), Encoding.ASCII.GetBytes("--b"));
		// Even with no line break after the last --b marker, the split returns two parts, the
		// second being the body with its surrounding line breaks removed.
		Assert.Equal(2, parts.Count);
		Assert.Equal("<p>Hi</p>", Encoding.ASCII.GetString((byte[])parts[1]));
	}
}
