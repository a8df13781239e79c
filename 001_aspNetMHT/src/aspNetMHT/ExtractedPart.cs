using System;
using System.Text;
using System.Text.RegularExpressions;
using System.IO;

namespace aspNetMHT
{
	/// <summary>
	/// Class that represents an extracted resource from an MHTML document
	/// </summary>
	public class ExtractedPart
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="aspNetMHT.ExtractedPart" /> class.
		/// </summary>
		public ExtractedPart()
		{
			m_typeFlags = Category.Undefined;
			m_status = Category.Undefined;
		}

		private Encoding GetEncoding()
		{
			// A blank or whitespace-only charset falls back to Encoding.Default. An unknown
			// charset name makes Encoding.GetEncoding throw, and the catch below sends that to the
			// same fallback, so this method never throws for a bad name.
			if (CharSet == null || CharSet.Trim().Length == 0)
				return Encoding.Default;

			try
			{
				return Encoding.GetEncoding(CharSet.Trim());
			}
			catch
			{
			}
			return Encoding.Default;
		}

		private bool MatchIdToLocation(string location)
		{
			if (location == null)
			{
				return false;
			}

			string sContentId = ContentId;
			if (sContentId == null)
			{
				return false;
			}

			sContentId = sContentId.Trim().ToLower();
			location = location.Trim().ToLower();

			// The prefix is removed from both the id and the location so that an id written with
			// or without it still compares equal. Replace removes every occurrence, not only the
			// leading one.
			if (sContentId.StartsWith(StringDecoder.Decode("ᓌᓒᓍᒣ")))
			{
				sContentId = sContentId.Replace(StringDecoder.Decode("ᓌᓒᓍᒣ"), string.Empty);
			}
			if (location.StartsWith(StringDecoder.Decode("ᓌᓒᓍᒣ")))
			{
				location = location.Replace(StringDecoder.Decode("ᓌᓒᓍᒣ"), string.Empty);
			}

			if (sContentId == location)
			{
				return true;
			}

			return false;
		}

		/// <summary>
		/// Matches the location of the ExtractedPart object and determines
		/// if the specified location resides in the part.
		/// </summary>
		/// <param name="location">Resource to match against</param>
		/// <param name="baseUri">BaseUri of the document (extracted from Base
		///								HTML Tag). Can be NULL. </param>
		/// <returns>True if the location matches the part, false if not</returns>
		public bool MatchLocation(string location, Uri baseUri)
		{
			if (location == null)
			{
				return false;
			}

			string loc = location.Trim().ToLower();
			// The prefix test is on a trimmed, lowercased copy, but the original string is passed
			// on. Both match methods do their own trimming and lowercasing.
			if (loc.StartsWith(StringDecoder.Decode("ᓌᓒᓍᒣ")))
			{
				return MatchIdToLocation(location);
			}

			return MatchLocationToLocation(location, baseUri);
		}

		/// <summary>
		/// Saves the file using the file path specified in FilePath
		/// </summary>
		public void Save()
		{
			Save(FilePath);
		}

		/// <summary>
		/// Saves the file to the specified file path.
		/// </summary>
		/// <param name="filePath">Name of the file</param>
		public void Save(string filePath)
		{
			if (filePath == null || filePath.Trim().Length == 0)
			{
				throw new ArgumentNullException(StringDecoder.Decode("ᓏᓒᓕᓎᒹᓊᓝᓑ"), StringDecoder.Decode("ᓏᓒᓕᓎᒹᓊᓝᓑᒉᓌᓊᓗᓗᓘᓝᒉᓋᓎᒉᓗᓞᓕᓕᒉᓘᓛᒉᓊᒉᓣᓎᓛᓘᒉᓕᓎᓗᓐᓝᓑᒉᓜᓝᓛᓒᓗᓐᒗ"));
			}

			// make sure that the directories exist to write out the file
			string dir = Path.GetDirectoryName(filePath);
			// A path with no directory part is written relative to the current directory, and
			// nothing is created for it.
			if (!string.IsNullOrEmpty(dir) && !Directory.Exists(dir))
			{
				Directory.CreateDirectory(dir);
			}
			// Use binary if it's there, else use the text.
			if (Data != null && Data.Length > 0)
			{
				// Binary Data takes priority over Text whenever it holds at least one byte.
				// File.Create truncates an existing file.
				FileStream f = File.Create(filePath);
				f.Write(Data, 0, Data.Length);
				f.Flush();
				f.Close();
				return;
			}

			// Passing false overwrites any existing file. Text is written in the part's charset,
			// using the same fallback rules as GetEncoding.
			StreamWriter sw = new StreamWriter(filePath, false, GetEncoding());
			sw.Write(Text);
			sw.Flush();
			sw.Close();
		}

