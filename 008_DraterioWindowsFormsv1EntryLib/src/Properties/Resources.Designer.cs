using System.Drawing;
using System.Globalization;
using System.Resources;

namespace Draterio.Windows.Forms.v1.EntryLib.Properties
{
	/// <summary>
	/// The designers' images and predefined style XML (Resources.resx). Each style string is a
	/// KWFControlStyle document that sets the control's visual style and Office 2007 scheme where
	/// the control has them.
	/// </summary>
	internal class Resources
	{
		private static ResourceManager resourceMan;
		private static CultureInfo resourceCulture;

		internal static ResourceManager ResourceManager
		{
			get
			{
				if (resourceMan == null)
					resourceMan = new ResourceManager("Draterio.Windows.Forms.v1.EntryLib.Properties.Resources", typeof(Resources).Assembly);
				return resourceMan;
			}
		}

		internal static CultureInfo Culture
		{
			get { return resourceCulture; }
			set { resourceCulture = value; }
		}

		internal static Bitmap Add { get { return (Bitmap)ResourceManager.GetObject("Add", resourceCulture); } }
		internal static string ELButton_BurningRed { get { return ResourceManager.GetString("ELButton_BurningRed", resourceCulture); } }
		internal static string ELButton_CoolBlue { get { return ResourceManager.GetString("ELButton_CoolBlue", resourceCulture); } }
		internal static string ELButton_IceBlue { get { return ResourceManager.GetString("ELButton_IceBlue", resourceCulture); } }
		internal static string ELButton_LiveGreen { get { return ResourceManager.GetString("ELButton_LiveGreen", resourceCulture); } }
		internal static string ELButton_Office2003 { get { return ResourceManager.GetString("ELButton_Office2003", resourceCulture); } }
		internal static string ELButton_Office2007ClassicBlack { get { return ResourceManager.GetString("ELButton_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELButton_Office2007ClassicBlue { get { return ResourceManager.GetString("ELButton_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELButton_Office2007ClassicSilver { get { return ResourceManager.GetString("ELButton_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELButton_Office2007ModernBlack { get { return ResourceManager.GetString("ELButton_Office2007ModernBlack", resourceCulture); } }
		internal static string ELButton_Office2007ModernBlue { get { return ResourceManager.GetString("ELButton_Office2007ModernBlue", resourceCulture); } }
		internal static string ELButton_Office2007ModernSilver { get { return ResourceManager.GetString("ELButton_Office2007ModernSilver", resourceCulture); } }
		internal static string ELButton_SoftXP { get { return ResourceManager.GetString("ELButton_SoftXP", resourceCulture); } }
		internal static string ELCalculator_BurningRed { get { return ResourceManager.GetString("ELCalculator_BurningRed", resourceCulture); } }
		internal static string ELCalculator_CoolBlue { get { return ResourceManager.GetString("ELCalculator_CoolBlue", resourceCulture); } }
		internal static string ELCalculator_IceBlue { get { return ResourceManager.GetString("ELCalculator_IceBlue", resourceCulture); } }
		internal static string ELCalculator_LiveGreen { get { return ResourceManager.GetString("ELCalculator_LiveGreen", resourceCulture); } }
		internal static string ELCalculator_Office2003 { get { return ResourceManager.GetString("ELCalculator_Office2003", resourceCulture); } }
		internal static string ELCalculator_Office2007ClassicBlack { get { return ResourceManager.GetString("ELCalculator_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELCalculator_Office2007ClassicBlue { get { return ResourceManager.GetString("ELCalculator_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELCalculator_Office2007ClassicSilver { get { return ResourceManager.GetString("ELCalculator_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELCalculator_Office2007ModernBlack { get { return ResourceManager.GetString("ELCalculator_Office2007ModernBlack", resourceCulture); } }
		internal static string ELCalculator_Office2007ModernBlue { get { return ResourceManager.GetString("ELCalculator_Office2007ModernBlue", resourceCulture); } }
		internal static string ELCalculator_Office2007ModernSilver { get { return ResourceManager.GetString("ELCalculator_Office2007ModernSilver", resourceCulture); } }
		internal static string ELCalculator_SoftXP { get { return ResourceManager.GetString("ELCalculator_SoftXP", resourceCulture); } }
		internal static string ELCalendar_BurningRed { get { return ResourceManager.GetString("ELCalendar_BurningRed", resourceCulture); } }
		internal static string ELCalendar_CoolBlue { get { return ResourceManager.GetString("ELCalendar_CoolBlue", resourceCulture); } }
		internal static string ELCalendar_IceBlue { get { return ResourceManager.GetString("ELCalendar_IceBlue", resourceCulture); } }
		internal static string ELCalendar_LiveGreen { get { return ResourceManager.GetString("ELCalendar_LiveGreen", resourceCulture); } }
		internal static string ELCalendar_Office2003 { get { return ResourceManager.GetString("ELCalendar_Office2003", resourceCulture); } }
		internal static string ELCalendar_Office2007ClassicBlack { get { return ResourceManager.GetString("ELCalendar_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELCalendar_Office2007ClassicBlue { get { return ResourceManager.GetString("ELCalendar_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELCalendar_Office2007ClassicSilver { get { return ResourceManager.GetString("ELCalendar_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELCalendar_Office2007ModernBlack { get { return ResourceManager.GetString("ELCalendar_Office2007ModernBlack", resourceCulture); } }
		internal static string ELCalendar_Office2007ModernBlue { get { return ResourceManager.GetString("ELCalendar_Office2007ModernBlue", resourceCulture); } }
		internal static string ELCalendar_Office2007ModernSilver { get { return ResourceManager.GetString("ELCalendar_Office2007ModernSilver", resourceCulture); } }
		internal static string ELCalendar_SoftXP { get { return ResourceManager.GetString("ELCalendar_SoftXP", resourceCulture); } }
		internal static string ELCheckBox_BurningRed { get { return ResourceManager.GetString("ELCheckBox_BurningRed", resourceCulture); } }
		internal static string ELCheckBox_CoolBlue { get { return ResourceManager.GetString("ELCheckBox_CoolBlue", resourceCulture); } }
		internal static string ELCheckBox_IceBlue { get { return ResourceManager.GetString("ELCheckBox_IceBlue", resourceCulture); } }
		internal static string ELCheckBox_LiveGreen { get { return ResourceManager.GetString("ELCheckBox_LiveGreen", resourceCulture); } }
		internal static string ELCheckBox_Office2003 { get { return ResourceManager.GetString("ELCheckBox_Office2003", resourceCulture); } }
		internal static string ELCheckBox_Office2007ClassicBlack { get { return ResourceManager.GetString("ELCheckBox_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELCheckBox_Office2007ClassicBlue { get { return ResourceManager.GetString("ELCheckBox_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELCheckBox_Office2007ClassicSilver { get { return ResourceManager.GetString("ELCheckBox_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELCheckBox_Office2007ModernBlack { get { return ResourceManager.GetString("ELCheckBox_Office2007ModernBlack", resourceCulture); } }
		internal static string ELCheckBox_Office2007ModernBlue { get { return ResourceManager.GetString("ELCheckBox_Office2007ModernBlue", resourceCulture); } }
		internal static string ELCheckBox_Office2007ModernSilver { get { return ResourceManager.GetString("ELCheckBox_Office2007ModernSilver", resourceCulture); } }
		internal static string ELCheckBox_SoftXP { get { return ResourceManager.GetString("ELCheckBox_SoftXP", resourceCulture); } }
		internal static string ELComboBox_BurningRed { get { return ResourceManager.GetString("ELComboBox_BurningRed", resourceCulture); } }
		internal static string ELComboBox_CoolBlue { get { return ResourceManager.GetString("ELComboBox_CoolBlue", resourceCulture); } }
		internal static string ELComboBox_IceBlue { get { return ResourceManager.GetString("ELComboBox_IceBlue", resourceCulture); } }
		internal static string ELComboBox_LiveGreen { get { return ResourceManager.GetString("ELComboBox_LiveGreen", resourceCulture); } }
		internal static string ELComboBox_Office2003 { get { return ResourceManager.GetString("ELComboBox_Office2003", resourceCulture); } }
		internal static string ELComboBox_Office2007ClassicBlack { get { return ResourceManager.GetString("ELComboBox_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELComboBox_Office2007ClassicBlue { get { return ResourceManager.GetString("ELComboBox_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELComboBox_Office2007ClassicSilver { get { return ResourceManager.GetString("ELComboBox_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELComboBox_Office2007ModernBlack { get { return ResourceManager.GetString("ELComboBox_Office2007ModernBlack", resourceCulture); } }
		internal static string ELComboBox_Office2007ModernBlue { get { return ResourceManager.GetString("ELComboBox_Office2007ModernBlue", resourceCulture); } }
		internal static string ELComboBox_Office2007ModernSilver { get { return ResourceManager.GetString("ELComboBox_Office2007ModernSilver", resourceCulture); } }
		internal static string ELComboBox_SoftXP { get { return ResourceManager.GetString("ELComboBox_SoftXP", resourceCulture); } }
		internal static string ELContainer_BurningRed { get { return ResourceManager.GetString("ELContainer_BurningRed", resourceCulture); } }
		internal static string ELContainer_CoolBlue { get { return ResourceManager.GetString("ELContainer_CoolBlue", resourceCulture); } }
		internal static string ELContainer_IceBlue { get { return ResourceManager.GetString("ELContainer_IceBlue", resourceCulture); } }
		internal static string ELContainer_LiveGreen { get { return ResourceManager.GetString("ELContainer_LiveGreen", resourceCulture); } }
		internal static string ELContainer_Office2003 { get { return ResourceManager.GetString("ELContainer_Office2003", resourceCulture); } }
		internal static string ELContainer_Office2007ClassicBlack { get { return ResourceManager.GetString("ELContainer_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELContainer_Office2007ClassicBlue { get { return ResourceManager.GetString("ELContainer_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELContainer_Office2007ClassicSilver { get { return ResourceManager.GetString("ELContainer_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELContainer_Office2007ModernBlack { get { return ResourceManager.GetString("ELContainer_Office2007ModernBlack", resourceCulture); } }
		internal static string ELContainer_Office2007ModernBlue { get { return ResourceManager.GetString("ELContainer_Office2007ModernBlue", resourceCulture); } }
		internal static string ELContainer_Office2007ModernSilver { get { return ResourceManager.GetString("ELContainer_Office2007ModernSilver", resourceCulture); } }
		internal static string ELContainer_SoftXP { get { return ResourceManager.GetString("ELContainer_SoftXP", resourceCulture); } }
		internal static string ELDataGridView_BurningRed { get { return ResourceManager.GetString("ELDataGridView_BurningRed", resourceCulture); } }
		internal static string ELDataGridView_CoolBlue { get { return ResourceManager.GetString("ELDataGridView_CoolBlue", resourceCulture); } }
		internal static string ELDataGridView_IceBlue { get { return ResourceManager.GetString("ELDataGridView_IceBlue", resourceCulture); } }
		internal static string ELDataGridView_LiveGreen { get { return ResourceManager.GetString("ELDataGridView_LiveGreen", resourceCulture); } }
		internal static string ELDataGridView_Office2003 { get { return ResourceManager.GetString("ELDataGridView_Office2003", resourceCulture); } }
		internal static string ELDataGridView_Office2007ClassicBlack { get { return ResourceManager.GetString("ELDataGridView_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELDataGridView_Office2007ClassicBlue { get { return ResourceManager.GetString("ELDataGridView_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELDataGridView_Office2007ClassicSilver { get { return ResourceManager.GetString("ELDataGridView_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELDataGridView_Office2007ModernBlack { get { return ResourceManager.GetString("ELDataGridView_Office2007ModernBlack", resourceCulture); } }
		internal static string ELDataGridView_Office2007ModernBlue { get { return ResourceManager.GetString("ELDataGridView_Office2007ModernBlue", resourceCulture); } }
		internal static string ELDataGridView_Office2007ModernSilver { get { return ResourceManager.GetString("ELDataGridView_Office2007ModernSilver", resourceCulture); } }
		internal static string ELDataGridView_SoftXP { get { return ResourceManager.GetString("ELDataGridView_SoftXP", resourceCulture); } }
		internal static string ELDivider_BurningRed { get { return ResourceManager.GetString("ELDivider_BurningRed", resourceCulture); } }
		internal static string ELDivider_CoolBlue { get { return ResourceManager.GetString("ELDivider_CoolBlue", resourceCulture); } }
		internal static string ELDivider_IceBlue { get { return ResourceManager.GetString("ELDivider_IceBlue", resourceCulture); } }
		internal static string ELDivider_LiveGreen { get { return ResourceManager.GetString("ELDivider_LiveGreen", resourceCulture); } }
		internal static string ELDivider_Office2003 { get { return ResourceManager.GetString("ELDivider_Office2003", resourceCulture); } }
		internal static string ELDivider_Office2007ClassicBlack { get { return ResourceManager.GetString("ELDivider_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELDivider_Office2007ClassicBlue { get { return ResourceManager.GetString("ELDivider_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELDivider_Office2007ClassicSilver { get { return ResourceManager.GetString("ELDivider_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELDivider_Office2007ModernBlack { get { return ResourceManager.GetString("ELDivider_Office2007ModernBlack", resourceCulture); } }
		internal static string ELDivider_Office2007ModernBlue { get { return ResourceManager.GetString("ELDivider_Office2007ModernBlue", resourceCulture); } }
		internal static string ELDivider_Office2007ModernSilver { get { return ResourceManager.GetString("ELDivider_Office2007ModernSilver", resourceCulture); } }
		internal static string ELDivider_SoftXP { get { return ResourceManager.GetString("ELDivider_SoftXP", resourceCulture); } }
		internal static string ELEntryBoxButton_BurningRed { get { return ResourceManager.GetString("ELEntryBoxButton_BurningRed", resourceCulture); } }
		internal static string ELEntryBoxButton_CoolBlue { get { return ResourceManager.GetString("ELEntryBoxButton_CoolBlue", resourceCulture); } }
		internal static string ELEntryBoxButton_IceBlue { get { return ResourceManager.GetString("ELEntryBoxButton_IceBlue", resourceCulture); } }
		internal static string ELEntryBoxButton_LiveGreen { get { return ResourceManager.GetString("ELEntryBoxButton_LiveGreen", resourceCulture); } }
		internal static string ELEntryBoxButton_Office2003 { get { return ResourceManager.GetString("ELEntryBoxButton_Office2003", resourceCulture); } }
		internal static string ELEntryBoxButton_Office2007ClassicBlack { get { return ResourceManager.GetString("ELEntryBoxButton_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELEntryBoxButton_Office2007ClassicBlue { get { return ResourceManager.GetString("ELEntryBoxButton_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELEntryBoxButton_Office2007ClassicSilver { get { return ResourceManager.GetString("ELEntryBoxButton_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELEntryBoxButton_Office2007ModernBlack { get { return ResourceManager.GetString("ELEntryBoxButton_Office2007ModernBlack", resourceCulture); } }
		internal static string ELEntryBoxButton_Office2007ModernBlue { get { return ResourceManager.GetString("ELEntryBoxButton_Office2007ModernBlue", resourceCulture); } }
		internal static string ELEntryBoxButton_Office2007ModernSilver { get { return ResourceManager.GetString("ELEntryBoxButton_Office2007ModernSilver", resourceCulture); } }
		internal static string ELEntryBoxButton_SoftXP { get { return ResourceManager.GetString("ELEntryBoxButton_SoftXP", resourceCulture); } }
		internal static string ELEntryBox_BurningRed { get { return ResourceManager.GetString("ELEntryBox_BurningRed", resourceCulture); } }
		internal static string ELEntryBox_CoolBlue { get { return ResourceManager.GetString("ELEntryBox_CoolBlue", resourceCulture); } }
		internal static string ELEntryBox_IceBlue { get { return ResourceManager.GetString("ELEntryBox_IceBlue", resourceCulture); } }
		internal static string ELEntryBox_LiveGreen { get { return ResourceManager.GetString("ELEntryBox_LiveGreen", resourceCulture); } }
		internal static string ELEntryBox_Office2003 { get { return ResourceManager.GetString("ELEntryBox_Office2003", resourceCulture); } }
		internal static string ELEntryBox_Office2007ClassicBlack { get { return ResourceManager.GetString("ELEntryBox_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELEntryBox_Office2007ClassicBlue { get { return ResourceManager.GetString("ELEntryBox_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELEntryBox_Office2007ClassicSilver { get { return ResourceManager.GetString("ELEntryBox_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELEntryBox_Office2007ModernBlack { get { return ResourceManager.GetString("ELEntryBox_Office2007ModernBlack", resourceCulture); } }
		internal static string ELEntryBox_Office2007ModernBlue { get { return ResourceManager.GetString("ELEntryBox_Office2007ModernBlue", resourceCulture); } }
		internal static string ELEntryBox_Office2007ModernSilver { get { return ResourceManager.GetString("ELEntryBox_Office2007ModernSilver", resourceCulture); } }
		internal static string ELEntryBox_SoftXP { get { return ResourceManager.GetString("ELEntryBox_SoftXP", resourceCulture); } }
		internal static string ELGroupBox_BurningRed { get { return ResourceManager.GetString("ELGroupBox_BurningRed", resourceCulture); } }
		internal static string ELGroupBox_CoolBlue { get { return ResourceManager.GetString("ELGroupBox_CoolBlue", resourceCulture); } }
		internal static string ELGroupBox_IceBlue { get { return ResourceManager.GetString("ELGroupBox_IceBlue", resourceCulture); } }
		internal static string ELGroupBox_LiveGreen { get { return ResourceManager.GetString("ELGroupBox_LiveGreen", resourceCulture); } }
		internal static string ELGroupBox_Office2003 { get { return ResourceManager.GetString("ELGroupBox_Office2003", resourceCulture); } }
		internal static string ELGroupBox_Office2007ClassicBlack { get { return ResourceManager.GetString("ELGroupBox_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELGroupBox_Office2007ClassicBlue { get { return ResourceManager.GetString("ELGroupBox_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELGroupBox_Office2007ClassicSilver { get { return ResourceManager.GetString("ELGroupBox_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELGroupBox_Office2007ModernBlack { get { return ResourceManager.GetString("ELGroupBox_Office2007ModernBlack", resourceCulture); } }
		internal static string ELGroupBox_Office2007ModernBlue { get { return ResourceManager.GetString("ELGroupBox_Office2007ModernBlue", resourceCulture); } }
		internal static string ELGroupBox_Office2007ModernSilver { get { return ResourceManager.GetString("ELGroupBox_Office2007ModernSilver", resourceCulture); } }
		internal static string ELGroupBox_SoftXP { get { return ResourceManager.GetString("ELGroupBox_SoftXP", resourceCulture); } }
		internal static string ELLabel_BurningRed { get { return ResourceManager.GetString("ELLabel_BurningRed", resourceCulture); } }
		internal static string ELLabel_CoolBlue { get { return ResourceManager.GetString("ELLabel_CoolBlue", resourceCulture); } }
		internal static string ELLabel_IceBlue { get { return ResourceManager.GetString("ELLabel_IceBlue", resourceCulture); } }
		internal static string ELLabel_LiveGreen { get { return ResourceManager.GetString("ELLabel_LiveGreen", resourceCulture); } }
		internal static string ELLabel_Office2003 { get { return ResourceManager.GetString("ELLabel_Office2003", resourceCulture); } }
		internal static string ELLabel_Office2007ClassicBlack { get { return ResourceManager.GetString("ELLabel_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELLabel_Office2007ClassicBlue { get { return ResourceManager.GetString("ELLabel_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELLabel_Office2007ClassicSilver { get { return ResourceManager.GetString("ELLabel_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELLabel_Office2007ModernBlack { get { return ResourceManager.GetString("ELLabel_Office2007ModernBlack", resourceCulture); } }
		internal static string ELLabel_Office2007ModernBlue { get { return ResourceManager.GetString("ELLabel_Office2007ModernBlue", resourceCulture); } }
		internal static string ELLabel_Office2007ModernSilver { get { return ResourceManager.GetString("ELLabel_Office2007ModernSilver", resourceCulture); } }
		internal static string ELLabel_SoftXP { get { return ResourceManager.GetString("ELLabel_SoftXP", resourceCulture); } }
		internal static string ELListBox_BurningRed { get { return ResourceManager.GetString("ELListBox_BurningRed", resourceCulture); } }
		internal static string ELListBox_CoolBlue { get { return ResourceManager.GetString("ELListBox_CoolBlue", resourceCulture); } }
		internal static string ELListBox_IceBlue { get { return ResourceManager.GetString("ELListBox_IceBlue", resourceCulture); } }
		internal static string ELListBox_LiveGreen { get { return ResourceManager.GetString("ELListBox_LiveGreen", resourceCulture); } }
		internal static string ELListBox_Office2003 { get { return ResourceManager.GetString("ELListBox_Office2003", resourceCulture); } }
		internal static string ELListBox_Office2007ClassicBlack { get { return ResourceManager.GetString("ELListBox_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELListBox_Office2007ClassicBlue { get { return ResourceManager.GetString("ELListBox_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELListBox_Office2007ClassicSilver { get { return ResourceManager.GetString("ELListBox_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELListBox_Office2007ModernBlack { get { return ResourceManager.GetString("ELListBox_Office2007ModernBlack", resourceCulture); } }
		internal static string ELListBox_Office2007ModernBlue { get { return ResourceManager.GetString("ELListBox_Office2007ModernBlue", resourceCulture); } }
		internal static string ELListBox_Office2007ModernSilver { get { return ResourceManager.GetString("ELListBox_Office2007ModernSilver", resourceCulture); } }
		internal static string ELListBox_SoftXP { get { return ResourceManager.GetString("ELListBox_SoftXP", resourceCulture); } }
		internal static string ELModalBox_BurningRed { get { return ResourceManager.GetString("ELModalBox_BurningRed", resourceCulture); } }
		internal static string ELModalBox_CoolBlue { get { return ResourceManager.GetString("ELModalBox_CoolBlue", resourceCulture); } }
		internal static string ELModalBox_IceBlue { get { return ResourceManager.GetString("ELModalBox_IceBlue", resourceCulture); } }
		internal static string ELModalBox_LiveGreen { get { return ResourceManager.GetString("ELModalBox_LiveGreen", resourceCulture); } }
		internal static string ELModalBox_Office2003 { get { return ResourceManager.GetString("ELModalBox_Office2003", resourceCulture); } }
		internal static string ELModalBox_Office2007ClassicBlack { get { return ResourceManager.GetString("ELModalBox_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELModalBox_Office2007ClassicBlue { get { return ResourceManager.GetString("ELModalBox_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELModalBox_Office2007ClassicSilver { get { return ResourceManager.GetString("ELModalBox_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELModalBox_Office2007ModernBlack { get { return ResourceManager.GetString("ELModalBox_Office2007ModernBlack", resourceCulture); } }
		internal static string ELModalBox_Office2007ModernBlue { get { return ResourceManager.GetString("ELModalBox_Office2007ModernBlue", resourceCulture); } }
		internal static string ELModalBox_Office2007ModernSilver { get { return ResourceManager.GetString("ELModalBox_Office2007ModernSilver", resourceCulture); } }
		internal static string ELModalBox_SoftXP { get { return ResourceManager.GetString("ELModalBox_SoftXP", resourceCulture); } }
		internal static string ELPanel_BurningRed { get { return ResourceManager.GetString("ELPanel_BurningRed", resourceCulture); } }
		internal static string ELPanel_CoolBlue { get { return ResourceManager.GetString("ELPanel_CoolBlue", resourceCulture); } }
		internal static string ELPanel_IceBlue { get { return ResourceManager.GetString("ELPanel_IceBlue", resourceCulture); } }
		internal static string ELPanel_LiveGreen { get { return ResourceManager.GetString("ELPanel_LiveGreen", resourceCulture); } }
		internal static string ELPanel_Office2003 { get { return ResourceManager.GetString("ELPanel_Office2003", resourceCulture); } }
		internal static string ELPanel_Office2007ClassicBlack { get { return ResourceManager.GetString("ELPanel_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELPanel_Office2007ClassicBlue { get { return ResourceManager.GetString("ELPanel_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELPanel_Office2007ClassicSilver { get { return ResourceManager.GetString("ELPanel_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELPanel_Office2007ModernBlack { get { return ResourceManager.GetString("ELPanel_Office2007ModernBlack", resourceCulture); } }
		internal static string ELPanel_Office2007ModernBlue { get { return ResourceManager.GetString("ELPanel_Office2007ModernBlue", resourceCulture); } }
		internal static string ELPanel_Office2007ModernSilver { get { return ResourceManager.GetString("ELPanel_Office2007ModernSilver", resourceCulture); } }
		internal static string ELPanel_SoftXP { get { return ResourceManager.GetString("ELPanel_SoftXP", resourceCulture); } }
		internal static string ELProgress_BurningRed { get { return ResourceManager.GetString("ELProgress_BurningRed", resourceCulture); } }
		internal static string ELProgress_CoolBlue { get { return ResourceManager.GetString("ELProgress_CoolBlue", resourceCulture); } }
		internal static string ELProgress_IceBlue { get { return ResourceManager.GetString("ELProgress_IceBlue", resourceCulture); } }
		internal static string ELProgress_LiveGreen { get { return ResourceManager.GetString("ELProgress_LiveGreen", resourceCulture); } }
		internal static string ELProgress_Office2003 { get { return ResourceManager.GetString("ELProgress_Office2003", resourceCulture); } }
		internal static string ELProgress_Office2007ClassicBlack { get { return ResourceManager.GetString("ELProgress_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELProgress_Office2007ClassicBlue { get { return ResourceManager.GetString("ELProgress_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELProgress_Office2007ClassicSilver { get { return ResourceManager.GetString("ELProgress_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELProgress_Office2007ModernBlack { get { return ResourceManager.GetString("ELProgress_Office2007ModernBlack", resourceCulture); } }
		internal static string ELProgress_Office2007ModernBlue { get { return ResourceManager.GetString("ELProgress_Office2007ModernBlue", resourceCulture); } }
		internal static string ELProgress_Office2007ModernSilver { get { return ResourceManager.GetString("ELProgress_Office2007ModernSilver", resourceCulture); } }
		internal static string ELProgress_SoftXP { get { return ResourceManager.GetString("ELProgress_SoftXP", resourceCulture); } }
		internal static string ELRadioButton_BurningRed { get { return ResourceManager.GetString("ELRadioButton_BurningRed", resourceCulture); } }
		internal static string ELRadioButton_CoolBlue { get { return ResourceManager.GetString("ELRadioButton_CoolBlue", resourceCulture); } }
		internal static string ELRadioButton_IceBlue { get { return ResourceManager.GetString("ELRadioButton_IceBlue", resourceCulture); } }
		internal static string ELRadioButton_LiveGreen { get { return ResourceManager.GetString("ELRadioButton_LiveGreen", resourceCulture); } }
		internal static string ELRadioButton_Office2003 { get { return ResourceManager.GetString("ELRadioButton_Office2003", resourceCulture); } }
		internal static string ELRadioButton_Office2007ClassicBlack { get { return ResourceManager.GetString("ELRadioButton_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELRadioButton_Office2007ClassicBlue { get { return ResourceManager.GetString("ELRadioButton_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELRadioButton_Office2007ClassicSilver { get { return ResourceManager.GetString("ELRadioButton_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELRadioButton_Office2007ModernBlack { get { return ResourceManager.GetString("ELRadioButton_Office2007ModernBlack", resourceCulture); } }
		internal static string ELRadioButton_Office2007ModernBlue { get { return ResourceManager.GetString("ELRadioButton_Office2007ModernBlue", resourceCulture); } }
		internal static string ELRadioButton_Office2007ModernSilver { get { return ResourceManager.GetString("ELRadioButton_Office2007ModernSilver", resourceCulture); } }
		internal static string ELRadioButton_SoftXP { get { return ResourceManager.GetString("ELRadioButton_SoftXP", resourceCulture); } }
		internal static string ELRichLabel_BurningRed { get { return ResourceManager.GetString("ELRichLabel_BurningRed", resourceCulture); } }
		internal static string ELRichLabel_CoolBlue { get { return ResourceManager.GetString("ELRichLabel_CoolBlue", resourceCulture); } }
		internal static string ELRichLabel_IceBlue { get { return ResourceManager.GetString("ELRichLabel_IceBlue", resourceCulture); } }
		internal static string ELRichLabel_LiveGreen { get { return ResourceManager.GetString("ELRichLabel_LiveGreen", resourceCulture); } }
		internal static string ELRichLabel_Office2003 { get { return ResourceManager.GetString("ELRichLabel_Office2003", resourceCulture); } }
		internal static string ELRichLabel_Office2007ClassicBlack { get { return ResourceManager.GetString("ELRichLabel_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELRichLabel_Office2007ClassicBlue { get { return ResourceManager.GetString("ELRichLabel_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELRichLabel_Office2007ClassicSilver { get { return ResourceManager.GetString("ELRichLabel_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELRichLabel_Office2007ModernBlack { get { return ResourceManager.GetString("ELRichLabel_Office2007ModernBlack", resourceCulture); } }
		internal static string ELRichLabel_Office2007ModernBlue { get { return ResourceManager.GetString("ELRichLabel_Office2007ModernBlue", resourceCulture); } }
		internal static string ELRichLabel_Office2007ModernSilver { get { return ResourceManager.GetString("ELRichLabel_Office2007ModernSilver", resourceCulture); } }
		internal static string ELRichLabel_SoftXP { get { return ResourceManager.GetString("ELRichLabel_SoftXP", resourceCulture); } }
		internal static string ELRichPanel_BurningRed { get { return ResourceManager.GetString("ELRichPanel_BurningRed", resourceCulture); } }
		internal static string ELRichPanel_CoolBlue { get { return ResourceManager.GetString("ELRichPanel_CoolBlue", resourceCulture); } }
		internal static string ELRichPanel_IceBlue { get { return ResourceManager.GetString("ELRichPanel_IceBlue", resourceCulture); } }
		internal static string ELRichPanel_LiveGreen { get { return ResourceManager.GetString("ELRichPanel_LiveGreen", resourceCulture); } }
		internal static string ELRichPanel_Office2003 { get { return ResourceManager.GetString("ELRichPanel_Office2003", resourceCulture); } }
		internal static string ELRichPanel_Office2007ClassicBlack { get { return ResourceManager.GetString("ELRichPanel_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELRichPanel_Office2007ClassicBlue { get { return ResourceManager.GetString("ELRichPanel_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELRichPanel_Office2007ClassicSilver { get { return ResourceManager.GetString("ELRichPanel_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELRichPanel_Office2007ModernBlack { get { return ResourceManager.GetString("ELRichPanel_Office2007ModernBlack", resourceCulture); } }
		internal static string ELRichPanel_Office2007ModernBlue { get { return ResourceManager.GetString("ELRichPanel_Office2007ModernBlue", resourceCulture); } }
		internal static string ELRichPanel_Office2007ModernSilver { get { return ResourceManager.GetString("ELRichPanel_Office2007ModernSilver", resourceCulture); } }
		internal static string ELRichPanel_SoftXP { get { return ResourceManager.GetString("ELRichPanel_SoftXP", resourceCulture); } }
		internal static string ELTabPage_BurningRed { get { return ResourceManager.GetString("ELTabPage_BurningRed", resourceCulture); } }
		internal static string ELTabPage_CoolBlue { get { return ResourceManager.GetString("ELTabPage_CoolBlue", resourceCulture); } }
		internal static string ELTabPage_IceBlue { get { return ResourceManager.GetString("ELTabPage_IceBlue", resourceCulture); } }
		internal static string ELTabPage_LiveGreen { get { return ResourceManager.GetString("ELTabPage_LiveGreen", resourceCulture); } }
		internal static string ELTabPage_Office2003 { get { return ResourceManager.GetString("ELTabPage_Office2003", resourceCulture); } }
		internal static string ELTabPage_Office2007ClassicBlack { get { return ResourceManager.GetString("ELTabPage_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELTabPage_Office2007ClassicBlue { get { return ResourceManager.GetString("ELTabPage_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELTabPage_Office2007ClassicSilver { get { return ResourceManager.GetString("ELTabPage_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELTabPage_Office2007ModernBlack { get { return ResourceManager.GetString("ELTabPage_Office2007ModernBlack", resourceCulture); } }
		internal static string ELTabPage_Office2007ModernBlue { get { return ResourceManager.GetString("ELTabPage_Office2007ModernBlue", resourceCulture); } }
		internal static string ELTabPage_Office2007ModernSilver { get { return ResourceManager.GetString("ELTabPage_Office2007ModernSilver", resourceCulture); } }
		internal static string ELTabPage_SoftXP { get { return ResourceManager.GetString("ELTabPage_SoftXP", resourceCulture); } }
		internal static string ELTab_BurningRed { get { return ResourceManager.GetString("ELTab_BurningRed", resourceCulture); } }
		internal static string ELTab_CoolBlue { get { return ResourceManager.GetString("ELTab_CoolBlue", resourceCulture); } }
		internal static string ELTab_IceBlue { get { return ResourceManager.GetString("ELTab_IceBlue", resourceCulture); } }
		internal static string ELTab_LiveGreen { get { return ResourceManager.GetString("ELTab_LiveGreen", resourceCulture); } }
		internal static string ELTab_Office2003 { get { return ResourceManager.GetString("ELTab_Office2003", resourceCulture); } }
		internal static string ELTab_Office2007ClassicBlack { get { return ResourceManager.GetString("ELTab_Office2007ClassicBlack", resourceCulture); } }
		internal static string ELTab_Office2007ClassicBlue { get { return ResourceManager.GetString("ELTab_Office2007ClassicBlue", resourceCulture); } }
		internal static string ELTab_Office2007ClassicSilver { get { return ResourceManager.GetString("ELTab_Office2007ClassicSilver", resourceCulture); } }
		internal static string ELTab_Office2007ModernBlack { get { return ResourceManager.GetString("ELTab_Office2007ModernBlack", resourceCulture); } }
		internal static string ELTab_Office2007ModernBlue { get { return ResourceManager.GetString("ELTab_Office2007ModernBlue", resourceCulture); } }
		internal static string ELTab_Office2007ModernSilver { get { return ResourceManager.GetString("ELTab_Office2007ModernSilver", resourceCulture); } }
		internal static string ELTab_SoftXP { get { return ResourceManager.GetString("ELTab_SoftXP", resourceCulture); } }
		internal static Bitmap Edit16 { get { return (Bitmap)ResourceManager.GetObject("Edit16", resourceCulture); } }
		internal static Bitmap LargerText16 { get { return (Bitmap)ResourceManager.GetObject("LargerText16", resourceCulture); } }
		internal static Bitmap MaskEditor128 { get { return (Bitmap)ResourceManager.GetObject("MaskEditor128", resourceCulture); } }
		internal static Bitmap SingleStyle16 { get { return (Bitmap)ResourceManager.GetObject("SingleStyle16", resourceCulture); } }
		internal static Bitmap SmallerText16 { get { return (Bitmap)ResourceManager.GetObject("SmallerText16", resourceCulture); } }
		internal static Bitmap Style16 { get { return (Bitmap)ResourceManager.GetObject("Style16", resourceCulture); } }
		internal static Bitmap Ziyaret128 { get { return (Bitmap)ResourceManager.GetObject("Ziyaret128", resourceCulture); } }
	}
}
