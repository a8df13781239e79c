/*
 * A modal dialog for composing an input mask string. Choosing a preset row copies the mask stored
 * in its Tag into the Mask box. The helper buttons insert their own caption at the caret in that
 * box. Every change to the Mask text is copied into the Preview box's mask validation, so the
 * Preview entry can be checked with Validate. OK and Cancel close the dialog through their
 * DialogResult values.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;


using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	#region Internal Mask Editor Class
	/// <summary>
	/// Provides an editor for the ELEntry mask property
	/// </summary>
	internal class FrmMaskEditor : Form
	{
		#region Constructors
		/// <summary>
		/// Initializes a new instance of the FrmMaskEditor class
		/// </summary>
		public FrmMaskEditor()
        {
            InitializeComponent();
        }
		#endregion

		#region Overriden Methods
		/// <summary>
		/// Releases the unmanaged resources used by the form and optionally releases the managed resources
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources</param>
		protected override void Dispose(bool disposing)
		{
			// Only a managed dispose releases the components container, which owns the tooltip and
			// the form manager.
			if (disposing)
				if (this.components != null)
					this.components.Dispose();
			base.Dispose(disposing);
		}
		#endregion

		#region Designer Generated Code
        private ListView LstMask;
        private ColumnHeader ClmMaskDescription;
        private ColumnHeader ClmDataFormat;
        private ELButton ELBtnCancel;
        private ELButton ELBtnOk;
        /// <summary>
        /// Public, so the caller can read the finished mask from it after the dialog closes.
        /// </summary>
        public ELEntryBox ELEBMask;
        private ELEntryBox ELEBPreview;
        private ToolTip TTip;
        private ELButton ELBtn0;
        private ELButton ELBtn9;
        private ELButton ELBtnSharp;
        private ELButton ELBtnL;
        private ELButton ELBtnQuestionMark;
        private ELButton ELBtnHighA;
        private ELButton ELBtnLowA;
        private ELButton ELBtnAnd;
        private ELButton ELBtnC;
        private ELButton ELBtnDot;
        private ELButton ELBtnComma;
        private ELButton ELBtnDoubleDot;
        private ELButton ELBtnSlash;
        private ELButton ELBtnBackSlash;
        private ELButton ELBtnValidateMask;
        private KFormManager kFormManager1;
        private KSimplePanel kSimplePanel1;
        protected Label LblClasses;
        private Label LblTop;
        private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Each preset row shows a description and a sample value, while its Tag holds the mask
		/// that gets applied.
		/// </summary>
		void InitializeComponent()
        {
            #region Init Components
            this.components = new System.ComponentModel.Container();
            #endregion

            System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem(new string[] {
            "Numeric (5 Digits)",
            "12345"}, -1);
            System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem(new string[] {
            "Phone Number",
            "(574)555-0123"}, -1);
            System.Windows.Forms.ListViewItem listViewItem3 = new System.Windows.Forms.ListViewItem(new string[] {
            "Phone number no area code",
            "555-0123"}, -1);
            System.Windows.Forms.ListViewItem listViewItem4 = new System.Windows.Forms.ListViewItem(new string[] {
            "Short Date",
            "12/11/2005"}, -1);
            System.Windows.Forms.ListViewItem listViewItem5 = new System.Windows.Forms.ListViewItem(new string[] {
            "Social Security Number",
            "00-00-1234"}, -1);
            System.Windows.Forms.ListViewItem listViewItem6 = new System.Windows.Forms.ListViewItem(new string[] {
            "Time",
            "23:11"}, -1);
            System.Windows.Forms.ListViewItem listViewItem7 = new System.Windows.Forms.ListViewItem(new string[] {
            "Zip Code",
            "98052-6399"}, -1);
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmMaskEditor));
            this.LstMask = new System.Windows.Forms.ListView();
            this.ClmMaskDescription = new System.Windows.Forms.ColumnHeader();
            this.ClmDataFormat = new System.Windows.Forms.ColumnHeader();
            this.ELBtnValidateMask = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnBackSlash = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnSlash = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnDoubleDot = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnComma = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnDot = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnC = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnAnd = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnLowA = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnHighA = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnQuestionMark = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnL = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnSharp = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtn9 = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtn0 = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELEBPreview = new Draterio.Windows.Forms.v1.EntryLib.ELEntryBox();
            this.ELEBMask = new Draterio.Windows.Forms.v1.EntryLib.ELEntryBox();
            this.ELBtnCancel = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.ELBtnOk = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
            this.TTip = new System.Windows.Forms.ToolTip(this.components);
            this.kFormManager1 = new Draterio.Windows.Forms.v1.Common.KFormManager(this.components);
            this.kSimplePanel1 = new Draterio.Windows.Forms.v1.Common.Design.KSimplePanel();
            this.LblClasses = new System.Windows.Forms.Label();
            this.LblTop = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)this.ELBtnValidateMask).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnBackSlash)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnSlash)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnDoubleDot)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnComma)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnDot)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnC)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnAnd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnLowA)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnHighA)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnQuestionMark)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnL)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnSharp)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtn9)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtn0)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELEBPreview)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELEBMask)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnCancel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnOk)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.kFormManager1)).BeginInit();
            this.kSimplePanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // LstMask
            // 
            this.LstMask.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.LstMask.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.ClmMaskDescription,
            this.ClmDataFormat});
            this.LstMask.FullRowSelect = true;
            listViewItem1.Tag = "00000";
            listViewItem2.Tag = "(999)000-0000";
            listViewItem3.Tag = "000-0000";
            listViewItem4.Tag = "00/00/0000";
            listViewItem5.Tag = "000-00-0000";
            listViewItem6.Tag = "00:00";
            listViewItem7.Tag = "00000-9999";
            this.LstMask.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem1,
            listViewItem2,
            listViewItem3,
            listViewItem4,
            listViewItem5,
            listViewItem6,
            listViewItem7});
            this.LstMask.Location = new System.Drawing.Point(13, 70);
            this.LstMask.MultiSelect = false;
            this.LstMask.Name = "LstMask";
            this.LstMask.Size = new System.Drawing.Size(392, 160);
            this.LstMask.TabIndex = 0;
            this.LstMask.UseCompatibleStateImageBehavior = false;
            this.LstMask.View = System.Windows.Forms.View.Details;
            this.LstMask.SelectedIndexChanged += new System.EventHandler(this.LstMask_SelectedIndexChanged);
            // 
            // ClmMaskDescription
            // 
            this.ClmMaskDescription.Text = "Mask Description";
            this.ClmMaskDescription.Width = 220;
            // 
            // ClmDataFormat
            // 
            this.ClmDataFormat.Text = "Data Format";
            this.ClmDataFormat.Width = 140;
            // 
            // ELBtnValidateMask
            // 
            this.ELBtnValidateMask.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias;
            this.ELBtnValidateMask.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnValidateMask.Location = new System.Drawing.Point(333, 300);
            this.ELBtnValidateMask.Name = "ELBtnValidateMask";
            this.ELBtnValidateMask.Size = new System.Drawing.Size(72, 24);
            this.ELBtnValidateMask.TabIndex = 18;
            this.ELBtnValidateMask.TextStyle.Text = "Validate";
            this.ELBtnValidateMask.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.ELBtnValidateMask.VisualStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonVisualStyles.System;
            this.ELBtnValidateMask.Click += new System.EventHandler(this.ELBtnValidateMask_Click);
            // 
            // ELBtnBackSlash
            // 
            this.ELBtnBackSlash.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnBackSlash.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnBackSlash.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnBackSlash.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnBackSlash.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnBackSlash.Location = new System.Drawing.Point(381, 244);
            this.ELBtnBackSlash.Name = "ELBtnBackSlash";
            this.ELBtnBackSlash.Size = new System.Drawing.Size(16, 16);
            this.ELBtnBackSlash.TabIndex = 17;
            this.ELBtnBackSlash.TextStyle.Text = "\\";
            this.ELBtnBackSlash.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnBackSlash, "Escape. Escapes a mask character, turning it into a literal.");
            this.ELBtnBackSlash.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnSlash
            // 
            this.ELBtnSlash.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSlash.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSlash.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSlash.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSlash.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnSlash.Location = new System.Drawing.Point(365, 244);
            this.ELBtnSlash.Name = "ELBtnSlash";
            this.ELBtnSlash.Size = new System.Drawing.Size(16, 16);
            this.ELBtnSlash.TabIndex = 16;
            this.ELBtnSlash.TextStyle.Text = "/";
            this.ELBtnSlash.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnSlash, "Date separator.  The character used does depend on Regional Settings.");
            this.ELBtnSlash.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnDoubleDot
            // 
            this.ELBtnDoubleDot.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDoubleDot.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDoubleDot.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDoubleDot.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDoubleDot.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnDoubleDot.Location = new System.Drawing.Point(349, 244);
            this.ELBtnDoubleDot.Name = "ELBtnDoubleDot";
            this.ELBtnDoubleDot.Size = new System.Drawing.Size(16, 16);
            this.ELBtnDoubleDot.TabIndex = 15;
            this.ELBtnDoubleDot.TextStyle.Text = ":";
            this.ELBtnDoubleDot.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnDoubleDot, "Time separator.  The character used does depend on Regional Settings.");
            this.ELBtnDoubleDot.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnComma
            // 
            this.ELBtnComma.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnComma.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnComma.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnComma.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnComma.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnComma.Location = new System.Drawing.Point(333, 244);
            this.ELBtnComma.Name = "ELBtnComma";
            this.ELBtnComma.Size = new System.Drawing.Size(16, 16);
            this.ELBtnComma.TabIndex = 14;
            this.ELBtnComma.TextStyle.Text = ",";
            this.ELBtnComma.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnComma, "Thousands placeholder.  The character used does depend on Regional Settings.");
            this.ELBtnComma.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnDot
            // 
            this.ELBtnDot.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDot.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDot.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDot.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnDot.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnDot.Location = new System.Drawing.Point(317, 244);
            this.ELBtnDot.Name = "ELBtnDot";
            this.ELBtnDot.Size = new System.Drawing.Size(16, 16);
            this.ELBtnDot.TabIndex = 13;
            this.ELBtnDot.TextStyle.Text = ".";
            this.ELBtnDot.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnDot, "Decimal placeholder.  The character used does depend on Regional Settings.");
            this.ELBtnDot.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnC
            // 
            this.ELBtnC.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnC.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnC.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnC.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnC.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnC.Location = new System.Drawing.Point(301, 244);
            this.ELBtnC.Name = "ELBtnC";
            this.ELBtnC.Size = new System.Drawing.Size(16, 16);
            this.ELBtnC.TabIndex = 12;
            this.ELBtnC.TextStyle.Text = "C";
            this.ELBtnC.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnC, "Character, optional.");
            this.ELBtnC.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnAnd
            // 
            this.ELBtnAnd.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnAnd.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnAnd.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnAnd.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnAnd.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnAnd.Location = new System.Drawing.Point(285, 244);
            this.ELBtnAnd.Name = "ELBtnAnd";
            this.ELBtnAnd.Size = new System.Drawing.Size(16, 16);
            this.ELBtnAnd.TabIndex = 11;
            this.ELBtnAnd.TextStyle.Text = "&";
            this.ELBtnAnd.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnAnd, "Character, required.");
            this.ELBtnAnd.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnLowA
            // 
            this.ELBtnLowA.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnLowA.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnLowA.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnLowA.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnLowA.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnLowA.Location = new System.Drawing.Point(269, 244);
            this.ELBtnLowA.Name = "ELBtnLowA";
            this.ELBtnLowA.Size = new System.Drawing.Size(16, 16);
            this.ELBtnLowA.TabIndex = 10;
            this.ELBtnLowA.TextStyle.Text = "a";
            this.ELBtnLowA.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnLowA, "Alphanumeric, optional.");
            this.ELBtnLowA.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnHighA
            // 
            this.ELBtnHighA.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnHighA.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnHighA.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnHighA.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnHighA.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnHighA.Location = new System.Drawing.Point(253, 244);
            this.ELBtnHighA.Name = "ELBtnHighA";
            this.ELBtnHighA.Size = new System.Drawing.Size(16, 16);
            this.ELBtnHighA.TabIndex = 9;
            this.ELBtnHighA.TextStyle.Text = "A";
            this.ELBtnHighA.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnHighA, "Alphanumeric, optional.");
            this.ELBtnHighA.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnQuestionMark
            // 
            this.ELBtnQuestionMark.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnQuestionMark.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnQuestionMark.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnQuestionMark.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnQuestionMark.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnQuestionMark.Location = new System.Drawing.Point(237, 244);
            this.ELBtnQuestionMark.Name = "ELBtnQuestionMark";
            this.ELBtnQuestionMark.Size = new System.Drawing.Size(16, 16);
            this.ELBtnQuestionMark.TabIndex = 8;
            this.ELBtnQuestionMark.TextStyle.Text = "?";
            this.ELBtnQuestionMark.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnQuestionMark, "Letter, optional.");
            this.ELBtnQuestionMark.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnL
            // 
            this.ELBtnL.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnL.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnL.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnL.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnL.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnL.Location = new System.Drawing.Point(221, 244);
            this.ELBtnL.Name = "ELBtnL";
            this.ELBtnL.Size = new System.Drawing.Size(16, 16);
            this.ELBtnL.TabIndex = 7;
            this.ELBtnL.TextStyle.Text = "L";
            this.ELBtnL.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnL, "Letter, required.");
            this.ELBtnL.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtnSharp
            // 
            this.ELBtnSharp.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSharp.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSharp.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSharp.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtnSharp.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtnSharp.Location = new System.Drawing.Point(205, 244);
            this.ELBtnSharp.Name = "ELBtnSharp";
            this.ELBtnSharp.Size = new System.Drawing.Size(16, 16);
            this.ELBtnSharp.TabIndex = 6;
            this.ELBtnSharp.TextStyle.Text = "#";
            this.ELBtnSharp.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtnSharp, "Digit or space, optional.");
            this.ELBtnSharp.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtn9
            // 
            this.ELBtn9.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn9.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn9.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn9.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn9.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtn9.Location = new System.Drawing.Point(189, 244);
            this.ELBtn9.Name = "ELBtn9";
            this.ELBtn9.Size = new System.Drawing.Size(16, 16);
            this.ELBtn9.TabIndex = 5;
            this.ELBtn9.TextStyle.Text = "9";
            this.ELBtn9.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtn9, "Digit or space, optional.");
            this.ELBtn9.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELBtn0
            // 
            this.ELBtn0.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn0.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn0.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn0.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.ELBtn0.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ELBtn0.Location = new System.Drawing.Point(173, 244);
            this.ELBtn0.Name = "ELBtn0";
            this.ELBtn0.Size = new System.Drawing.Size(16, 16);
            this.ELBtn0.TabIndex = 4;
            this.ELBtn0.TextStyle.Text = "0";
            this.ELBtn0.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.TTip.SetToolTip(this.ELBtn0, "Digit, required.");
            this.ELBtn0.Click += new System.EventHandler(this.ELBtn0_Click);
            // 
            // ELEBPreview
            // 
            this.ELEBPreview.CaptionStyle.BorderStyle.BorderType = Draterio.Windows.Forms.v1.Common.BorderTypes.None;
            this.ELEBPreview.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid;
            this.ELEBPreview.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(((int)(((byte)(253)))), ((int)(((byte)(240)))), ((int)(((byte)(191)))));
            this.ELEBPreview.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Navy;
            this.ELEBPreview.CaptionStyle.TextStyle.Text = "Preview";
            this.ELEBPreview.EditBoxStyle.BorderStyle.BorderType = Draterio.Windows.Forms.v1.Common.BorderTypes.None;
            this.ELEBPreview.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText;
            this.ELEBPreview.Location = new System.Drawing.Point(13, 300);
            this.ELEBPreview.Name = "ELEBPreview";
            this.ELEBPreview.Size = new System.Drawing.Size(314, 25);
            this.ELEBPreview.TabIndex = 3;
            this.ELEBPreview.ValidationStyle.PasswordChar = '\0';
            this.ELEBPreview.ValidationStyle.ValidationType = Draterio.Windows.Forms.v1.EntryLib.ValidationTypes.Mask;
            this.ELEBPreview.Value = "";
            // 
            // ELEBMask
            // 
            this.ELEBMask.CaptionStyle.BorderStyle.BorderType = Draterio.Windows.Forms.v1.Common.BorderTypes.None;
            this.ELEBMask.CaptionStyle.CaptionAlignment = Draterio.Windows.Forms.v1.Common.SideAlignment.Left;
            this.ELEBMask.CaptionStyle.CaptionSize = 30;
            this.ELEBMask.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid;
            this.ELEBMask.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(((int)(((byte)(253)))), ((int)(((byte)(240)))), ((int)(((byte)(191)))));
            this.ELEBMask.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Navy;
            this.ELEBMask.CaptionStyle.TextStyle.Text = "Mask";
            this.ELEBMask.EditBoxStyle.BorderStyle.BorderType = Draterio.Windows.Forms.v1.Common.BorderTypes.None;
            this.ELEBMask.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText;
            this.ELEBMask.Location = new System.Drawing.Point(13, 236);
            this.ELEBMask.Name = "ELEBMask";
            this.ELEBMask.Size = new System.Drawing.Size(392, 55);
            this.ELEBMask.TabIndex = 2;
            this.ELEBMask.ValidationStyle.PasswordChar = '\0';
            this.ELEBMask.Value = "";
            this.ELEBMask.TextChanged += new System.EventHandler(this.ELEBMask_TextChanged);
            // 
            // ELBtnCancel
            // 
            this.ELBtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.ELBtnCancel.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias;
            this.ELBtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.ELBtnCancel.Location = new System.Drawing.Point(356, 359);
            this.ELBtnCancel.Name = "ELBtnCancel";
            this.ELBtnCancel.Size = new System.Drawing.Size(72, 24);
            this.ELBtnCancel.TabIndex = 1;
            this.ELBtnCancel.TextStyle.Text = "Cancel";
            this.ELBtnCancel.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.ELBtnCancel.VisualStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonVisualStyles.System;
            // 
            // ELBtnOk
            // 
            this.ELBtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.ELBtnOk.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias;
            this.ELBtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.ELBtnOk.Location = new System.Drawing.Point(276, 359);
            this.ELBtnOk.Name = "ELBtnOk";
            this.ELBtnOk.Size = new System.Drawing.Size(72, 24);
            this.ELBtnOk.TabIndex = 0;
            this.ELBtnOk.TextStyle.Text = "Ok";
            this.ELBtnOk.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.ELBtnOk.VisualStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonVisualStyles.System;
            // 
            // kFormManager1
            // 
            this.kFormManager1.BackgroundImageStyle.Alpha = 100;
            this.kFormManager1.BackgroundImageStyle.Image = global::Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.MaskEditor128;
            this.kFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.Monochrome;
            this.kFormManager1.BackgroundImageStyle.ImageIndent = new System.Drawing.Point(-10, 0);
            this.kFormManager1.MainContainer = this;
            // 
            // kSimplePanel1
            // 
            this.kSimplePanel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.kSimplePanel1.BackColor = System.Drawing.Color.Transparent;
            this.kSimplePanel1.Controls.Add(this.ELBtnValidateMask);
            this.kSimplePanel1.Controls.Add(this.LblClasses);
            this.kSimplePanel1.Controls.Add(this.ELBtnBackSlash);
            this.kSimplePanel1.Controls.Add(this.LblTop);
            this.kSimplePanel1.Controls.Add(this.ELBtnSlash);
            this.kSimplePanel1.Controls.Add(this.LstMask);
            this.kSimplePanel1.Controls.Add(this.ELBtnDoubleDot);
            this.kSimplePanel1.Controls.Add(this.ELBtnComma);
            this.kSimplePanel1.Controls.Add(this.ELEBPreview);
            this.kSimplePanel1.Controls.Add(this.ELBtnDot);
            this.kSimplePanel1.Controls.Add(this.ELBtn0);
            this.kSimplePanel1.Controls.Add(this.ELBtnC);
            this.kSimplePanel1.Controls.Add(this.ELBtn9);
            this.kSimplePanel1.Controls.Add(this.ELBtnAnd);
            this.kSimplePanel1.Controls.Add(this.ELBtnSharp);
            this.kSimplePanel1.Controls.Add(this.ELBtnLowA);
            this.kSimplePanel1.Controls.Add(this.ELBtnL);
            this.kSimplePanel1.Controls.Add(this.ELBtnHighA);
            this.kSimplePanel1.Controls.Add(this.ELBtnQuestionMark);
            this.kSimplePanel1.Controls.Add(this.ELEBMask);
            this.kSimplePanel1.Location = new System.Drawing.Point(12, 15);
            this.kSimplePanel1.Name = "kSimplePanel1";
            this.kSimplePanel1.Size = new System.Drawing.Size(416, 338);
            this.kSimplePanel1.TabIndex = 3;
            // 
            // LblClasses
            // 
            this.LblClasses.AutoSize = true;
            this.LblClasses.BackColor = System.Drawing.Color.Transparent;
            this.LblClasses.ForeColor = System.Drawing.Color.Navy;
            this.LblClasses.Location = new System.Drawing.Point(10, 33);
            this.LblClasses.Name = "LblClasses";
            this.LblClasses.Size = new System.Drawing.Size(397, 26);
            this.LblClasses.TabIndex = 19;
            this.LblClasses.Text = "Please select a predefined mask from the list below or enter your own custom mask" +
    "\r\nto \'Mask\' entrybox either by keyboard or with helper buttons.";
            // 
            // LblTop
            // 
            this.LblTop.AutoSize = true;
            this.LblTop.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.LblTop.ForeColor = System.Drawing.Color.Navy;
            this.LblTop.Location = new System.Drawing.Point(10, 6);
            this.LblTop.Name = "LblTop";
            this.LblTop.Size = new System.Drawing.Size(74, 13);
            this.LblTop.TabIndex = 18;
            this.LblTop.Text = "Mask Editor";
            // 
            // FrmMaskEditor
            // 
            this.AcceptButton = this.ELBtnOk;
            this.CancelButton = this.ELBtnCancel;
            this.ClientSize = new System.Drawing.Size(556, 395);
            this.Controls.Add(this.kSimplePanel1);
            this.Controls.Add(this.ELBtnCancel);
            this.Controls.Add(this.ELBtnOk);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmMaskEditor";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Mask Editor";
            ((System.ComponentModel.ISupportInitialize)this.ELBtnValidateMask).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnBackSlash)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnSlash)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnDoubleDot)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnComma)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnDot)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnC)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnAnd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnLowA)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnHighA)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnQuestionMark)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnL)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnSharp)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtn9)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtn0)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELEBPreview)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELEBMask)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnCancel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ELBtnOk)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.kFormManager1)).EndInit();
            this.kSimplePanel1.ResumeLayout(false);
            this.kSimplePanel1.PerformLayout();
            this.ResumeLayout(false);
        }
		#endregion

		#region Events
        private void LstMask_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // The event also fires when a row is deselected, leaving nothing selected, so the Mask
            // box keeps its text in that case.
            if (this.LstMask.SelectedItems.Count > 0)
                this.ELEBMask.Text = this.LstMask.SelectedItems[0].Tag.ToString();
        }
        private void ELEBMask_TextChanged(object sender, EventArgs e)
        {
            // Text set from the list or the helper buttons also passes through here, so Preview
            // always uses the current mask.
            this.ELEBPreview.ValidationStyle.MaskValidationStyle.Mask = this.ELEBMask.Text;
        }
        private void ELBtn0_Click(object sender, EventArgs e)
        {
            // The caret is read before Text is replaced. For example, with mask "00" and the caret
            // at 1, clicking "/" gives "0/0" and moves the caret to 2. Selected text is not
            // replaced.
            int iCursor = this.ELEBMask.SelectionStart;
            this.ELEBMask.Text = this.ELEBMask.Text.Insert(
                iCursor, ((ELButton)sender).Text);
            this.ELEBMask.Focus();
            this.ELEBMask.SelectionStart = iCursor + 1;
            this.ELEBMask.SelectionLength = 0;
        }
        private void ELBtnValidateMask_Click(object sender, EventArgs e)
        {
            // The Preview value is checked against the mask most recently copied into it by
            // ELEBMask_TextChanged.
            if (this.ELEBPreview.IsEntryValid())
                MessageBox.Show(this, "Entry is valid!",
                    "Mask Entry", MessageBoxButtons.OK, MessageBoxIcon.Information);
            else
                MessageBox.Show(this, "Entry is invalid!",
                    "Mask Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
		#endregion
	}
	#endregion
}
