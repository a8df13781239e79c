/*
 * Builds a tree of rich-label elements from an HTML-like string. LoadXml normalizes the text with
 * ValidateXml, loads it as XML and hands each child of body to ParseHtml, which maps tag names to
 * element classes and recurses. Text, and any tag it does not know, goes to ParseTextElement,
 * which splits it into word and punctuation TextElements.
 */
using System;
using System.Collections;
using System.Text;
using System.ComponentModel;
using System.Xml;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	internal class HtmlParser
	{
		public HtmlParser()
		{
		}

		public void LoadXml(string xml, WindowlessControl parent)
		{
			XmlDocument objDoc = null;

			try
			{
				ValidateXml(ref xml);

				objDoc = new XmlDocument();
				// With no resolver set, no external DTD or entity is fetched while the document
				// loads.
				objDoc.XmlResolver = null;
				objDoc.LoadXml(xml);

				XmlNode body = objDoc.SelectSingleNode("//body");

				BaseElement rootParent = parent as BaseElement;
				foreach (XmlNode node in body.ChildNodes)
				{
					ParseHtml(node, rootParent);
				}
				
				// The root is initialized last, after every child of body has been attached to it.
				rootParent.Initialize(body);
			}
			catch (XmlException xmlex)
			{
				throw xmlex;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void ParseHtml(XmlNode node, WindowlessControl parent)
		{
			if (node == null)
				return;

			if (node.NodeType == XmlNodeType.Comment)
				return;

			BaseElement instance = null;
			// XmlNode.Name is "#text" for text nodes, and tag names are matched without regard to
			// case.
			switch (node.Name.ToLower())
			{
				case "#text":
					ParseTextElement(node.InnerText, parent as BaseElement);
					break;

				case "font":
					instance = new FontElement();
					break;

				case "br":
					instance = new BrElement();
					break;
				
				case "img":
					instance = new ImgElement();
					break;
				
				case "a":
					instance = new AElement();
					break;				

				case "i":
					instance = new ITagElement();
					break;

				case "u":
					instance = new UElement();
					break;

				case "b":
					instance = new BElement();
					break;

				case "strong":
					instance = new StrongElement();
					break;

				case "table":
					instance = new TableElement();
					break;

				case "row":
				case "tr":
					instance = new RowElement();
					break;

				case "col":
				case "td":
					instance = new ColElement();
					break;
				
				case "span":
					instance = new SpanElement();
					break;
				
				default:
					// not supported html
					// leave it as TextElement
					StringBuilder sb = new StringBuilder();
					// Writes the tag back as literal text, so <foo>x</foo> becomes " <foo x/> ";
					// the return means its children are never parsed as elements.
					sb.AppendFormat(" <{0} {1}/> ", node.Name, node.InnerXml);
					ParseTextElement(sb.ToString(), parent as BaseElement);
					sb = null;
					return;
			}

			// Each element gets its parent and joins the parent's Container before its children
			// are parsed, then is initialized with its XML node once its own Container is filled.
			if (instance != null && parent != null)
			{
				instance.Parent = parent;
				parent.Container.Add(instance);

				foreach (XmlNode childNode in node.ChildNodes)
				{
					ParseHtml(childNode, instance);
				}

				instance.Initialize(node);
			} // end if instance != null
		}

		private void ParseTextElement(string contents, BaseElement parent)
		{
			bool wasLastSpace = false;
			if (contents != null && contents.Length > 0)
			{
				ArrayList arrParsedContents = new ArrayList();
				TextElement txt;
				string sValue = string.Empty;

				// Splits on the listed separators: spaces stick to the word before them, other
				// separators become one-character tokens, and CR and LF are dropped. For example
				// "Hi, you there" gives "Hi", ",", " ", "you ", "there".
				for (int i = 0; i < contents.Length; ++i)
				{
					char a = contents[i];

					if ("*//+-= .,:;?!()[]{}&%$\t\r\n".IndexOf(a) < 0)
					{
						if (wasLastSpace)
						{
							arrParsedContents.Add(sValue);
							sValue = string.Empty;
							wasLastSpace = false;
						}

						sValue += a.ToString();
					}
					else
					{
						if (a == ' ')
						{
							sValue += a.ToString();
							wasLastSpace = true;
						}
						else
						{
							if (sValue.Length > 0)
							{
								arrParsedContents.Add(sValue);
								wasLastSpace = false;
							}
							
							if (a != '\r' && a != '\n')
								arrParsedContents.Add(a.ToString());

							sValue = string.Empty;
						}
					}
				}

				// A trailing run made only of spaces is discarded.
				if (sValue.Length > 0 && sValue.Trim() != "")
					arrParsedContents.Add(sValue);

				if (arrParsedContents.Count > 0)
				{
					foreach (string content in arrParsedContents)
					{
						txt = new TextElement();
						txt.Parent = parent;
						txt.Text = content;
						parent.Container.Add(txt);
					}
				}
			}
		}

		private void ValidateXml(ref string xmlText)
		{
			StringBuilder sb = new StringBuilder();
			sb.Append(xmlText);
			// Only the exact lowercase <br> is made self-closing, so the XML loader accepts it.
			sb.Replace("<br>", "<br/>");
			// Text not starting with <body is wrapped in a body element, so LoadXml can find a
			// body node.
			if (!xmlText.StartsWith("<body"))
			{
				sb.Insert(0, "<body>");
				sb.Append("</body>");
			}
			xmlText = sb.ToString();

			RichElement parser = new RichElement();
			try
			{
				parser.Parse(xmlText);
			}
			catch (Exception ex)
			{
				throw ex;
			}

			// The XML actually loaded is what RichElement produces from the parsed text, not the
			// wrapped string itself.
			xmlText = parser.GetXml();
		}
	}
}
