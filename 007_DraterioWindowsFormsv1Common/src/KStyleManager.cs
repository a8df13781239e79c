/*
 * Keeps an XML style definition as a string and applies it to a set of registered objects. Objects
 * are added and removed through IncludeClass and ExcludeClass. The LoadStyle overloads read XML
 * from a file, reader, text reader or stream and copy its OuterXml into StyleXml. ApplyStyle
 * parses StyleXml, calls BeginInit on each registered ISupportInitialize object, and deserializes
 * into each object the first Class element whose Type attribute equals its full type name. It then
 * calls EndInit on those objects.
 */
using System;
using System.IO;
using System.Xml;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Printing;
using System.ComponentModel;
using System.Collections;
using System.Windows.Forms;
using System.Resources;
using System.Security.Cryptography;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.Common
{
	/// <summary>
	/// Represents a Style Manager that allows styling classes.
	/// </summary>
    [ToolboxBitmapAttribute(typeof(KStyleManager), "KStyleManager.ico")]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    [Designer(typeof(KStyleManagerDesigner))]
    public class KStyleManager : Component
	{
        #region [Private Fields]

        private     System.ComponentModel.Container    components            = null;
        protected   string                              PStyleXml             = "";
        /// <summary>
        /// Registered objects, kept in insertion order without duplicates; Contains and Remove
        /// match by Equals.
        /// </summary>
        private     ArrayList                           MyClasses             = new ArrayList();
        /// <summary>
        /// Shared document, reloaded by ApplyStyle and by every LoadStyle overload.
        /// </summary>
        private     System.Xml.XmlDocument              MyStyleXmlDocument    = new System.Xml.XmlDocument();

        #endregion //[Private Fields]

        #region [Constructors n Destructors]

        public KStyleManager(System.ComponentModel.IContainer container)
		{
			// Adding to the container means the container's disposal also disposes this component.
			container.Add(this);
            InitializeComponent();
		}

        public KStyleManager()
		{
            InitializeComponent();
        }

        #endregion //[Constructors n Destructors]

        #region [Methods]

        //Component Designer Generated Code
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }

        #endregion //[Methods]

        #region [Properties]

        /// <summary>
        /// Indicates the Xml string containing the style definition.
        /// </summary>
        [Description("Indicates the Xml string containing the style definition.")]
        [Browsable(false),
         DefaultValue("")]
		public string StyleXml
		{
			get
			{
                return PStyleXml;
			}
			set
			{
                PStyleXml = value;
			}
		}
        /// <summary>
        /// Should the StyleXml Property Serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeStyleXml()
        {            
            // An empty string means no style, so nothing is written to designer code.
            return (PStyleXml != "");
        }

        #endregion 

        #region [KDesigner Interface]

        internal void IncludeClass(Object MyClass)
        {
            // A repeated include is ignored, so each object is styled at most once per ApplyStyle.
            if (!(MyClasses.Contains(MyClass)))
            {
                MyClasses.Add(MyClass);
            }
        }
        internal void ExcludeClass(Object MyClass)
        {
            if ((MyClasses.Contains(MyClass)))
            {
                MyClasses.Remove(MyClass);
            }
        }
        /// <summary>
        /// Applies style to classes.
        /// </summary>
        public void ApplyStyle()
        {
            try
            {
                // With no resolver, external resources such as DTDs are not fetched while parsing.
                MyStyleXmlDocument.XmlResolver = null;
                // An empty or malformed StyleXml makes LoadXml throw; the catch shows a warning
                // and returns before any object is touched.
                MyStyleXmlDocument.LoadXml(PStyleXml);
            }
            catch
            {
                MessageBox.Show("There is no defined style to apply!", "Defined Style",MessageBoxButtons.OK,MessageBoxIcon.Warning);
                return;
            }
            XmlNodeList MyNodeList;
            // Three separate passes put every object into initialization mode before any
            // properties are set, and end initialization only after all objects have been styled.
            foreach (Object MyObject in MyClasses)
            {
                // The interface is looked up by name, ignoring case.
                if (MyObject.GetType().GetInterface("ISupportInitialize",true) != null)
                {
			        ((ISupportInitialize)MyObject).BeginInit();
                }
            }
            foreach (Object MyObject in MyClasses)
            {
			    // For an object of type A.B.Button this selects /Style/Class[@Type='A.B.Button'];
			    // only the first match is used, and objects without a match keep their current
			    // values.
			    MyNodeList = MyStyleXmlDocument.SelectNodes("/Style/Class[@Type='" + MyObject.GetType().FullName + "']");
			    if (MyNodeList.Count > 0)
			    {
				    XmlSerializer.DeSerializeObjectFromXML(MyObject,(XmlElement)MyNodeList[0]);
			    }
            }
            foreach (Object MyObject in MyClasses)
            {
			    if (MyObject.GetType().GetInterface("ISupportInitialize",true) != null)
                {
                    ((ISupportInitialize)MyObject).EndInit();
                }
            }
        }

        /// <summary>
        /// Loads a style from Xml file.
        /// </summary>
        /// <param name="fileName">xml file URL.</param>
        public void LoadStyle(string fileName)
        {
            try
            {
                MyStyleXmlDocument.XmlResolver = null;
			    // On any load failure the error is swallowed and the document is replaced with an
			    // empty one.
			    MyStyleXmlDocument.Load(fileName);
            }
            catch
            {
                MyStyleXmlDocument = new XmlDocument();
            }
			// Runs even after a failure, so StyleXml becomes the empty OuterXml of the new
			// document and the previous style is lost.
			PStyleXml = MyStyleXmlDocument.OuterXml;
		}
		/// <summary>
		/// Loads a style from Xml reader.
		/// </summary>
		/// <param name="xmlReader">XmlReader object containing the style.</param>
		public void LoadStyle(XmlReader xmlReader)
		{
            try
            {
                MyStyleXmlDocument.XmlResolver = null;
                // Same load-then-copy behavior as the file overload, reading from the given
                // XmlReader.
                MyStyleXmlDocument.Load(xmlReader);
            }
            catch
            {
                MyStyleXmlDocument = new XmlDocument();
            }
			PStyleXml = MyStyleXmlDocument.OuterXml;
		}
        /// <summary>
        /// Loads a style from a TextReader.
        /// </summary>
        /// <param name="textReader">TextReader object containing the style.</param>
		public void LoadStyle(System.IO.TextReader textReader)
		{
            try
            {
                MyStyleXmlDocument.XmlResolver = null;
                // Same behavior, reading from the TextReader.
                MyStyleXmlDocument.Load(textReader);
            }
            catch
            {
                MyStyleXmlDocument = new XmlDocument();
            }
			PStyleXml = MyStyleXmlDocument.OuterXml;
        }
        /// <summary>
        /// Loads a style into object from a stream containing the object.
        /// </summary>
        /// <param name="stream">A stream containing the style. </param>

        public void LoadStyle(System.IO.Stream stream)
		{
            try
            {
                MyStyleXmlDocument.XmlResolver = null;
                // Same behavior, reading from the stream.
                MyStyleXmlDocument.Load(stream);
            }
            catch
            {
                MyStyleXmlDocument = new XmlDocument();
            }
			PStyleXml = MyStyleXmlDocument.OuterXml;
		}

        #endregion //KDesigner Interface]
    
    }
}