		private Category GetContentCategory()
		{
			Category ctx = Category.Undefined;
			if (ContentType != null)
			{
				string contentType = ContentType.ToLower().Trim();
				// The checks run in order and the first substring hit wins. A content type
				// containing more than one token is classified by the earliest branch.
				if (contentType.IndexOf(StringDecoder.Decode("ᓒᓖᓊᓐᓎᒘ")) > -1)
				{
					ctx = Category.IMG;
				}
				else if (contentType.IndexOf(StringDecoder.Decode("ᓜᓌᓛᓒᓙᓝ")) > -1)
				{
					ctx = Category.Script;
				}
				else if (contentType.IndexOf(StringDecoder.Decode("ᓑᓝᓖᓕ")) > -1)
				{
					ctx = Category.Html;
				}
				else if (contentType.IndexOf(StringDecoder.Decode("ᓌᓜᓜ")) > -1)
				{
					ctx = Category.Css;
				}
			}
			return ctx;
		}

		private bool MatchLocationToLocation(string location, Uri baseUri)
		{
			if (location == null)
			{
				return false;
			}

			if (ContentLocation == null)
			{
				return false;
			}

			string locationToMatch = location.Trim().ToLower();
			string extractedContentLocation = ContentLocation.Trim().ToLower();

			if (locationToMatch == extractedContentLocation)
			{
				return true;
			}

			// Match up end caps
			if (locationToMatch.EndsWith(StringDecoder.Decode("ᒘ")) && !extractedContentLocation.EndsWith(StringDecoder.Decode("ᒘ")))
			{
				extractedContentLocation += StringDecoder.Decode("ᒘ");
			}
			else if (extractedContentLocation.EndsWith(StringDecoder.Decode("ᒘ")) && !locationToMatch.EndsWith(StringDecoder.Decode("ᒘ")))
			{
				locationToMatch += StringDecoder.Decode("ᒘ");
			}

			if (locationToMatch == extractedContentLocation)
			{
				return true;
			}

			// Test with Relative to base:
			if (baseUri == null)
			{
				return false;
			}

			// Both strings are resolved against the same base. Relative links then compare by full
			// URI first, and after that by AbsolutePath alone, which ignores host, query and
			// fragment.
			if (baseUri != null)
			{
				Uri uLocation = new Uri(baseUri, locationToMatch);
				Uri uContentLocation = new Uri(baseUri, extractedContentLocation);

				if (uLocation.Equals(uContentLocation))
					return true;

				// Attempt an Absolute Path Match:
				if (uLocation != null && uContentLocation != null
					&& uLocation.AbsolutePath == uContentLocation.AbsolutePath)
					return true;
			}

			return false;
		}

		/// <summary>
		/// Determines whether the saved file is a Gif image file or not.
		/// </summary>
		/// <returns>Returns true if its a Gif image file, false if not</returns>
		private bool IsGifData()
		{
			// This looks only at the first four bytes for the "GIF8" signature, whatever the
			// declared content type says.
			if ((Data != null) && (Data.Length > 5))
			{
				if ((Data[0] == 71     //G
					&& Data[1] == 73    //I
					&& Data[2] == 70    //F
					&& Data[3] == 56))  //8 
				{
					return true;
				}
			}
			return false;
		}

		Category m_typeFlags;

		internal Category GetTypeFlags()
		{
			return m_typeFlags;
		}

		internal void SetTypeFlags(Category value)
		{
			m_typeFlags = value;
		}

		Category m_status;

		internal Category GetStatus()
		{
			return m_status;
		}

		internal void SetStatus(Category value)
		{
			m_status = value;
		}

		/// <summary>
		/// Gets a file name from the content location of the part.
		/// </summary>
		/// <returns>File name, or null if no content location is set.</returns>
		private string GetSaveFileName()
		{
			string sTempfileName = null;
			// If a contentLocation was specified proceed as usual.
			if (ContentLocation != null)
			{
				// get the last part of the file location
				// (assuming it's a url-type reference format)
				// ie: cl = https://www.yahoo.com/index.html
				//      endResult = index.html

				string tmpFName = ContentLocation;
				try
				{
					// An absolute URL gives its path without query or fragment. A relative string
					// throws here, and the raw value is used as is.
					Uri uri = new Uri(tmpFName);
					tmpFName = uri.AbsolutePath;
				}
				catch
				{
					// nothing here... it's just that this is not a url.
				}

				// get rid of any directory part (if it exists)
				sTempfileName = Path.GetFileName(tmpFName);

				// Now get rid of any invalid characters
				sTempfileName = MimeDecoder.SanitizeFileName(sTempfileName);
			}

			return sTempfileName;
		}

