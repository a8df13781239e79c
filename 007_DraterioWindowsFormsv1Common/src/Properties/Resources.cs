/*
 * Gives typed, static access to the assembly's embedded resources: bitmaps used as icons and
 * button faces, and named strings. One ResourceManager, created on first use, serves every
 * property. Each getter looks up the key that matches its own property name, using the optional
 * Culture override. Bitmap properties cast the looked-up object to Bitmap; string properties read
 * through GetString. Nothing is stored per instance; all state is the two static fields.
 */
using System.Drawing.Design;
using System.ComponentModel;
using System.Text;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common.Properties
{
    /// <summary>
    /// Only static members are used; the internal constructor exists but creating an instance gives
    /// access to nothing extra.
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal class Resources
    {

        /// <summary>
        /// Null until ResourceManager is first read; after that it holds the single shared manager.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;

        /// <summary>
        /// Null by default. A null culture makes ResourceManager look up values for the current
        /// thread's UI culture.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources()
        {
        }

        /// <summary>
        /// Hidden from normal IntelliSense listing through EditorBrowsableState.Advanced, but still
        /// usable inside the assembly.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // Reference comparison is used for the null check, so it cannot be affected by any
                // overloaded equality.
                if (object.ReferenceEquals(resourceMan, null))
                {
                    // The base name must match the embedded resource's full name in this assembly.
                    // If it does not, lookups fail with a missing-resource exception rather than
                    // returning null.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Draterio.Windows.Forms.v1.Common.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                // Every later call returns this same instance; the manager is never replaced once
                // created.
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            // Assigning a culture affects every later lookup made through this class, across all
            // properties, since the field is static.
            set
            {
                resourceCulture = value;
            }
        }

        /// <summary>
        /// Like the other Bitmap properties, this looks up the key spelled exactly as the property
        /// name.
        /// </summary>
        internal static global::System.Drawing.Bitmap ActionButton
        {
            get
            {
                // Returns null when the key is absent, and the cast below passes that null through
                // unchanged.
                object obj = ResourceManager.GetObject("ActionButton", resourceCulture);
                // A stored object that is not a Bitmap makes this cast throw InvalidCastException.
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Apply16
        {
            get
            {
                object obj = ResourceManager.GetObject("Apply16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// String keys are read with GetString, which throws if the stored value is not a string.
        /// Its text is not interpreted here.
        /// </summary>
        internal static string ClassFilter
        {
            get
            {
                return ResourceManager.GetString("ClassFilter", resourceCulture);
            }
        }

        /// <summary>
        /// Lookups are case-sensitive by default, so the key must keep this exact capitalisation.
        /// </summary>
        internal static global::System.Drawing.Bitmap ControlConnector16
        {
            get
            {
                object obj = ResourceManager.GetObject("ControlConnector16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Copy16
        {
            get
            {
                object obj = ResourceManager.GetObject("Copy16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Edit16
        {
            get
            {
                object obj = ResourceManager.GetObject("Edit16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Each Bitmap getter performs a fresh lookup on every read; no bitmap is cached in a field
        /// of this class.
        /// </summary>
        internal static global::System.Drawing.Bitmap EMail16
        {
            get
            {
                object obj = ResourceManager.GetObject("EMail16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// First of twelve HeaderButton_ string keys, one per style name. They run from BurningRed
        /// through SoftXP.
        /// </summary>
        internal static string HeaderButton_BurningRed
        {
            get
            {
                // Uses the shared Culture, so a non-null Culture can select a localised string
                // when one exists.
                return ResourceManager.GetString("HeaderButton_BurningRed", resourceCulture);
            }
        }

        internal static string HeaderButton_CoolBlue
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_CoolBlue", resourceCulture);
            }
        }

        internal static string HeaderButton_IceBlue
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_IceBlue", resourceCulture);
            }
        }

        internal static string HeaderButton_LiveGreen
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_LiveGreen", resourceCulture);
            }
        }

        /// <summary>
        /// Style-specific keys differ only by suffix; renaming a suffix here without renaming the
        /// resource makes the getter fail.
        /// </summary>
        internal static string HeaderButton_Office2003
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_Office2003", resourceCulture);
            }
        }

        internal static string HeaderButton_Office2007ClassicBlack
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_Office2007ClassicBlack", resourceCulture);
            }
        }

        internal static string HeaderButton_Office2007ClassicBlue
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_Office2007ClassicBlue", resourceCulture);
            }
        }

        internal static string HeaderButton_Office2007ClassicSilver
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_Office2007ClassicSilver", resourceCulture);
            }
        }

        internal static string HeaderButton_Office2007ModernBlack
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_Office2007ModernBlack", resourceCulture);
            }
        }

        internal static string HeaderButton_Office2007ModernBlue
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_Office2007ModernBlue", resourceCulture);
            }
        }

        internal static string HeaderButton_Office2007ModernSilver
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_Office2007ModernSilver", resourceCulture);
            }
        }

        /// <summary>
        /// Last of the HeaderButton_ group; the KFormManager_ group below repeats the same twelve
        /// suffixes.
        /// </summary>
        internal static string HeaderButton_SoftXP
        {
            get
            {
                return ResourceManager.GetString("HeaderButton_SoftXP", resourceCulture);
            }
        }

        /// <summary>
        /// Another Bitmap getter in the icon set; its result is null only when the key has no entry
        /// in any culture tried.
        /// </summary>
        internal static global::System.Drawing.Bitmap Internet16
        {
            get
            {
                object obj = ResourceManager.GetObject("Internet16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Begins the twelve KFormManager_ keys, which use the same suffixes in the same order as
        /// the HeaderButton_ group.
        /// </summary>
        internal static string KFormManager_BurningRed
        {
            get
            {
                return ResourceManager.GetString("KFormManager_BurningRed", resourceCulture);
            }
        }

        internal static string KFormManager_CoolBlue
        {
            get
            {
                return ResourceManager.GetString("KFormManager_CoolBlue", resourceCulture);
            }
        }

        internal static string KFormManager_IceBlue
        {
            get
            {
                return ResourceManager.GetString("KFormManager_IceBlue", resourceCulture);
            }
        }

        internal static string KFormManager_LiveGreen
        {
            get
            {
                return ResourceManager.GetString("KFormManager_LiveGreen", resourceCulture);
            }
        }

        internal static string KFormManager_Office2003
        {
            get
            {
                return ResourceManager.GetString("KFormManager_Office2003", resourceCulture);
            }
        }

        internal static string KFormManager_Office2007ClassicBlack
        {
            get
            {
                return ResourceManager.GetString("KFormManager_Office2007ClassicBlack", resourceCulture);
            }
        }

        internal static string KFormManager_Office2007ClassicBlue
        {
            get
            {
                return ResourceManager.GetString("KFormManager_Office2007ClassicBlue", resourceCulture);
            }
        }

        internal static string KFormManager_Office2007ClassicSilver
        {
            get
            {
                return ResourceManager.GetString("KFormManager_Office2007ClassicSilver", resourceCulture);
            }
        }

        internal static string KFormManager_Office2007ModernBlack
        {
            get
            {
                return ResourceManager.GetString("KFormManager_Office2007ModernBlack", resourceCulture);
            }
        }

        internal static string KFormManager_Office2007ModernBlue
        {
            get
            {
                return ResourceManager.GetString("KFormManager_Office2007ModernBlue", resourceCulture);
            }
        }

        internal static string KFormManager_Office2007ModernSilver
        {
            get
            {
                return ResourceManager.GetString("KFormManager_Office2007ModernSilver", resourceCulture);
            }
        }

        /// <summary>
        /// Last KFormManager_ entry; each key is resolved independently, so one missing entry does
        /// not affect the others.
        /// </summary>
        internal static string KFormManager_SoftXP
        {
            get
            {
                return ResourceManager.GetString("KFormManager_SoftXP", resourceCulture);
            }
        }

        /// <summary>
        /// Begins the KRichToolTip_ keys. This group has the same twelve suffixes plus a System
        /// entry, thirteen in all.
        /// </summary>
        internal static string KRichToolTip_BurningRed
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_BurningRed", resourceCulture);
            }
        }

        internal static string KRichToolTip_CoolBlue
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_CoolBlue", resourceCulture);
            }
        }

        internal static string KRichToolTip_IceBlue
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_IceBlue", resourceCulture);
            }
        }

        internal static string KRichToolTip_LiveGreen
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_LiveGreen", resourceCulture);
            }
        }

        internal static string KRichToolTip_Office2003
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_Office2003", resourceCulture);
            }
        }

        internal static string KRichToolTip_Office2007ClassicBlack
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_Office2007ClassicBlack", resourceCulture);
            }
        }

        internal static string KRichToolTip_Office2007ClassicBlue
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_Office2007ClassicBlue", resourceCulture);
            }
        }

        internal static string KRichToolTip_Office2007ClassicSilver
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_Office2007ClassicSilver", resourceCulture);
            }
        }

        internal static string KRichToolTip_Office2007ModernBlack
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_Office2007ModernBlack", resourceCulture);
            }
        }

        internal static string KRichToolTip_Office2007ModernBlue
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_Office2007ModernBlue", resourceCulture);
            }
        }

        internal static string KRichToolTip_Office2007ModernSilver
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_Office2007ModernSilver", resourceCulture);
            }
        }

        internal static string KRichToolTip_SoftXP
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_SoftXP", resourceCulture);
            }
        }

        /// <summary>
        /// Only the KRichToolTip_ group has a System suffix; the other two groups have no matching
        /// key.
        /// </summary>
        internal static string KRichToolTip_System
        {
            get
            {
                return ResourceManager.GetString("KRichToolTip_System", resourceCulture);
            }
        }

        /// <summary>
        /// Begins the window-button bitmaps. There are four per color: Close, Maximize, Minimize
        /// and Normal, for Black, Blue and Silver.
        /// </summary>
        internal static global::System.Drawing.Bitmap Office2007BlackCloseButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlackCloseButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007BlackMaximizeButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlackMaximizeButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007BlackMinimizeButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlackMinimizeButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007BlackNormalButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlackNormalButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Blue variant of the same four-button set; each color's keys use the same
        /// Close/Maximize/Minimize/Normal ending.
        /// </summary>
        internal static global::System.Drawing.Bitmap Office2007BlueCloseButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlueCloseButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007BlueMaximizeButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlueMaximizeButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007BlueMinimizeButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlueMinimizeButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007BlueNormalButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007BlueNormalButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Silver variant; together with Black and Blue this gives twelve window-button bitmaps.
        /// </summary>
        internal static global::System.Drawing.Bitmap Office2007SilverCloseButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007SilverCloseButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007SilverMaximizeButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007SilverMaximizeButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Office2007SilverMinimizeButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007SilverMinimizeButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Last window-button bitmap; the getters that follow return the 16-suffixed icons and one
        /// more string.
        /// </summary>
        internal static global::System.Drawing.Bitmap Office2007SilverNormalButton
        {
            get
            {
                object obj = ResourceManager.GetObject("Office2007SilverNormalButton", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Names ending in 16 share the same lookup-and-cast pattern as the other icons.
        /// </summary>
        internal static global::System.Drawing.Bitmap Open16
        {
            get
            {
                object obj = ResourceManager.GetObject("Open16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Paste16
        {
            get
            {
                object obj = ResourceManager.GetObject("Paste16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Properties16
        {
            get
            {
                object obj = ResourceManager.GetObject("Properties16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Second plain string key besides ClassFilter. Like the others it is returned exactly as
        /// stored, with no formatting applied.
        /// </summary>
        internal static string PropertyFilter
        {
            get
            {
                // Returns null when the key is missing in every culture the manager falls back
                // through.
                return ResourceManager.GetString("PropertyFilter", resourceCulture);
            }
        }

        /// <summary>
        /// The cast is unchecked for size; any Bitmap stored under this key is returned as-is.
        /// </summary>
        internal static global::System.Drawing.Bitmap Reset16
        {
            get
            {
                object obj = ResourceManager.GetObject("Reset16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Save16
        {
            get
            {
                object obj = ResourceManager.GetObject("Save16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap SelectAll16
        {
            get
            {
                object obj = ResourceManager.GetObject("SelectAll16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap SelectNone16
        {
            get
            {
                object obj = ResourceManager.GetObject("SelectNone16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Key and property name are identical, as for every getter in this class.
        /// </summary>
        internal static global::System.Drawing.Bitmap SingleStyle16
        {
            get
            {
                object obj = ResourceManager.GetObject("SingleStyle16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        internal static global::System.Drawing.Bitmap Style16
        {
            get
            {
                object obj = ResourceManager.GetObject("Style16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// Last resource getter; adding a resource means adding a matching key and a property
        /// written in the same pattern.
        /// </summary>
        internal static global::System.Drawing.Bitmap StyleActions16
        {
            get
            {
                object obj = ResourceManager.GetObject("StyleActions16", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
    }
}
