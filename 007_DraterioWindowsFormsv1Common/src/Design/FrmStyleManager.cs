/*
 * Edits a style: an embedded class-filter XML names classes to create, one instance of each is
 * kept in MyClasses, and their property values are read from and written to a Style XML document.
 * ResetStyle fills MyClasses and the type combo together. DeSerializeStyle copies matching XML
 * onto those instances, and SerializeStyle rebuilds the XML from them. Instances must exist before
 * deserializing, so the string constructor runs ResetStyle before DeSerializeStyle.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Globalization;
using System.Windows.Forms;
using System.Xml;
using System.ComponentModel;


namespace Draterio.Windows.Forms.v1.Common.Design
{
    partial class FrmStyleManager : FrmControlStyle
    {
        /// <summary>
        /// Several paths assign a new document here (failed load, file open, every serialize), so a
        /// reference taken earlier may not match the current one.
        /// </summary>
        internal XmlDocument MyStyleXmlDocument = new XmlDocument();
        /// <summary>
        /// Index i here matches index i in CboTypes.Items, because both are added and cleared
        /// together; CboTypes_SelectedIndexChanged relies on that pairing.
        /// </summary>
        internal List<Object> MyClasses = new List<Object>();

        /// <summary>
        /// Initialising Methods
        /// -------------------
        /// </summary>
        public FrmStyleManager()
        {
            // Status is set to true only while InitializeComponent builds the controls, then set
            // back to false.
            this.KWF1LicenseProvider.Status = true;
            InitializeComponent();
            this.KWF1LicenseProvider.Status = false;
        }
        public FrmStyleManager(String MyStyleXmlString)
        {
            this.KWF1LicenseProvider.Status = true;
            InitializeComponent();
            try
            {
                // With no resolver, external DTDs and entities referenced by the XML are not
                // fetched while loading.
                MyStyleXmlDocument.XmlResolver = null;
                MyStyleXmlDocument.LoadXml(MyStyleXmlString);
            }
            catch
            {
                // A malformed or empty string leaves an empty document, so DeSerializeStyle finds
                // no Class nodes and every instance keeps its default values.
                MyStyleXmlDocument = new XmlDocument();
            }
            finally 
            {
                ResetStyle();
                DeSerializeStyle();
            }
            this.KWF1LicenseProvider.Status = false;
        }

        /// <summary>
        /// Form Events
        /// -----------
        /// </summary>
        private void BtnOpenStyle_Click(object sender, EventArgs e)
        {
            OpenFileDialog MyDialog = new OpenFileDialog();
            MyDialog.Filter = "Draterio! Windows Forms StyleManager File(*.kwsm)|*.kwsm";
            MyDialog.Title = "Open Draterio! Windows Forms StyleManager File...";
            if (MyDialog.ShowDialog() == DialogResult.OK)
            {
                try
                {
                    XmlDocument MyLoadedDOM = new XmlDocument();
                    MyLoadedDOM.XmlResolver = null;
                    MyLoadedDOM.Load(MyDialog.FileName);
                    // The field is replaced only after Load succeeds, so a failed open keeps the
                    // previous style and just shows the error message.
                    MyStyleXmlDocument = MyLoadedDOM;
                    DeSerializeStyle();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, "Open Style!", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            PGrid.Refresh();
            MyDialog.Dispose();
        } 
        private void BtnSaveStyle_Click(object sender, EventArgs e)
        {
            SaveFileDialog MyDialog = new SaveFileDialog();
            MyDialog.Filter = "Draterio! Windows Forms StyleManager File(*.kwsm)|*.kwsm";
            MyDialog.Title = "Save Draterio! Windows Forms StyleManager File...";
            if (MyDialog.ShowDialog() == DialogResult.OK)
            {
                // The document is rebuilt from the live instances first, so edits made in PGrid
                // are written to the file.
                SerializeStyle();
                MyStyleXmlDocument.Save(MyDialog.FileName);
            } 
            MyDialog.Dispose();
        }
        private void BtnResetStyle_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show(this, "Resetting the style will cause everything you have done so far to be lost, do you want to reset anyway?", 
                                "Reset Style!", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) == DialogResult.OK) 
            { ResetStyle(); }
        }
        private void CboTypes_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedIndex is -1 after the items are cleared, so the guard skips that case.
            if (CboTypes.SelectedIndex > -1) { InitializeClass(MyClasses[CboTypes.SelectedIndex]); }
        }
        
        /// <summary>
        /// StyleManager Methods
        /// --------------------
        /// </summary>
        protected void ResetStyle() 
        {
            TrvClasses.Nodes.Clear();
            PGrid.SelectedObject = null;
            CboTypes.Items.Clear();
            MyClasses.Clear();
            XmlDocument MyTempDOM = new XmlDocument();
            // The filter lists Assemblies/Assembly nodes with File and Name attributes, each
            // holding Classes/Class nodes with NameSpace and ClassName attributes.
            MyTempDOM.LoadXml(Properties.Resources.ClassFilter);
            XmlNodeList MyAssemblyNodes = MyTempDOM.SelectNodes(@"/Assemblies/Assembly");
            foreach (XmlNode MyAssemblyNode in MyAssemblyNodes)
            {
                Assembly MyAssembly = null;
                // An empty File attribute means this assembly; otherwise the file is loaded from
                // AssemblyPath, and a load failure silently skips all of that assembly's classes.
                if (MyAssemblyNode.Attributes["File"].Value == String.Empty)
                { MyAssembly = Assembly.GetExecutingAssembly(); }
                else
                {
                    try
                    { MyAssembly = Assembly.LoadFile(KWF1LicenseProvider.AssemblyPath + @"\" + MyAssemblyNode.Attributes["File"].Value); }
                    catch { MyAssembly = null; }
                }
                if (MyAssembly != null)
                {
                    XmlNodeList MyClassNodes = MyAssemblyNode.SelectNodes("Classes/Class");
                    foreach (XmlNode MyClassNode in MyClassNodes)
                    {
                        // For example, NameSpace "A.B" and ClassName "C" create "A.B.C", listed as
                        // "C - " plus the assembly's Name. If no instance is created, the class
                        // gets no combo entry, which keeps both lists aligned.
                        Object MyClass = MyAssembly.CreateInstance(MyClassNode.Attributes["NameSpace"].Value + "." + MyClassNode.Attributes["ClassName"].Value);
                        if (MyClass != null) { CboTypes.Items.Add(MyClassNode.Attributes["ClassName"].Value + " - " + 
                                                MyAssemblyNode.Attributes["Name"].Value); MyClasses.Add(MyClass); }
                    } 
                }
            }
            // This raises SelectedIndexChanged and shows the first class; it needs at least one
            // class created, because with no items setting index 0 throws.
            CboTypes.SelectedIndex = 0;
        }
        protected void DeSerializeStyle() 
        {
            XmlNodeList MyClassNodes;
            foreach (Object MyClass in MyClasses)
            {
                // Nodes are matched on a Type attribute equal to the instance's full runtime type
                // name; only the first match is applied, and instances with no match are left
                // unchanged.
                MyClassNodes = MyStyleXmlDocument.SelectNodes(@"/Style/Class[@Type='" + MyClass.GetType().FullName + "']");
                if (MyClassNodes.Count > 0) { XmlSerializer.DeSerializeObjectFromXML(MyClass, (XmlElement)MyClassNodes[0]); }
            }
            PGrid.Refresh();
        }
        protected void SerializeStyle() 
        {
            // The document is rebuilt from scratch: a Style root whose Version attribute is this
            // assembly's version, converted by the Version property's type converter.
            MyStyleXmlDocument = new XmlDocument();
            PropertyDescriptor pd;
            XmlElement xmlParentElm, xmlClass;
            XmlAttribute xmlAttr;
            // A fixed tr-TR culture with user overrides off is passed to every class, so number
            // and date formatting does not depend on the machine's settings.
            CultureInfo cinfo = new CultureInfo("tr-TR", false);
            pd = TypeDescriptor.GetProperties(this.GetType().Assembly.GetName())["Version"];
            xmlParentElm = MyStyleXmlDocument.CreateElement("Style");
            xmlAttr = MyStyleXmlDocument.CreateAttribute("Version");
            xmlAttr.Value = pd.Converter.ConvertToString(this.GetType().Assembly.GetName().Version);
            xmlParentElm.Attributes.Append(xmlAttr); 
            foreach (Object MyClass in MyClasses)
            {
                xmlClass = XmlSerializer.SerializeClassToXml(MyClass, MyStyleXmlDocument, true, cinfo);
                xmlParentElm.AppendChild(xmlClass);  
            }
            MyStyleXmlDocument.AppendChild(xmlParentElm);
        }
        internal XmlDocument GetStyleXML()
        {
            // The style is serialized before returning, so callers get the current instance values
            // rather than the last loaded file.
            SerializeStyle();
            return MyStyleXmlDocument;
        }
    }
}