		/// <summary>
		/// Gets the text associated with the file
		/// </summary>
		/// <returns>A string of the data found in the file</returns>
		internal string DecodeText()
		{
			string retText = null;
			if (Data == null)
			{
				return null;
			}

			Encoding enc = GetEncoding();
			try
			{
				// A decode failure returns null, the same result as having no data at all.
				retText = enc.GetString(Data);
			}
			catch
			{
				retText = null;
			}
			return retText;
		}

		/// <summary>
		/// Returns a save-type filename.
		/// </summary>
		/// <returns>The file name to save the part under</returns>
		internal string BuildFileName()
		{
			string fName = GetSaveFileName();
			// ContentId is used only when there is no ContentLocation. It is sanitized and
			// lowercased.
			if (fName == null && ContentId != null)
			{
				fName = MimeDecoder.SanitizeFileName(ContentId).ToLower();
			}

			// Get an extension based on content type
			string ext = MimeTextUtility.GetExtensionForContentType(ContentType);

			if (fName != null && fName.Trim().Length > 0)
			{
				// Nothing is appended when the name already ends with this extension or with the
				// longer form tested beside it.
				if (ext == StringDecoder.Decode("ᒗᓑᓝᓖ"))
				{
					if (fName.EndsWith(StringDecoder.Decode("ᒗᓑᓝᓖ")) || fName.EndsWith(StringDecoder.Decode("ᒗᓑᓝᓖᓕ")))
					{
					}
					else
					{
						fName += ext;
					}
				}
				else if (ext == StringDecoder.Decode("ᒗᓋᓒᓗ"))
				{
					// For this extension the name changes only when the bytes carry the GIF
					// signature. Otherwise the name is left as it is and no extension is added.
					if (IsGifData())
					{
						ext = System.IO.Path.GetExtension(fName);
						if (ext != null && ext.Length > 0)
						{
							fName = fName.Replace(ext, StringDecoder.Decode("ᒗᓐᓒᓏ"));
						}
						else
						{
							fName += StringDecoder.Decode("ᒗᓐᓒᓏ");
						}
					}
				}
				else
				{
					if (!fName.EndsWith(ext))
					{
						fName += ext;
					}
				}
			}
			else // get a brand new filename
			{
				// The name is a fresh GUID string on every call, so two parts that both lack a
				// usable name never collide.
				fName = System.Guid.NewGuid().ToString().Replace(StringDecoder.Decode("ᒖ"), string.Empty);
				fName += ext;
			}

			return fName;
		}

		internal static char[] pathTrimChars = { '/', '\\' };

		/// <summary>
		/// Creates a file path equal to fp = pa + cp + fn where.
		/// </summary>
		/// <param name="startPath">pa = start path portion (an absolute path)</param>
		/// <param name="childDirPath">cp = child path (typically specified from a data object)</param>
		/// <param name="fileName">fn = filename</param>
		/// <returns>The combined file path</returns>
		internal static string CombinePath(string startPath, string childDirPath, string fileName)
		{
			if (startPath == null)
			{
				throw new ArgumentNullException(StringDecoder.Decode("ᓍᓒᓛᓎᓌᓝᓘᓛᓢ"), StringDecoder.Decode("ᓍᓒᓛᓎᓌᓝᓘᓛᓢᒉᓌᓊᓗᓗᓘᓝᒉᓋᓎᒉᓗᓞᓕᓕᒗ"));
			}
			// A null or blank file name is rejected because the result would be a bare directory
			// path.
			if (fileName == null || fileName.Trim().Length == 0)
			{
				throw new ArgumentNullException(StringDecoder.Decode("ᓏᓒᓕᓎᒷᓊᓖᓎ"), StringDecoder.Decode("ᓏᓒᓕᓎᒷᓊᓖᓎᒉᓌᓊᓗᓗᓘᓝᒉᓋᓎᒉᓗᓞᓕᓕᒉᓘᓛᒉᓊᒉᓣᓎᓛᓘᒉᓕᓎᓗᓐᓝᓑᒉᓜᓝᓛᓒᓗᓐᒗ"));
			}

			// Get rid of any trailing whitespace
			startPath = startPath.Trim();
			if (startPath.Length == 0)
			{
				throw new ArgumentNullException(StringDecoder.Decode("ᓍᓒᓛᓎᓌᓝᓘᓛᓢ"), StringDecoder.Decode("ᓍᓒᓛᓎᓌᓝᓘᓛᓢᒉᓌᓊᓗᓗᓘᓝᒉᓋᓎᒉᓊᒉᓣᓎᓛᓘᒉᓕᓎᓗᓐᓝᓑᒉᓜᓝᓛᓒᓗᓐᒗ"));
			}

			// Trim any and all '/' and '\' chars off the end
			startPath = startPath.TrimEnd(pathTrimChars);

			// Add the OS File path sep char
			startPath += System.IO.Path.DirectorySeparatorChar;

			// Child directory path
			string chldPath;
			if (childDirPath != null)
			{
				// Get rid of any trailing whitespace
				chldPath = childDirPath.Trim(pathTrimChars).Trim();
				// A child path that is empty after trimming is skipped, so no empty folder segment
				// or extra separator is added.
				if (chldPath.Length > 0)
				{
					startPath += chldPath;

					// Add the OS File path sep char
					startPath += System.IO.Path.DirectorySeparatorChar;
				}
			}

			// Now add the file name portion
			string fullpath = startPath;
			fullpath += fileName;

			return fullpath;

		}

