#region Using Directives
using System;
using System.IO; 
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Xml;
using Draterio.Windows.Forms.v1.Common.Properties;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
#endregion

namespace Draterio.Windows.Forms.v1.Common
{
    #region XmlSerializer Class
    /// <summary>
    /// Class XmlSerializer.
    /// </summary>
    internal sealed class XmlSerializer
    {
        #region Constructor Codes
        /// <summary>
        /// Initializes a new instance of the <see cref="XmlSerializer"/> class.
        /// </summary>
        public XmlSerializer()
		{
		}
		#endregion

        #region Static Serialization Code
        /// <summary>
        /// Serializes a Object to the given XmlDocument.
        /// </summary>
        /// <param name="MyObject">The object to serialize.</param>
        /// <param name="MyXmlDocument">The XmlDocument which store the Info of the Serialization.</param>
        /// <param name="FilterProperties">Filter the designer properties.</param>
        public static void SerializeObjectToXml(Object MyObject, XmlDocument MyXmlDocument, Boolean FilterProperties) //Objeyi XMLe dönüştürür
        {
            // A fixed culture is used so numbers, colours and sizes are written the same way on
            // every machine. The reading side builds the same culture, and the two must stay in
            // step or stored values will not parse back.
            CultureInfo MyCultureInfo = new CultureInfo("tr-TR",false);

            // The root element name is checked on load. A document whose first node has another
            // name is ignored.
            System.Xml.XmlElement MyXmlElement = MyXmlDocument.CreateElement("KWFControlStyle");

            MyXmlElement.AppendChild(SerializeClassToXml(MyObject, MyXmlDocument, FilterProperties, MyCultureInfo));

            MyXmlDocument.AppendChild(MyXmlElement);
        }

        /// <summary>
        /// Serializes a Object to a XmlElement.
        /// </summary>
        /// <param name="MyClass">The class.</param>
        /// <param name="MyXmlDocument">My XML document.</param>
        /// <param name="FilterProperties">Filter the designer properties.</param>
        /// <param name="MyCultureInfo">Culture information for this class.</param>
        /// <returns>The Information of the Class as XmlElement.</returns>
        public static XmlElement SerializeClassToXml(Object MyClass, XmlDocument MyXmlDocument, Boolean FilterProperties, CultureInfo MyCultureInfo) //Sınıfı XMLe dönüştürür
        {
            // The filter document is a shared static field and is reloaded from the resource on
            // every filtered call, including each nested call.
            if (FilterProperties == true) //Filtre olayı var ise
            {
                MyPropertyFilterXmlDocument.LoadXml(Resources.PropertyFilter);
            }

            XmlElement MyXmlElement = MyXmlDocument.CreateElement("Class");
            XmlAttribute MyXmlAttribute = MyXmlDocument.CreateAttribute("Type");
            MyXmlAttribute.Value = MyClass.GetType().FullName;
            MyXmlElement.Attributes.Append(MyXmlAttribute);

            MyXmlAttribute = MyXmlDocument.CreateAttribute("Version");
            // The version is written through the version's type converter. It is only recorded,
            // and loading never reads it.
            PropertyDescriptor MyVersionPropertyDescriptor = TypeDescriptor.GetProperties(MyClass.GetType().Assembly.GetName())["Version"];
            MyXmlAttribute.Value = MyVersionPropertyDescriptor.Converter.ConvertToString(MyClass.GetType().Assembly.GetName().Version);            
            MyXmlElement.Attributes.Append(MyXmlAttribute);

            Boolean AddToXml;
            foreach (PropertyDescriptor MyPropertyBrowsable in TypeDescriptor.GetProperties(MyClass))
            {
                AddToXml = false;

                if (FilterProperties == true) //Filtre olayı var ise
                {
                    // Property names and the exact full type name must both match an entry in the
                    // filter. A type with no entry writes no properties at all.
                    if (MyPropertyFilterXmlDocument.SelectNodes("/Classes/Class[@Type='" + MyClass.GetType().FullName + "']/Property[@Name='" + MyPropertyBrowsable.Name + "']").Count > 0) //filtredeki kelime ile eşleşiyor ise
                    {	
                        AddToXml=true;
                    }
                }
                else //Filtre olayı yok ise
                {
                    // Without a filter, only properties that show in the property grid and can be
                    // set are kept, so loading can assign each one.
                    if (MyPropertyBrowsable.IsBrowsable == true && MyPropertyBrowsable.IsReadOnly == false) //Eğer browsable(görünebilir) ise ve readonly(sadece okunabilir) değil ise
                    {
                        AddToXml=true;
                    }
                }

                if (AddToXml) //Kayıt yapılacak ise
                {
                    MyXmlElement.AppendChild(SerializePropertyToXml(MyClass, MyPropertyBrowsable, MyXmlDocument, FilterProperties, MyCultureInfo));
                }
            }

            return MyXmlElement;
        }

