namespace SYSALIN.Controls.Grid.Properties {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("SYSALIN.Controls.Grid.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static System.Drawing.Bitmap Backspace_Key {
            get {
                object obj = ResourceManager.GetObject("Backspace_Key", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap BusyWait {
            get {
                object obj = ResourceManager.GetObject("BusyWait", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_Metro {
            get {
                object obj = ResourceManager.GetObject("Checked_Metro", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_Metro_Disabled {
            get {
                object obj = ResourceManager.GetObject("Checked_Metro_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_Metro_Hover {
            get {
                object obj = ResourceManager.GetObject("Checked_Metro_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_Metro_Pressed {
            get {
                object obj = ResourceManager.GetObject("Checked_Metro_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_XP {
            get {
                object obj = ResourceManager.GetObject("Checked_XP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_XP_Disabled {
            get {
                object obj = ResourceManager.GetObject("Checked_XP_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_XP_Hover {
            get {
                object obj = ResourceManager.GetObject("Checked_XP_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Checked_XP_Pressed {
            get {
                object obj = ResourceManager.GetObject("Checked_XP_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2007 {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2007", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2007_Hover {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2007_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2007_Pressed {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2007_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2010 {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2010", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2010_Hover {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2010_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2010_Pressed {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2010_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2010Light {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2010Light", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2010Light_Hover {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2010Light_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseBtn2010Light_Pressed {
            get {
                object obj = ResourceManager.GetObject("CloseBtn2010Light_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseButtonBlack {
            get {
                object obj = ResourceManager.GetObject("CloseButtonBlack", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseButtonGrey {
            get {
                object obj = ResourceManager.GetObject("CloseButtonGrey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseButtonLightGrey {
            get {
                object obj = ResourceManager.GetObject("CloseButtonLightGrey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CloseButtonWhite {
            get {
                object obj = ResourceManager.GetObject("CloseButtonWhite", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Collapse_Office2010 {
            get {
                object obj = ResourceManager.GetObject("Collapse_Office2010", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Collapsed {
            get {
                object obj = ResourceManager.GetObject("Collapsed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Collapsed_Vista {
            get {
                object obj = ResourceManager.GetObject("Collapsed_Vista", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Icon ColumnFilter_Applied_XP {
            get {
                object obj = ResourceManager.GetObject("ColumnFilter_Applied_XP", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Icon ColumnFilter_XP {
            get {
                object obj = ResourceManager.GetObject("ColumnFilter_XP", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Icon cross {
            get {
                object obj = ResourceManager.GetObject("cross", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Icon DropDownArrow_Office2007 {
            get {
                object obj = ResourceManager.GetObject("DropDownArrow_Office2007", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Enter_Key {
            get {
                object obj = ResourceManager.GetObject("Enter_Key", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Expanded {
            get {
                object obj = ResourceManager.GetObject("Expanded", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Expanded_Office2010 {
            get {
                object obj = ResourceManager.GetObject("Expanded_Office2010", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Expanded_Vista {
            get {
                object obj = ResourceManager.GetObject("Expanded_Vista", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap False_Office_Hover {
            get {
                object obj = ResourceManager.GetObject("False_Office_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap False_Office_Pressed {
            get {
                object obj = ResourceManager.GetObject("False_Office_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap False_Vista {
            get {
                object obj = ResourceManager.GetObject("False_Vista", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap False_Vista_Disabled {
            get {
                object obj = ResourceManager.GetObject("False_Vista_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap False_Vista_Hover {
            get {
                object obj = ResourceManager.GetObject("False_Vista_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap False_Vista_Pressed {
            get {
                object obj = ResourceManager.GetObject("False_Vista_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap False_XP {
            get {
                object obj = ResourceManager.GetObject("False_XP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Filter_Office {
            get {
                object obj = ResourceManager.GetObject("Filter_Office", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Filter_Office_Applied {
            get {
                object obj = ResourceManager.GetObject("Filter_Office_Applied", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap FilterRow {
            get {
                object obj = ResourceManager.GetObject("FilterRow", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Folder {
            get {
                object obj = ResourceManager.GetObject("Folder", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap GripNormal {
            get {
                object obj = ResourceManager.GetObject("GripNormal", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Group_Collapsed_Vista {
            get {
                object obj = ResourceManager.GetObject("Group_Collapsed_Vista", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Group_Expanded_Vista {
            get {
                object obj = ResourceManager.GetObject("Group_Expanded_Vista", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap GroupCollapsed_Outlook2007 {
            get {
                object obj = ResourceManager.GetObject("GroupCollapsed_Outlook2007", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap GroupExpanded_Outlook2007 {
            get {
                object obj = ResourceManager.GetObject("GroupExpanded_Outlook2007", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Metro {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Metro", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Metro_Disabled {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Metro_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Metro_Hover {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Metro_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Metro_Pressed {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Metro_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Office {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Office", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Office_Disabled {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Office_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Office_Hover {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Office_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Office_Pressed {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Office_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Vista {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Vista", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Vista_Disabled {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Vista_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Vista_Hover {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Vista_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_Vista_Pressed {
            get {
                object obj = ResourceManager.GetObject("Intermediate_Vista_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_XP {
            get {
                object obj = ResourceManager.GetObject("Intermediate_XP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_XP_Disabled {
            get {
                object obj = ResourceManager.GetObject("Intermediate_XP_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_XP_Hover {
            get {
                object obj = ResourceManager.GetObject("Intermediate_XP_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Intermediate_XP_Pressed {
            get {
                object obj = ResourceManager.GetObject("Intermediate_XP_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ItemPanel_Down {
            get {
                object obj = ResourceManager.GetObject("ItemPanel_Down", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ItemPanel_Up {
            get {
                object obj = ResourceManager.GetObject("ItemPanel_Up", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Mail_In {
            get {
                object obj = ResourceManager.GetObject("Mail_In", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2007 {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2007", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2007_Hover {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2007_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2007_Pressed {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2007_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2010 {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2010", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2010_Hover {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2010_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2010_Pressed {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2010_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2010Light {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2010Light", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2010Light_Hover {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2010Light_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxBtn2010Light_Pressed {
            get {
                object obj = ResourceManager.GetObject("MaxBtn2010Light_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxButtonBlack {
            get {
                object obj = ResourceManager.GetObject("MaxButtonBlack", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxButtonGrey {
            get {
                object obj = ResourceManager.GetObject("MaxButtonGrey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxButtonLightGray {
            get {
                object obj = ResourceManager.GetObject("MaxButtonLightGray", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MaxButtonWhite {
            get {
                object obj = ResourceManager.GetObject("MaxButtonWhite", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Icon maximize {
            get {
                object obj = ResourceManager.GetObject("maximize", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MetroArrow_White_Fixed {
            get {
                object obj = ResourceManager.GetObject("MetroArrow_White_Fixed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MetroArrow_White_Left {
            get {
                object obj = ResourceManager.GetObject("MetroArrow_White_Left", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2007 {
            get {
                object obj = ResourceManager.GetObject("MinBtn2007", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2007_Hover {
            get {
                object obj = ResourceManager.GetObject("MinBtn2007_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2007_Pressed {
            get {
                object obj = ResourceManager.GetObject("MinBtn2007_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2010 {
            get {
                object obj = ResourceManager.GetObject("MinBtn2010", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap MinBtn2010_Hover {
            get {
                object obj = ResourceManager.GetObject("MinBtn2010_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2010_Pressed {
            get {
                object obj = ResourceManager.GetObject("MinBtn2010_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2010Light {
            get {
                object obj = ResourceManager.GetObject("MinBtn2010Light", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2010Light_Hover {
            get {
                object obj = ResourceManager.GetObject("MinBtn2010Light_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinBtn2010Light_Pressed {
            get {
                object obj = ResourceManager.GetObject("MinBtn2010Light_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinButtonBlack {
            get {
                object obj = ResourceManager.GetObject("MinButtonBlack", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinButtonGrey {
            get {
                object obj = ResourceManager.GetObject("MinButtonGrey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinButtonLightGrey {
            get {
                object obj = ResourceManager.GetObject("MinButtonLightGrey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinButtonWhite {
            get {
                object obj = ResourceManager.GetObject("MinButtonWhite", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap MinButtonWhitepng {
            get {
                object obj = ResourceManager.GetObject("MinButtonWhitepng", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Icon minimize {
            get {
                object obj = ResourceManager.GetObject("minimize", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap NavBar_Collapse {
            get {
                object obj = ResourceManager.GetObject("NavBar_Collapse", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap NavBar_Collapse_Hover {
            get {
                object obj = ResourceManager.GetObject("NavBar_Collapse_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap NavBar_Collapse_XP {
            get {
                object obj = ResourceManager.GetObject("NavBar_Collapse_XP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap NavBar_Expand {
            get {
                object obj = ResourceManager.GetObject("NavBar_Expand", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap NavBar_Expand_Hover {
            get {
                object obj = ResourceManager.GetObject("NavBar_Expand_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap NavBar_Expand_XP {
            get {
                object obj = ResourceManager.GetObject("NavBar_Expand_XP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Icon NavBar_Large {
            get {
                object obj = ResourceManager.GetObject("NavBar_Large", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Icon NavBar_Small {
            get {
                object obj = ResourceManager.GetObject("NavBar_Small", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Icon normal {
            get {
                object obj = ResourceManager.GetObject("normal", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Office2010_Sort_Down {
            get {
                object obj = ResourceManager.GetObject("Office2010_Sort_Down", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Office2010_Sort_Up {
            get {
                object obj = ResourceManager.GetObject("Office2010_Sort_Up", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Outlook2007_Sort_Down {
            get {
                object obj = ResourceManager.GetObject("Outlook2007_Sort_Down", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Outlook2007_Sort_Up {
            get {
                object obj = ResourceManager.GetObject("Outlook2007_Sort_Up", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2007 {
            get {
                object obj = ResourceManager.GetObject("ResBtn2007", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2007_Hover {
            get {
                object obj = ResourceManager.GetObject("ResBtn2007_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2007_Pressed {
            get {
                object obj = ResourceManager.GetObject("ResBtn2007_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2010 {
            get {
                object obj = ResourceManager.GetObject("ResBtn2010", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2010_Hover {
            get {
                object obj = ResourceManager.GetObject("ResBtn2010_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2010_Pressed {
            get {
                object obj = ResourceManager.GetObject("ResBtn2010_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2010Light {
            get {
                object obj = ResourceManager.GetObject("ResBtn2010Light", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2010Light_Hover {
            get {
                object obj = ResourceManager.GetObject("ResBtn2010Light_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResBtn2010Light_Pressed {
            get {
                object obj = ResourceManager.GetObject("ResBtn2010Light_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResButtonBlack {
            get {
                object obj = ResourceManager.GetObject("ResButtonBlack", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResButtonGrey {
            get {
                object obj = ResourceManager.GetObject("ResButtonGrey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResButtonLightGrey {
            get {
                object obj = ResourceManager.GetObject("ResButtonLightGrey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ResButtonWhite {
            get {
                object obj = ResourceManager.GetObject("ResButtonWhite", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ScrollBarArrowDown {
            get {
                object obj = ResourceManager.GetObject("ScrollBarArrowDown", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ScrollDown {
            get {
                object obj = ResourceManager.GetObject("ScrollDown", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ScrollLeft {
            get {
                object obj = ResourceManager.GetObject("ScrollLeft", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ScrollRight {
            get {
                object obj = ResourceManager.GetObject("ScrollRight", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ScrollUp {
            get {
                object obj = ResourceManager.GetObject("ScrollUp", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap SearchBox_Finished {
            get {
                object obj = ResourceManager.GetObject("SearchBox_Finished", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap SearchBox_Glass {
            get {
                object obj = ResourceManager.GetObject("SearchBox_Glass", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap Shift_Key1 {
            get {
                object obj = ResourceManager.GetObject("Shift_Key1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Shift_Key2 {
            get {
                object obj = ResourceManager.GetObject("Shift_Key2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Star {
            get {
                object obj = ResourceManager.GetObject("Star", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Star_Grey {
            get {
                object obj = ResourceManager.GetObject("Star_Grey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Star_Hover {
            get {
                object obj = ResourceManager.GetObject("Star_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Star_Small {
            get {
                object obj = ResourceManager.GetObject("Star_Small", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Star_Small_Grey {
            get {
                object obj = ResourceManager.GetObject("Star_Small_Grey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Star_Small_Hover {
            get {
                object obj = ResourceManager.GetObject("Star_Small_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOffice2007Both {
            get {
                object obj = ResourceManager.GetObject("ThumbOffice2007Both", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOffice2007BothHover {
            get {
                object obj = ResourceManager.GetObject("ThumbOffice2007BothHover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOffice2007BothPressed {
            get {
                object obj = ResourceManager.GetObject("ThumbOffice2007BothPressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOffice2007Top {
            get {
                object obj = ResourceManager.GetObject("ThumbOffice2007Top", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOffice2007TopHover {
            get {
                object obj = ResourceManager.GetObject("ThumbOffice2007TopHover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOffice2007TopPressed {
            get {
                object obj = ResourceManager.GetObject("ThumbOffice2007TopPressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOfficeBlackBoth {
            get {
                object obj = ResourceManager.GetObject("ThumbOfficeBlackBoth", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOfficeBlackTop {
            get {
                object obj = ResourceManager.GetObject("ThumbOfficeBlackTop", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOfficeRedBoth {
            get {
                object obj = ResourceManager.GetObject("ThumbOfficeRedBoth", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ThumbOfficeRedTop {
            get {
                object obj = ResourceManager.GetObject("ThumbOfficeRedTop", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap tick {
            get {
                object obj = ResourceManager.GetObject("tick", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Tile {
            get {
                object obj = ResourceManager.GetObject("Tile", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Tile_CloseBtn {
            get {
                object obj = ResourceManager.GetObject("Tile_CloseBtn", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Tile_HelpBtn {
            get {
                object obj = ResourceManager.GetObject("Tile_HelpBtn", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Tile_SettingsBtn {
            get {
                object obj = ResourceManager.GetObject("Tile_SettingsBtn", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap True_Office_Hover {
            get {
                object obj = ResourceManager.GetObject("True_Office_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap True_Office_Pressed {
            get {
                object obj = ResourceManager.GetObject("True_Office_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap True_Vista {
            get {
                object obj = ResourceManager.GetObject("True_Vista", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap True_Vista_Disabled {
            get {
                object obj = ResourceManager.GetObject("True_Vista_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap True_Vista_Hover {
            get {
                object obj = ResourceManager.GetObject("True_Vista_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap True_Vista_Pressed {
            get {
                object obj = ResourceManager.GetObject("True_Vista_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap True_XP {
            get {
                object obj = ResourceManager.GetObject("True_XP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_Metro {
            get {
                object obj = ResourceManager.GetObject("Unchecked_Metro", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_Metro_Disabled {
            get {
                object obj = ResourceManager.GetObject("Unchecked_Metro_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_Metro_Hover {
            get {
                object obj = ResourceManager.GetObject("Unchecked_Metro_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_Metro_Pressed {
            get {
                object obj = ResourceManager.GetObject("Unchecked_Metro_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_XP {
            get {
                object obj = ResourceManager.GetObject("Unchecked_XP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_XP_Disabled {
            get {
                object obj = ResourceManager.GetObject("Unchecked_XP_Disabled", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_XP_Hover {
            get {
                object obj = ResourceManager.GetObject("Unchecked_XP_Hover", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Unchecked_XP_Pressed {
            get {
                object obj = ResourceManager.GetObject("Unchecked_XP_Pressed", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Vista_Sort_Down {
            get {
                object obj = ResourceManager.GetObject("Vista_Sort_Down", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Vista_Sort_Down_Grey {
            get {
                object obj = ResourceManager.GetObject("Vista_Sort_Down_Grey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Vista_Sort_Up {
            get {
                object obj = ResourceManager.GetObject("Vista_Sort_Up", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Vista_Sort_Up_Grey {
            get {
                object obj = ResourceManager.GetObject("Vista_Sort_Up_Grey", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap White_Arrow_Down {
            get {
                object obj = ResourceManager.GetObject("White_Arrow_Down", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap White_Arrow_Left {
            get {
                object obj = ResourceManager.GetObject("White_Arrow_Left", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap White_Arrow_Right {
            get {
                object obj = ResourceManager.GetObject("White_Arrow_Right", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap White_Arrow_Up {
            get {
                object obj = ResourceManager.GetObject("White_Arrow_Up", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap XL_RowColHeader_Blue {
            get {
                object obj = ResourceManager.GetObject("XL_RowColHeader_Blue", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap XL_RowColHeader_Gray {
            get {
                object obj = ResourceManager.GetObject("XL_RowColHeader_Gray", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Xp_Sort_Asc {
            get {
                object obj = ResourceManager.GetObject("Xp_Sort_Asc", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Xp_Sort_Desc {
            get {
                object obj = ResourceManager.GetObject("Xp_Sort_Desc", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap XPColumnLeftBottom {
            get {
                object obj = ResourceManager.GetObject("XPColumnLeftBottom", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap XPColumnRightBottom {
            get {
                object obj = ResourceManager.GetObject("XPColumnRightBottom", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