		/// <summary>
		/// Specifies the character set used to encode the document
		/// </summary>
		public string CharSet
		{
			get { return m_strCharSet; }
			set { m_strCharSet = value; }
		}

		/// <summary>
		/// Specifies the unique document identifier. This value should be unique
		/// across the set of documents.
		/// </summary>
		public string ContentId
		{
			get { return m_strContentId; }
			set { m_strContentId = value; }
		}

		/// <summary>
		/// URL reference for the document
		/// </summary>
		public string ContentLocation
		{
			get { return m_strContentLocation; }
			set { m_strContentLocation = value; }
		}

		/// <summary>
		/// Specifies the MIME content type
		/// </summary>
		public string ContentType
		{
			get { return m_strContentType; }
			set { m_strContentType = value; }
		}

		/// <summary>
		/// Byte array representation of the file content
		/// </summary>
		public byte[] Data
		{
			get { return m_data; }
			set {  m_data = value; }
		}

		/// <summary>
		/// Represents the absolute file path to use when saving
		/// </summary>
		public string FilePath
		{
			get
			{
				if (m_filePath != null)
				{
					// The getter stores the trimmed value back, so FilePath never returns leading
					// or trailing whitespace.
					m_filePath = m_filePath.Trim();
				}
				return m_filePath;
			}
			set { m_filePath = value; }
		}

		/// <summary>
		/// Text associated with the saved file
		/// </summary>
		public string Text
		{
			get { return m_text; }
			set { m_text = value; }
		}

		string m_strCharSet;
		string m_strContentId;
		string m_strContentLocation;
		string m_strContentType;
		byte[] m_data;
		string m_filePath;
		string m_text;

		public class Directories
		{
			public static string Css
			{
				get
				{
					// Setting a folder name to null restores its default on the next read.
					// ClearAll sets empty strings instead, so defaults are not restored after it.
					if (m_css == null)
					{
						m_css = StringDecoder.Decode("ᓌᓜᓜ");
					}
					return m_css;
				}
				set { m_css = value; }
			}
			public static string Image
			{
				get
				{
					if (_Image == null)
					{
						_Image = StringDecoder.Decode("ᓒᓖᓊᓐᓎᓜ");
					}
					return _Image;
				}
				set { _Image = value; }
			}
			public static string Script
			{
				get
				{
					if (_Script == null)
					{
						_Script = StringDecoder.Decode("ᓜᓌᓛᓒᓙᓝᓜ");
					}
					return _Script;
				}
				set { _Script = value; }
			}

			public static string Frame
			{
				get { return _Frame; }
				set { _Frame = value; }
			}


			public static string IFrame
			{
				get { return _IFrame; }
				set { _IFrame = value; }
			}


			public static string Embed
			{
				get { return _Embed; }
				set { _Embed = value; }
			}


			public static string Html
			{
				get { return _Html; }
				set { _Html = value; }
			}


			public static string Unknown
			{
				get { return _Unknown; }
				set { _Unknown = value; }
			}

			/// <summary>
			/// Clears all internal elements
			/// </summary>
			public static void ClearAll()
			{
				// Only Css, Image and Script have defaults that come back after a null. The other
				// folder names stay null once set to null.
				Css = string.Empty;
				Image = string.Empty;
				Script = string.Empty;
				Frame = string.Empty;
				IFrame = string.Empty;
				Embed = string.Empty;
				Html = string.Empty;
				Unknown = string.Empty;
			}

			static string m_css = StringDecoder.Decode("ᓌᓜᓜ");
			static string _Image = StringDecoder.Decode("ᓒᓖᓊᓐᓎᓜ");
			static string _Script = StringDecoder.Decode("ᓜᓌᓛᓒᓙᓝᓜ");
			static string _Frame = StringDecoder.Decode("ᓏᓛᓊᓖᓎᓜ");
			static string _IFrame = StringDecoder.Decode("ᓒᓏᓛᓊᓖᓎᓜ");
			static string _Embed = StringDecoder.Decode("ᓎᓖᓋᓎᓍᓍᓎᓍ");
			static string _Html = StringDecoder.Decode("ᓑᓝᓖᓕᓌᓘᓗᓝᓎᓗᓝ");
			static string _Unknown = StringDecoder.Decode("ᓞᓗᓔᓗᓘᓠᓗ");


		}
	}
}