        /// <summary>
        /// Serializes a Property to an XmlElement.
        /// </summary>
        /// <param name="MyObject">The Object.</param>
        /// <param name="MyPropertyDescriptor">The PropertyDescriptor of the serializing property.</param>
        /// <param name="MyXmlDocument">The XmlDocument which store the Info of the Serialization.</param>
        /// <param name="FilterProperties">Filter the designer properties.</param>
        /// <param name="MyCultureInfo">Culture information for this class.</param> 
        /// <returns>The Information of the Property as XmlElement.</returns>
        private static XmlElement SerializePropertyToXml(Object MyObject, PropertyDescriptor MyPropertyDescriptor, XmlDocument MyXmlDocument, Boolean FilterProperties, CultureInfo MyCultureInfo) //Özelliği XMLe dönüştürür
        {
            XmlElement MyXmlElement = MyXmlDocument.CreateElement("Property");
            XmlAttribute MyXmlAttribute = MyXmlDocument.CreateAttribute("Name");
            MyXmlAttribute.Value = MyPropertyDescriptor.Name;
            MyXmlElement.Attributes.Append(MyXmlAttribute);

            // This check must come before the converter test. A blend list holds several child
            // objects rather than one text value.
            if (MyPropertyDescriptor.PropertyType == typeof(GradientBlendCollection)) //Eğer GradientBlender ManyChild ise
            {
                GradientBlendCollection MyGradientBlend = (GradientBlendCollection)MyPropertyDescriptor.GetValue(MyObject);
                foreach (GradientBlend MyChild in MyGradientBlend)
                {
                    // Blend children are always filtered, whatever the caller passed. Their
                    // properties must therefore be listed in the filter resource.
                    MyXmlElement.AppendChild(SerializeClassToXml(MyChild, MyXmlDocument, true, MyCultureInfo));
                }
            }
            else if (MyPropertyDescriptor.Converter.CanConvertFrom(typeof(string)) == true) //Eğer dönüştürücü string formatını destekliyor ise
            {
                MyXmlAttribute = MyXmlDocument.CreateAttribute("Value");
                MyXmlAttribute.Value = MyPropertyDescriptor.Converter.ConvertToString(null, MyCultureInfo, MyPropertyDescriptor.GetValue(MyObject));
                MyXmlElement.Attributes.Append(MyXmlAttribute);
            }
            else if (MyPropertyDescriptor.PropertyType.GetProperties().Length > 0 && MyPropertyDescriptor.PropertyType != typeof(Image)) //Eğer Property'nin tipi class ise
            {
                if (MyPropertyDescriptor.GetValue(MyObject) != null)
                {
                    MyXmlElement.AppendChild(SerializeClassToXml(MyPropertyDescriptor.GetValue(MyObject), MyXmlDocument, FilterProperties, MyCultureInfo));
                }
            }
            else //Diğer herşey
            {
                MyXmlAttribute = MyXmlDocument.CreateAttribute("Value");
                // Values with no text converter and no properties are stored as Base64 binary
                // formatter data.
                MemoryStream MyMemoryStream = new MemoryStream();
                if (MyPropertyDescriptor.GetValue(MyObject) != null)
                {
                    BinaryFormatter MyBinaryFormatter = new BinaryFormatter();
                    MyBinaryFormatter.Serialize(MyMemoryStream, MyPropertyDescriptor.GetValue(MyObject));
                    byte[] MyByte = MyMemoryStream.GetBuffer();
                    MyXmlAttribute.Value = Convert.ToBase64String(MyByte);
                }
                else
                {
                    // The literal text "null" marks a missing value. The loader checks for the
                    // same literal and sets the property to null.
                    MyXmlAttribute.Value = "null";
                }
                MyXmlElement.Attributes.Append(MyXmlAttribute);
            }

            return MyXmlElement;
        }
        #endregion

