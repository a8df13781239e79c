namespace Draterio.Windows.Forms.v1.ListLib.Properties {
    /// <summary>
    ///   Klasa wyrażona wiązania dla zasobów lokalizacji używanych do wyszukiwania zlokalizować ciągów itd.
    /// </summary>
    // Ta klasa została automatycznie wygenerowana za pomocą klasy StronglyTypedResourceBuilder
    // przez narzędzie, takie jak ResGen lub Visual Studio.
    // Aby dodać lub usunąć członka, edytuj plik .ResX, a następnie przebuduj ponownie rozwiązanie.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Zwraca buforowane wystąpienie klasy ResourceManager używane przez tę klasę.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Draterio.Windows.Forms.v1.ListLib.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Zastępuje bieżącą właściwość CurrentUICulture bieżącego wątku dla wszystkich
        ///   przypadków przeszukiwania zasobów przy użyciu tej wyrażonej klasy wiązania.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static System.Drawing.Bitmap Edit16 {
            get {
                object obj = ResourceManager.GetObject("Edit16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static string LLCarousel_BurningRed {
            get {
                return ResourceManager.GetString("LLCarousel_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLCarousel_CoolBlue {
            get {
                return ResourceManager.GetString("LLCarousel_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLCarousel_IceBlue {
            get {
                return ResourceManager.GetString("LLCarousel_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLCarousel_LiveGreen {
            get {
                return ResourceManager.GetString("LLCarousel_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLCarousel_Office2003 {
            get {
                return ResourceManager.GetString("LLCarousel_Office2003", resourceCulture);
            }
        }
        
        internal static string LLCarousel_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLCarousel_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLCarousel_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLCarousel_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLCarousel_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLCarousel_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLCarousel_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLCarousel_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLCarousel_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLCarousel_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLCarousel_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLCarousel_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLCarousel_SoftXP {
            get {
                return ResourceManager.GetString("LLCarousel_SoftXP", resourceCulture);
            }
        }
        
        internal static string LLComboBox_BurningRed {
            get {
                return ResourceManager.GetString("LLComboBox_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLComboBox_CoolBlue {
            get {
                return ResourceManager.GetString("LLComboBox_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLComboBox_IceBlue {
            get {
                return ResourceManager.GetString("LLComboBox_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLComboBox_LiveGreen {
            get {
                return ResourceManager.GetString("LLComboBox_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLComboBox_Office2003 {
            get {
                return ResourceManager.GetString("LLComboBox_Office2003", resourceCulture);
            }
        }
        
        internal static string LLComboBox_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLComboBox_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLComboBox_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLComboBox_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLComboBox_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLComboBox_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLComboBox_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLComboBox_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLComboBox_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLComboBox_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLComboBox_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLComboBox_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLComboBox_SoftXP {
            get {
                return ResourceManager.GetString("LLComboBox_SoftXP", resourceCulture);
            }
        }
        
        internal static string LLListBox_BurningRed {
            get {
                return ResourceManager.GetString("LLListBox_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLListBox_CoolBlue {
            get {
                return ResourceManager.GetString("LLListBox_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLListBox_IceBlue {
            get {
                return ResourceManager.GetString("LLListBox_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLListBox_LiveGreen {
            get {
                return ResourceManager.GetString("LLListBox_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLListBox_Office2003 {
            get {
                return ResourceManager.GetString("LLListBox_Office2003", resourceCulture);
            }
        }
        
        internal static string LLListBox_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLListBox_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLListBox_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLListBox_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLListBox_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLListBox_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLListBox_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLListBox_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLListBox_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLListBox_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLListBox_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLListBox_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLListBox_SoftXP {
            get {
                return ResourceManager.GetString("LLListBox_SoftXP", resourceCulture);
            }
        }
        
        internal static string LLListView_BurningRed {
            get {
                return ResourceManager.GetString("LLListView_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLListView_CoolBlue {
            get {
                return ResourceManager.GetString("LLListView_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLListView_IceBlue {
            get {
                return ResourceManager.GetString("LLListView_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLListView_LiveGreen {
            get {
                return ResourceManager.GetString("LLListView_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLListView_Office2003 {
            get {
                return ResourceManager.GetString("LLListView_Office2003", resourceCulture);
            }
        }
        
        internal static string LLListView_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLListView_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLListView_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLListView_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLListView_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLListView_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLListView_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLListView_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLListView_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLListView_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLListView_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLListView_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLListView_SoftXP {
            get {
                return ResourceManager.GetString("LLListView_SoftXP", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_BurningRed {
            get {
                return ResourceManager.GetString("LLRichComboBox_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_CoolBlue {
            get {
                return ResourceManager.GetString("LLRichComboBox_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_IceBlue {
            get {
                return ResourceManager.GetString("LLRichComboBox_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_LiveGreen {
            get {
                return ResourceManager.GetString("LLRichComboBox_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_Office2003 {
            get {
                return ResourceManager.GetString("LLRichComboBox_Office2003", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLRichComboBox_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLRichComboBox_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLRichComboBox_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLRichComboBox_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLRichComboBox_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLRichComboBox_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLRichComboBox_SoftXP {
            get {
                return ResourceManager.GetString("LLRichComboBox_SoftXP", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_BurningRed {
            get {
                return ResourceManager.GetString("LLRichDataGridView_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_CoolBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridView_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_IceBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridView_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_LiveGreen {
            get {
                return ResourceManager.GetString("LLRichDataGridView_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_Office2003 {
            get {
                return ResourceManager.GetString("LLRichDataGridView_Office2003", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLRichDataGridView_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridView_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLRichDataGridView_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLRichDataGridView_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridView_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLRichDataGridView_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridView_SoftXP {
            get {
                return ResourceManager.GetString("LLRichDataGridView_SoftXP", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_BurningRed {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_CoolBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_IceBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_LiveGreen {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_Office2003 {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_Office2003", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLRichDataGridViewCellButton_SoftXP {
            get {
                return ResourceManager.GetString("LLRichDataGridViewCellButton_SoftXP", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_BurningRed {
            get {
                return ResourceManager.GetString("LLTimeLineList_BurningRed", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_CoolBlue {
            get {
                return ResourceManager.GetString("LLTimeLineList_CoolBlue", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_IceBlue {
            get {
                return ResourceManager.GetString("LLTimeLineList_IceBlue", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_LiveGreen {
            get {
                return ResourceManager.GetString("LLTimeLineList_LiveGreen", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_Office2003 {
            get {
                return ResourceManager.GetString("LLTimeLineList_Office2003", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("LLTimeLineList_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("LLTimeLineList_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("LLTimeLineList_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("LLTimeLineList_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("LLTimeLineList_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("LLTimeLineList_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string LLTimeLineList_SoftXP {
            get {
                return ResourceManager.GetString("LLTimeLineList_SoftXP", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_BurningRed {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_BurningRed", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_CoolBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_CoolBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_IceBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_IceBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_LiveGreen {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_LiveGreen", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_Office2003 {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_Office2003", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewCheckColumn_SoftXP {
            get {
                return ResourceManager.GetString("RichDataGridViewCheckColumn_SoftXP", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_BurningRed {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_BurningRed", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_CoolBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_CoolBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_IceBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_IceBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_LiveGreen {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_LiveGreen", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_Office2003 {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_Office2003", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewComboColumn_SoftXP {
            get {
                return ResourceManager.GetString("RichDataGridViewComboColumn_SoftXP", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_BurningRed {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_BurningRed", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_CoolBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_CoolBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_IceBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_IceBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_LiveGreen {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_LiveGreen", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_Office2003 {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_Office2003", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_Office2007ClassicBlack {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_Office2007ClassicBlack", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_Office2007ClassicBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_Office2007ClassicBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_Office2007ClassicSilver {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_Office2007ClassicSilver", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_Office2007ModernBlack {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_Office2007ModernBlack", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_Office2007ModernBlue {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_Office2007ModernBlue", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_Office2007ModernSilver {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_Office2007ModernSilver", resourceCulture);
            }
        }
        
        internal static string RichDataGridViewRichComboColumn_SoftXP {
            get {
                return ResourceManager.GetString("RichDataGridViewRichComboColumn_SoftXP", resourceCulture);
            }
        }
        
        internal static System.Drawing.Bitmap SingleStyle16 {
            get {
                object obj = ResourceManager.GetObject("SingleStyle16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Style16 {
            get {
                object obj = ResourceManager.GetObject("Style16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
