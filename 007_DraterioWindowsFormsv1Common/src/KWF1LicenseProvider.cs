using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using Infralution.Licensing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The licence provider of the controls. No licence key exists for them, so they run as an
    /// evaluation of 30 days, counted from the first day they were used on this machine by a
    /// RegistryEvaluationMonitor; past it every check shows EvaluationExpiredMsg and refuses.
    /// </summary>
    public class KWF1LicenseProvider : LicenseProvider
    {
        internal const string EvaluationName = "KWF1LicenseProvider";
        internal const int EvaluationDays = 30;
        private static bool BuildingOwnControls;

        /// <summary>
        /// True while the library's own design-time dialogs build the controls they show; those
        /// are not checked.
        /// </summary>
        internal bool Status
        {
            get { return BuildingOwnControls; }
            set { BuildingOwnControls = value; }
        }

        /// <summary>
        /// The folder that holds the library's assemblies.
        /// </summary>
        public static string AssemblyPath
        {
            get { return Path.GetDirectoryName(typeof(KWF1LicenseProvider).Assembly.Location); }
        }

        /// <summary>
        /// The licence of a control, or a LicenseException once the evaluation is over.
        /// </summary>
        public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
        {
            int days = new RegistryEvaluationMonitor(EvaluationName, true, true).DaysInUse;
            if (days > EvaluationDays && !BuildingOwnControls)
            {
                if (allowExceptions)
                    throw new LicenseException(type, instance, LicenseResources.EvaluationExpiredMsg);
                return null;
            }
            return new EvaluationLicense(type);
        }

        /// <summary>
        /// Called by the controls' constructors when a program creates them: passes during the
        /// evaluation, and past it shows EvaluationExpiredMsg and throws LicenseException.
        /// </summary>
        public static void CheckLicense(Type type, object instance)
        {
            try
            {
                new KWF1LicenseProvider().GetLicense(LicenseManager.CurrentContext, type, instance, true).Dispose();
            }
            catch (LicenseException ex)
            {
                MessageBox.Show(ex.Message, LicenseResources.InvalidLicenseTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                throw;
            }
        }

        private class EvaluationLicense : License
        {
            private readonly string Key;
            public EvaluationLicense(Type type) { Key = "Evaluation:" + type.FullName; }
            public override string LicenseKey { get { return Key; } }
            public override void Dispose() { }
        }
    }
}
