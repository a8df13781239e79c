using System;
using System.Text;
using System.Collections;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	#region Rich Element
	/// <summary>
	/// Hand-written, forgiving parser for the label markup: one instance holds the cursor state for
	/// a whole parse and doubles as a tree node; text runs are child nodes named "#text".
	/// </summary>
	internal class RichElement
	{
		private string PXmlText;
		private string PName;
		private string PInnerText;

		private int PPos;
		private int PLastPos;
		private int PMaxLength;
		private char PChar;
		private char PLastChar;

		StringBuilder PBuffer;

		private ArrayList PElements;
		private Hashtable PAttributes;
		private RichElement PParent;

		private bool PIsClosed;

		public RichElement()
		{
			PElements = new ArrayList();
		}

		public string Name
		{
			get
			{
				return PName;
			}
			set
			{
				PName = value;
				if (PName != null && PName.Length > 0)
				{
					PName = PName.ToLower();
				}
			}
		}

		public string InnerText
		{
			get { return PInnerText; }
			set { PInnerText = value; }
		}

		public bool IsClosed
		{
			get { return PIsClosed; }
			set { PIsClosed = value; }
		}

		#region Public Methods
		public void Parse(string xml)
		{
			PXmlText = xml;
			PPos = 0;
			PMaxLength = PXmlText.Length;

			PBuffer = new StringBuilder();
			SkipWhiteSpace();

			if (PChar == '<')
			{
				ReadElement(this);
			}
		}

		public string GetXml()
		{
			if (PBuffer != null)
			{
				PBuffer.Length = 0;
			}
			else
			{
				PBuffer = new StringBuilder();
			}

			WriteToBuffer(PBuffer, 0);

			return PBuffer.ToString();
		}

		#endregion Public Methods

		#region Private Methods

		/// <summary>
		/// Returns at the first non-blank; a space right after '&gt;' is kept so text like
		/// "&lt;b&gt;a&lt;/b&gt; b" doesn't lose its separator. Tabs are not skipped.
		/// </summary>
		private int SkipWhiteSpace()
		{
			PLastChar = PChar;
			PLastPos = PPos;

			while (PPos < PMaxLength)
			{
				PChar = PXmlText[PPos];
				if (PChar != ' ' && PChar != '\n' && PChar != '\r')
				{
					return PPos;
				}

				// Preserve white space after tags

				if (PLastChar == '>' && PChar == ' ')
				{
					return PPos;
				}

				PPos++;
			}

			return PPos;
		}

		private void ReadElement(RichElement element)
		{
			element.PAttributes = new Hashtable();

			PPos++; // Position after opening tag '<' character

			ReadName();
			element.Name = PBuffer.ToString();
			PBuffer.Length = 0;
			// Attributes
			ReadAttributes(element);

			// Read Contents
			while (PPos < PMaxLength)
			{
				SkipWhiteSpace();

				if (PChar == '<')
				{
					PPos++;

					// Skip all white space
					SkipWhiteSpace();

					if (PChar != '/')
					{
						// Handle the case where there is no separation between two tags.
						PPos = PLastPos - 1;

						RichElement RichElement = new RichElement();
						RichElement.PParent = element;
						ReadElement(RichElement);
						element.PElements.Add(RichElement);

						ReadText();
						if (PBuffer.Length > 0)
						{
							CreateTextElement(element);
						}
					}
					else
					{
						PPos++;
						ReadName();

						SkipWhiteSpace();

						if (PChar == '>')
						{
							PPos++;
							// Skip all white space
							SkipWhiteSpace();
						}

						if (PBuffer.Length > 0)
						{
							string closingTag = PBuffer.ToString().ToLower();
							// Okay to check if closing tag matches and if so then that object IsClosed
							if (element.Name == closingTag)
							{
								element.IsClosed = true;
								return;
							}
							else	// See if it closes any parent tags
							{
								// A closing tag that doesn't match this element may close an
								// ancestor; the walk stops at the first match, and an unmatched
								// name closes nothing.
								for (RichElement ParentRichElement = element.PParent; ParentRichElement != null; ParentRichElement = ParentRichElement.PParent)
								{
									if (ParentRichElement.Name == closingTag)
									{
										ParentRichElement.IsClosed = true;
										return;
									}
								}
							}
						}

						return;
					}
				}
				else
				{
					if (PChar == '/')
					{
						PPos++;
						SkipWhiteSpace();
					}

					if (PChar == '>') // this is the case of an empty tag such as the 'br' tag
					{
						// PLastChar is the character before the skip, so "/>" marks a self-closed
						// element while a bare '>' just ends the opening tag.
						if (PLastChar != '/')
						{
							PPos++;
							// Allow for white space by calling ReadText() and not ReadName()

							ReadText();
							if (PBuffer.Length > 0)
							{
								CreateTextElement(element);
								PBuffer.Length = 0;
							}
						}
						else
						{
							element.IsClosed = true;
							PPos++;
							SkipWhiteSpace();
							return;
						}
					}
					else
					{
						// Allow for white space by calling ReadText() and not ReadName()
						ReadText();

						if (PBuffer.Length > 0)
						{
							CreateTextElement(element);
						}
					}
				}
			}
		}


		private void ReadName()
		{
			PBuffer.Length = 0;
			SkipWhiteSpace();
			while (PPos < PMaxLength)
			{
				PChar = PXmlText[PPos];
				if (PChar == '<')
				{
					return;
				}
				else if (PChar != ' ' && PChar != '=' && PChar != '>' && PChar != '/')
				{
					PBuffer.Append(PChar);
				}
				else
				{
					return;
				}

				PPos++;
			}
		}

		private void ReadAttributes(RichElement element)
		{
			while (PPos < PMaxLength)
			{
				// Skip all white space
				SkipWhiteSpace();
				if (PChar == '<' || PChar == '>' || PChar == '/')
				{
					// A '>' that follows a quoted value ends the opening tag here, so the content
					// loop doesn't see it.
					if (PChar == '>' && PLastChar == '\'')
					{
						PPos++;
						SkipWhiteSpace();
					}
					return;
				}

				ReadName();
				if (PBuffer.Length > 0)
				{
					string attributeName = PBuffer.ToString();
					PBuffer.Length = 0;
					bool hasAttributeValue = ReadAttributeValue();

					// An attribute with quotes but no content still counts, so a='' is kept as an
					// empty value.
					if (PBuffer.Length > 0 || hasAttributeValue == true)
					{
						element.PAttributes[attributeName] = PBuffer.ToString();
						PBuffer.Length = 0;
						// Steps past the closing quote (or the '>' that stopped the value).
						PPos++;
					}
					else
					{
						// This could be text after the closing tag such as:
						// 24 <i>hours</i> in a day
						// The space between 24 and <i> is an attribute but contains no attribute value
						PBuffer.Append(attributeName);
						// A bare word with no '=' is stored back as text, not as an attribute.
						if (PChar == '>')
						{
							PBuffer.Append(PChar);
						}
						CreateTextElement(element);
					}
				}
				else
				{
					return;
				}
			}
		}

		private bool ReadAttributeValue()
		{
			bool hasAttributeValue = false;
			SkipWhiteSpace();
			// Markup that ends right after an attribute name has no value to read.
			if (PPos >= PMaxLength)
			{
				return false;
			}
			PChar = PXmlText[PPos];

			if (PChar == '<')
			{
				return false;
			}
			else if (PChar == '=')
			{
				PPos++;
				SkipWhiteSpace();
				// Only an opening quote makes the value count; an unquoted value is read until a
				// quote, '<' or '>' and still reports false.
				if (PChar == '"' || PChar == '\'')
				{
					PPos++;
					SkipWhiteSpace();
					hasAttributeValue = true;
				}

				while (PPos < PMaxLength)
				{
					PChar = PXmlText[PPos];
					if (PChar == '"' || PChar == '\'' || PChar == '>' || PChar == '<')
					{
						return hasAttributeValue;
					}
					else
					{
						PBuffer.Append(PChar);
					}

					PPos++;
				}
			}

			return false;
		}

		/// <summary>
		/// Collects text up to the next '&lt;', dropping CR, LF and tabs.
		/// </summary>
		private void ReadText()
		{
			PBuffer.Length = 0;
			while (PPos < PMaxLength)
			{
				PChar = PXmlText[PPos];
				if (PChar == '<')
				{
					return;
				}
				else if (PChar != '\r' && PChar != '\n' && PChar != '\t')
				{
					PBuffer.Append(PChar);
				}
				PPos++;
			}
		}

		private void CreateTextElement(RichElement element)
		{
			RichElement RichElement = new RichElement();
			// Name of element that is text is '#text'
			RichElement.PName = "#text";
			RichElement.PInnerText = EncodeText(PBuffer.ToString());
			element.PElements.Add(RichElement);
			PBuffer.Length = 0;
		}

		/// <summary>
		/// Only '&gt;' is escaped; '&lt;' can't appear in text because ReadText stops on it.
		/// </summary>
		private string EncodeText(string text)
		{
			return text.Replace(">", "&gt;");
		}


		/// <summary>
		/// Elements seen closed are written as markup, indented four spaces per level; unclosed
		/// ones are written escaped (&amp;lt;) on one line.
		/// </summary>
		private void WriteToBuffer(StringBuilder buffer, int indentLevel)
		{
			string tabSpaces = string.Empty;
			if (indentLevel > 0)
			{
				for (int x = 0; x < indentLevel; x++)
				{
					tabSpaces += "    ";
				}
			}

			if (PIsClosed)
			{
				buffer.AppendFormat("{0}<{1} ", tabSpaces, PName);

				// Write attributes if any
				if (PAttributes != null && PAttributes.Count > 0)
				{
					foreach (string AttributeKey in PAttributes.Keys)
					{
						buffer.AppendFormat("{0}='{1}' ", AttributeKey, PAttributes[AttributeKey]);
					}
				}

				// HasElements()
				if (PElements.Count > 0)
				{
					buffer.Append(">");
				}

				int PreIndentedTextLength = buffer.Length;
				indentLevel++;
				foreach (RichElement childElement in PElements)
				{
					if (childElement.Name != "#text")
					{
						// This is a special case for add the '<' char when actually talking about XML text..
						if (childElement.Name == string.Empty)
						{
							buffer.Append("&lt;");
						}
						else
						{
							buffer.Append("\r\n");
							childElement.WriteToBuffer(buffer, indentLevel);
						}
					}
					else
					{
						buffer.Append(childElement.PInnerText);
					}
				}
				// Adds a line break only when children wrote something.
				if (PreIndentedTextLength != buffer.Length)
				{
					buffer.Append("\r\n");
				}

				if (PElements.Count > 0)
				{
					buffer.AppendFormat("{0}</{1}>", tabSpaces, PName);
				}
				else
				{
					buffer.Append("/>");
				}
			}
			else
			{
				buffer.AppendFormat("&lt;{0} ", PName);

				// Write attributes if any
				if (PAttributes != null && PAttributes.Count > 0)
				{
					foreach (string attributeKey in PAttributes.Keys)
					{
						buffer.AppendFormat("{0}='{1}' ", attributeKey, PAttributes[attributeKey]);
					}
				}

				indentLevel++;
				foreach (RichElement childElement in PElements)
				{
					if (childElement.Name != "#text")
					{
						// This is a special case for add the '<' char when actually talking about XML text..
						if (childElement.Name == string.Empty)
						{
							buffer.Append("&lt;");
						}
						else
						{
							childElement.WriteToBuffer(buffer, indentLevel);
						}
					}
					else
					{
						buffer.Append(childElement.PInnerText);
					}
				}
			}
		}
		#endregion Private Methods
	}
	#endregion Rich Element

	#region Html Converter
	internal class HtmlConverter
	{
	}
	#endregion Html Converter

}