        #region Static DeSerialization Code
        /// <summary>
        /// DeSerializes a Object from the given XmlDocument.
        /// </summary>
        /// <param name="MyObject">The Object.</param>
        /// <param name="MyXmlDocument">The XmlDocument which store the Info of the Serialization.</param>
        public static void DeSerializeObjectFromXML(Object MyObject, XmlDocument MyXmlDocument)
        {
            // Nothing happens when the document is empty or its first node is not the expected
            // root.
            if ((MyXmlDocument.HasChildNodes == true) && ( MyXmlDocument.FirstChild.Name == "KWFControlStyle") ) //Eğer XML içinde veri var ise
            {
                // The first child of the root is the single Class element written by the save
                // step.
                DeSerializeClassFromXml(MyObject, (System.Xml.XmlElement)MyXmlDocument.FirstChild.FirstChild);
            }
        }

        /// <summary>
        /// DeSerializes a Object from the given XmlElement.
        /// </summary>
        /// <param name="MyObject">The Object.</param>
        /// <param name="MyXmlElement">The XmlElement which store the Info of the Serialization.</param>
        public static void DeSerializeObjectFromXML(Object MyObject, XmlElement MyXmlElement)
        {
            DeSerializeClassFromXml(MyObject, MyXmlElement);
        }
        /// <summary>
        /// DeSerializes a XML Element to the given Class.
        /// </summary>
        /// <param name="MyClass">The Class.</param>
        /// <param name="MyXmlElement">The XmlElement which store the Info of the Serialization.</param>
        private static void DeSerializeClassFromXml(Object MyClass, XmlElement MyXmlElement) //Sınıfı XMLden geri xevirir
        {
            CultureInfo MyCultureInfo = new CultureInfo("tr-TR", false);
            // A Class element with no Property children leaves the object unchanged.
            if (MyXmlElement.HasChildNodes == true) //Eğer Property olarak child'lar var ise
            {
                PropertyDescriptor FindPropertyDescriptor;
                XmlElement MyXmlElementChild = (System.Xml.XmlElement)MyXmlElement.FirstChild;
                
                do //Bütün Propertyleri oku
                {
                    // Each Property element is looked up by name on the target. The name must
                    // still exist on the type being loaded into.
                    FindPropertyDescriptor = TypeDescriptor.GetProperties(MyClass)[MyXmlElementChild.Attributes["Name"].Value];
                    if (FindPropertyDescriptor != null)
                    {
                        DeSerializePropertyFromXml(MyClass, MyCultureInfo, FindPropertyDescriptor, MyXmlElementChild);
                    }
                    // A non-element sibling, such as a comment, would fail this cast.
                    MyXmlElementChild = (System.Xml.XmlElement)MyXmlElementChild.NextSibling;
                } while (MyXmlElementChild != null);

            }
        }

        /// <summary>
        /// DeSerializes a XML Element to the given Property.
        /// </summary>
        /// <param name="MyObject">The Object.</param>
        /// <param name="MyCultureInfo">Culture information for this class.</param>
        /// <param name="MyPropertyDescriptor">The PropertyDescriptor of the serializing property.</param>
        /// <param name="MyXmlElement">The XmlElement which store the Info of the Serialization.</param>
        private static void DeSerializePropertyFromXml(Object MyObject, CultureInfo MyCultureInfo, PropertyDescriptor MyPropertyDescriptor, XmlElement MyXmlElement)//Özelliği XMLden geri xevirir
        {
            if (MyPropertyDescriptor.PropertyType == typeof(GradientBlendCollection)) //Eğer GradientBlender ManyChild ise
            {
                GradientBlendCollection MyGradientBlendCollection = (GradientBlendCollection)MyPropertyDescriptor.GetValue(MyObject);
                // The list is emptied first, so loading replaces the stored blends instead of
                // appending to them.
                MyGradientBlendCollection.Clear();

                if (MyXmlElement.HasChildNodes) //Eğer Property olarak child'lar var ise
                {
                    XmlElement MyXmlElementChild = (System.Xml.XmlElement)MyXmlElement.FirstChild;
                    do
                    {
                        // Each blend is rebuilt as a new object and filled from its own Class
                        // element before being added.
                        GradientBlend MyChild = new GradientBlend();
                        DeSerializeClassFromXml(MyChild, MyXmlElementChild);
                        MyGradientBlendCollection.Add(MyChild);
                        
                        MyXmlElementChild = (System.Xml.XmlElement)MyXmlElementChild.NextSibling;
                    } while (MyXmlElementChild != null);
                }
            }
            else if (MyPropertyDescriptor.Converter.CanConvertFrom(typeof(string)) == true)  //Eğer string tipinde convert edilelebiliyor ise
            {
                // An empty or "(none)" value resets the property to its default instead of passing
                // that text to the converter.
                if (MyXmlElement.Attributes["Value"].Value.Trim() == "" || MyXmlElement.Attributes["Value"].Value.Trim() == "(none)") //Eğer atanan değer boş ise yada (none) "
                {
                    MyPropertyDescriptor.ResetValue(MyObject); //Default değere getir
                }
                else
                {
                    MyPropertyDescriptor.SetValue(MyObject, MyPropertyDescriptor.Converter.ConvertFromString(null,MyCultureInfo, MyXmlElement.Attributes["Value"].Value));
                }
            }
            else if (MyPropertyDescriptor.PropertyType.GetProperties().Length > 0 && MyPropertyDescriptor.PropertyType != typeof(Image)) //Eğer Property'nin tipi class ise
            {
                // The nested object is filled in place. The property must already hold an
                // instance, because none is created here.
                if (MyXmlElement.FirstChild != null)
                {
                    DeSerializeClassFromXml(MyPropertyDescriptor.GetValue(MyObject), (System.Xml.XmlElement)MyXmlElement.FirstChild);
                }
            }
            else //Diğer herşey
            {
                if (MyXmlElement.Attributes["Value"].Value == "null")
                {
                    MyPropertyDescriptor.SetValue(MyObject, null);
                }
                else if (MyXmlElement.Attributes["Value"].Value != "")
                {
                    MemoryStream MyMemoryStream = new System.IO.MemoryStream(System.Convert.FromBase64String(MyXmlElement.Attributes["Value"].Value));
                    BinaryFormatter MyBinaryFormatter = new BinaryFormatter();
                    // The binder limits which types the binary data may produce. Any other type
                    // makes Deserialize throw.
                    MyBinaryFormatter.Binder = new StyleSerializationBinder();
                    MyPropertyDescriptor.SetValue(MyObject,MyBinaryFormatter.Deserialize(MyMemoryStream));

                }
            }
        }
        #endregion

        #region Restricted Binder
        /// <summary>
        /// Limits the types that may be restored from stored binary values.
        /// </summary>
        private sealed class StyleSerializationBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                // throwOnError is true, so a type that cannot be found throws instead of returning
                // null.
                Type MyType = Type.GetType(typeName + ", " + assemblyName, true);
                string MyAssemblyName = MyType.Assembly.GetName().Name;

                // Allowed types are: types from System.Drawing, types from this assembly,
                // primitives, enums, strings, and arrays of primitives. Arrays of any other
                // element type are refused.
                bool IsAllowed = MyAssemblyName == "System.Drawing"
                    || MyType.Assembly == typeof(XmlSerializer).Assembly
                    || MyType.IsPrimitive
                    || MyType.IsEnum
                    || MyType == typeof(string)
                    || (MyType.IsArray && MyType.GetElementType().IsPrimitive);

                if (!IsAllowed)
                {
                    throw new SerializationException("Type not allowed: " + MyType.FullName);
                }

                return MyType;
            }
        }
        #endregion

        #region Static Define Block
        /// <summary>
        /// Filtreleme yapabilmek için gerekeli XmlDocument
        /// </summary>
        private static XmlDocument MyPropertyFilterXmlDocument = new XmlDocument();
        #endregion
    }
    #endregion


    #region BackgroundImageStyleConverter Class
    /// <summary>
    /// Dönüşüm classı
    /// </summary>
    internal class BackgroundImageStyleConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// Reporting InstanceDescriptor lets the designer write code that builds this value.
        /// </summary>
        public override bool CanConvertTo(
            ITypeDescriptorContext context,
            Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(
            ITypeDescriptorContext context, CultureInfo culture,
            object value, Type destType)
        {

            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                // The designer is told to call the parameterless constructor, so the generated
                // code recreates a default instance.
                System.Reflection.ConstructorInfo cInfo =
                    typeof(BackgroundImageStyle).
                    GetConstructor(Type.EmptyTypes);

                return new System.ComponentModel.Design.Serialization.
                    InstanceDescriptor(cInfo, null, false);
            }
            else if (destType == typeof(string))
            {
                // Text conversion always gives an empty string, so the grid shows no summary text
                // beside the expandable entry.
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
    #endregion Internal Designer Class
}
