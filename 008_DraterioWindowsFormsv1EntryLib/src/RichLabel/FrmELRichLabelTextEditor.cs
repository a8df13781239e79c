/*
 * A modal editor for rich-label markup that colors tags, attributes and attribute values as the
 * user types, and checks the markup before accepting it. The constructor builds and sorts a
 * keyword table. ColorizeLine splits a line into tokens, looks each one up in that table by binary
 * search, and decides from neighbouring tokens whether to color it. ColorizeAll recolors every
 * line at load, after a font change and after an undo, while rtfEditor_TextChanged recolors only
 * the caret's line on each edit. A NativeWindow subclass of the RichTextBox suspends redrawing
 * during these passes, and the PInProcess flag keeps the change handler from reacting to the
 * editor's own recoloring.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using Draterio.Windows.Forms.v1.EntryLib.Properties;
using Draterio.Windows.Forms.v1.Common;


namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
  public class FrmELRichLabelTextEditor : Form
  {
    /// <summary>
    /// A highlight entry: lower-cased text, the color it gets, and which context rule in
    /// ColorizeLine applies to it.
    /// </summary>
    private class Keyword
    {
      private string PText;
      private Color PColor;
      private KeywordTypes PKeywordType;

      public Keyword(string text, Color color, KeywordTypes keywordType)
      {
        // Text is lower-cased on entry so lookups are case-insensitive. A null text throws here,
        // while the Text setter below ignores null.
        PText = text.ToLower();
        PColor = color;
        PKeywordType = keywordType;
      }

      public string Text
      {
        get { return PText; }
        set { if (value != null) PText = value.ToLower(); }
      }

      public Color Color
      {
        get { return PColor; }
        set { PColor = value; }
      }

      public KeywordTypes KeywordType
      {
        get { return PKeywordType; }
        set { PKeywordType = value; }
      }
    }

    /// <summary>
    /// One token found in a line, lower-cased, with its offset from the start of that line.
    /// </summary>
    private class Word
    {
      private int PPos;
      private string PText = string.Empty;

      public Word()
      { }

      public string Text
      {
        get { return PText; }
        set { PText = value.ToLower(); }
      }

      public int Position
      {
        get { return PPos; }
        set { PPos = value; }
      }
    }

    /// <summary>
    /// Orders keywords both for the initial sort and for lookups. In searching mode
    /// ArrayList.BinarySearch passes the list element (a Keyword) as x and the searched Word as y.
    /// Both modes use the same string CompareTo, so the search order matches the sort order.
    /// </summary>
    private class KeywordComparer : IComparer
    {
      private bool PSearching;

      public KeywordComparer(bool forSearching)
      {
        PSearching = forSearching;
      }

      public int Compare(object x, object y)
      {
        if (PSearching)
        {
          Keyword k = x as Keyword;
          Word w = y as Word;
          if ((w != null) && (k != null))
            return k.Text.CompareTo(w.Text.ToLower());
          else
            return 0;
        }
        else
        {
          Keyword k1 = x as Keyword;
          Keyword k2 = y as Keyword;

          return k1.Text.CompareTo(k2.Text);
        }
      }
    }


    /// <summary>
    /// Attaches to the editor's window handle so redraw can be switched off while many selections
    /// are recolored, then switched back on afterwards.
    /// </summary>
    private class RichEditSubclasser : NativeWindow
    {
      private const int WM_SETREDRAW = 11;
      RichTextBox MyRichTextBox;

      bool PLockPaint;
      [System.Runtime.InteropServices.DllImport("user32", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
      private static extern IntPtr SendMessage(IntPtr hWnd, int msg, bool wParam, IntPtr lParam);

      public RichEditSubclasser(RichTextBox richTextbox)
      {
        // Reading Handle makes the control create its window if it has none yet, so the subclass
        // attaches to a live handle.
        AssignHandle(richTextbox.Handle);
        MyRichTextBox = richTextbox;
      }

      public bool LockPaint
      {
        get
        {
          return PLockPaint;
        }
        set
        {
          // Only a real change sends a message. The flag is not counted, so one unlock ends all
          // earlier locks: ColorizeAll's own unlock repaints even when a caller such as
          // btnCancel_Click locked first.
          if (PLockPaint != value)
          {
            PLockPaint = value;
            if (PLockPaint)
            {
              SendMessage(Handle, WM_SETREDRAW, false, IntPtr.Zero);
            }
            else
            {
              // Re-enabling redraw does not by itself repaint what changed meanwhile, hence the
              // Refresh.
              SendMessage(Handle, WM_SETREDRAW, true, IntPtr.Zero);
              if (MyRichTextBox != null)
                MyRichTextBox.Refresh();
            }
          }
        }
      }


      protected override void WndProc(ref Message m)
      {
        // While locked, WM_PAINT messages get a zero result before being passed to the control as
        // usual.
        if (PLockPaint)
        {
          int msg = m.Msg;
          if (msg == NativeWin32.WM_PAINT)
            m.Result = IntPtr.Zero;
        }
        base.WndProc(ref m);
      }

      public int GetLineStartIndex(int lineIndex)
      {
        // EM_LINEINDEX gives the character index where the given line starts. A line index of -1
        // means the line holding the caret.
        return NativeWin32.SendMessage(Handle, NativeWin32.EM_LINEINDEX, lineIndex, 0);
      }
    }


    private KFormManager kFormManager1;
    private Draterio.Windows.Forms.v1.Common.Design.KSimplePanel kSimplePanel1;
    private Label LblTop;
    private System.ComponentModel.IContainer components;
    private Button BtnCancel;
    private Button BtnOk;
    private Button BtnLargerFont;

    /// <summary>
    /// True while ColorizeAll runs, so rtfEditor_TextChanged ignores the changes it makes.
    /// </summary>
    private bool PInProcess;
    /// <summary>
    /// Marks the preview state, in which OK and Cancel act as Accept and Undo.
    /// </summary>
    private bool PInPreview;
    /// <summary>
    /// Keyword table, sorted with KeywordComparer(false) in the constructor. The BinarySearch in
    /// ColorizeLine depends on that order.
    /// </summary>
    private ArrayList PKeywords;
    private RichEditSubclasser PRichEdit;

    /// <summary>
    /// Editor text captured by the last ValidateSyntax pass that saw modifications. Undo in preview
    /// restores it.
    /// </summary>
    private string PLastXml = string.Empty;
    private Button BtnSmallerFont;
    private RichTextBox rtfEditor;
    private ToolTip toolTip1;

    public FrmELRichLabelTextEditor(string text)
    {
      InitializeComponent();

      PKeywords = new ArrayList();
      PKeywords.Add(new Keyword("<", Color.Blue, KeywordTypes.Tag));
      PKeywords.Add(new Keyword(">", Color.Blue, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("table", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("col", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("row", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("a", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("b", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("u", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("i", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("span", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("br", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("font", Color.Brown, KeywordTypes.Tag));
      PKeywords.Add(new Keyword("width", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("horizontalalignment", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("verticalalignment", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("fontname", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("width", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("filename", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("backcolor", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("forecolor", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("smallimageindex", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("largeimageindex", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("resource", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("style", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("fontsize", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("bold", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("italic", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("underline", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("href", Color.Red, KeywordTypes.Attribute));
      PKeywords.Add(new Keyword("tooltiphint", Color.Red, KeywordTypes.Attribute));

      PKeywords.Add(new Keyword("center", Color.Blue, KeywordTypes.Value));
      PKeywords.Add(new Keyword("far", Color.Blue, KeywordTypes.Value));
      PKeywords.Add(new Keyword("near", Color.Blue, KeywordTypes.Value));
      PKeywords.Add(new Keyword("\"", Color.Blue, KeywordTypes.Value));
      PKeywords.Add(new Keyword("'", Color.Blue, KeywordTypes.Value));


      // The sort must come before any ColorizeLine call, because the lookups are binary searches.
      PKeywords.Sort(new KeywordComparer(false));

      // PRichEdit is created before Text is set, because ColorizeAll and rtfEditor_TextChanged
      // both return early while it is null.
      PRichEdit = new RichEditSubclasser(rtfEditor);

      rtfEditor.Text = text;
      ColorizeAll();
    }

    public string RichLabelText
    {
      get { return rtfEditor.Text; }
      set { rtfEditor.Text = value; }
    }

    protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
    {
      // Outside preview, Escape runs the cancel handler directly. In preview it goes on to the
      // base handling.
      if ((!PInPreview) && (keyData == Keys.Escape))
      {
        btnCancel_Click(null, null);
        return true;
      }
      else
        return base.ProcessCmdKey(ref msg, keyData);
    }

    public void ColorizeAll()
    {
      if (PRichEdit == null)
        return;
      

      // The flag and paint lock come first so recoloring neither re-enters the change handler nor
      // flickers. The selection is reset to the start before unlocking. Modified is cleared last
      // because recoloring alone is not an edit.
      PInProcess = true;
      this.Cursor = Cursors.WaitCursor;
      PRichEdit.LockPaint = true;
      for (int i = 0; i < rtfEditor.Lines.Length; i++)
      {
        ColorizeLine(rtfEditor.Lines[i], i);
      }
      rtfEditor.SelectionStart = 0;
      rtfEditor.SelectionLength = 0;
      PRichEdit.LockPaint = false;
      rtfEditor.Modified = false;
      PInProcess = false;
      this.Cursor = Cursors.Default;
    }

    /// <summary>
    /// Colors one line. Every token is collected first, the whole line is reset to ControlText, and
    /// each token found in the keyword table is colored only if its neighbours put it in a tag. For
    /// "&lt;b&gt;" the tokens are "&lt;", "b" and "&gt;": "&lt;" is first and gets blue, "b"
    /// follows "&lt;" and gets brown, and "&gt;" gets blue by the closing rule.
    /// </summary>
    private void ColorizeLine(string text, int lineIndex)
    {
      if ((text != null) && (text.Length > 0))
      {
        ArrayList words = new ArrayList();
        // Matches either a run of word characters or one other character that is not a space, form
        // feed, tab or vertical tab. For example, "</font>" yields "<", "/", "font" and ">".
        Regex re = new Regex(@"\w+|[^A-Za-z0-9_ \f\t\v]",
            RegexOptions.Compiled | RegexOptions.IgnoreCase);

        Match res = re.Match(text);
        while (res.Success)
        {
          Word w = new Word();
          w.Text = res.Value;
          w.Position = res.Index;
          words.Add(w);
          res = res.NextMatch();
        }

        if (words.Count > 0)
        {
          // The line's offset within the whole text; word positions are relative to it.
          int start = PRichEdit.GetLineStartIndex(lineIndex);
          rtfEditor.SelectionStart = start;
          rtfEditor.SelectionLength = text.Length;
          rtfEditor.SelectionColor = SystemColors.ControlText;

          KeywordComparer comp = new KeywordComparer(true);
          for (int i = 0; i < words.Count; i++)
          {
            Word word = (Word)words[i];
            int ind = PKeywords.BinarySearch(word, comp);
            if (ind > -1)
            {
              bool isKeyword = false;
              if (i > 0) // not in the first word
              {
                // In horizontalalignment="far" the token far follows a quote and is colored. A
                // bare far elsewhere is not.
                if (((Keyword)PKeywords[ind]).KeywordType == KeywordTypes.Value)
                {
                  if ((((Word)words[i - 1]).Text == "'") || (((Word)words[i - 1]).Text == @""""))
                    isKeyword = true; // [< '] or [< "] valid
                }
                else if (((Keyword)PKeywords[ind]).KeywordType == KeywordTypes.Attribute)
                {
                  // check if it located in tag statement
                  for (int j = i; j >= 0; j--)
                  {
                    // Walks back from this token. Reaching an opening < before any > means the
                    // attribute sits inside a tag, as width does in <col width=...>.
                    if (((Word)words[j]).Text == ">")
                      break;
                    if (((Word)words[j]).Text == "<")
                    {
                      isKeyword = true;
                      break;
                    }
                  }
                }
                else if (((Keyword)PKeywords[ind]).KeywordType == KeywordTypes.Tag)
                {
                  // Among tag keywords, only < itself passes here. Tag names are left to the
                  // checks below.
                  if (word.Text == "<") // jump over
                    isKeyword = true;
                }

                if ((!isKeyword) && (i > 1)) // check the end tag </sometag>
                {
                  // Covers the name in a closing tag, e.g. font in </font>.
                  if ((((Word)words[i - 1]).Text == "/") && (((Word)words[i - 2]).Text == "<"))
                    isKeyword = true;
                }

                if (!isKeyword) // <sometag or >
                {
                  // A keyword right after < counts as a tag name, and > is always colored as the
                  // end of a tag.
                  if (((Word)words[i - 1]).Text == "<") // <sometag
                    isKeyword = true;

                  if (word.Text == ">") // >
                    isKeyword = true;
                }
              }
              else
              {
                // On the first token of a line, only an opening < is colored.
                if (word.Text == "<") // jump over 
                  isKeyword = true;
              }


              if (isKeyword)
              {
                Keyword kw = PKeywords[ind] as Keyword;

                rtfEditor.SelectionStart = start + word.Position;
                rtfEditor.SelectionLength = word.Text.Length;
                rtfEditor.SelectionColor = kw.Color;
              }
            }
          }
        }
      }
    }


    /// <summary>
    /// Checks the markup by parsing it with RichElement. Unmodified text is reported valid without
    /// parsing, and any exception from Parse means invalid.
    /// </summary>
    private bool ValidateSyntax()
    {
      if (rtfEditor.Modified)
      {
        StringBuilder s = new StringBuilder();
        string source = rtfEditor.Text;
        // Saved before the rewrites below, so Undo restores exactly what the user typed.
        PLastXml = source;
        s.Append(source);
        // Turns the bare <br> form into <br/> and wraps text not starting with <body in a body
        // element. For example, "a<br>b" is parsed as "<body>a<br/>b</body>". The editor text
        // itself is not changed.
        s.Replace("<br>", "<br/>");

        if (!source.StartsWith("<body"))
        {
          s.Insert(0, "<body>");
          s.Append("</body>");
        }
        source = s.ToString();

        RichElement elem = new RichElement();
        try
        {
          elem.Parse(source);
          return true;
        }
        catch (Exception)
        {
          return false;
        }
      }
      else
        return true;
    }

    private bool InPreview
    {
      set
      {
        // Only an actual change relabels the buttons: Accept and Undo in preview, OK and Cancel
        // otherwise.
        if (PInPreview != value)
        {
          PInPreview = value;
          if (PInPreview)
          {
            BtnOk.Text = "Accept";
            BtnCancel.Text = "Undo";
          }
          else
          {
            BtnOk.Text = "OK";
            BtnCancel.Text = "Cancel";
          }
        }
      }
    }

    private void btnOK_Click(object sender, EventArgs e)
    {
      if (PInPreview)
        InPreview = false;
      else
      {
        // Answering No leaves the dialog open with the text unchanged. Yes accepts it as typed.
        if (!ValidateSyntax())
          if (MessageBox.Show(this, @"The syntax you entered could not be validated successfully."
            + " Do you wish to continue anyway?", @"ELRichLabel FrmELRichLabelTextEditor", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
            return;

        rtfEditor.Modified = false;
        this.Hide();
        // Setting DialogResult ends a ShowDialog call with OK.
        DialogResult = DialogResult.OK;
      }
    }


    private void rtfEditor_TextChanged(object sender, EventArgs e)
    {
      if (PRichEdit == null)
        return;

      // Edits made by ColorizeAll are ignored here.
      if (PInProcess)
        return;

      string fullText = rtfEditor.Text;
      if (fullText.Length > 0)
      {
        PRichEdit.LockPaint = true;

        // The line is taken from the end of the selection, which after typing is the caret.
        int ss = rtfEditor.SelectionStart + rtfEditor.SelectionLength;
        int lnNo = rtfEditor.GetLineFromCharIndex(ss);

        // colorize modified line
        string line = rtfEditor.Lines[lnNo];

        int selStart = rtfEditor.SelectionStart;
        int selLength = rtfEditor.SelectionLength;

        // Selecting ranges to recolor can scroll the box. The scroll position is read now and put
        // back after the selection is restored.
        Point scroll = new Point(0, 0);
        NativeWin32.SendMessage(rtfEditor.Handle, NativeWin32.EM_GETSCROLLPOS, 0, ref scroll);
        // -1 makes ColorizeLine take its start offset from the caret's line.
        ColorizeLine(line, -1);

        rtfEditor.SelectionStart = selStart;
        rtfEditor.SelectionLength = selLength;
        // Resetting the color at the caret makes further typing appear in the default color, not
        // the color of the last token recolored.
        rtfEditor.SelectionColor = SystemColors.ControlText;
        NativeWin32.SendMessage(rtfEditor.Handle, NativeWin32.EM_SETSCROLLPOS, 0, ref scroll);


        PRichEdit.LockPaint = false;
      }
    }

    private void SetEditorFontSize(float fontSize)
    {
      // ColorizeAll clears Modified, so the flag is saved and put back; a font change is not an
      // edit.
      bool mod = rtfEditor.Modified;
      // The new font keeps the family but always uses a regular style.
      Font newFont = new Font(rtfEditor.Font.FontFamily,
                              fontSize,
                              FontStyle.Regular);
      rtfEditor.Font = newFont;
      ColorizeAll();
      rtfEditor.Modified = mod;
    }


    private void btnCancel_Click(object sender, EventArgs e)
    {
      // Undo in preview puts back the text saved by ValidateSyntax and recolors it.
      if (PInPreview)
      {
        PRichEdit.LockPaint = true;
        rtfEditor.Text = PLastXml;
        ColorizeAll();
        PRichEdit.LockPaint = false;
        InPreview = false;
      }
      else
      {
        DialogResult = DialogResult.Cancel;
        this.Hide();
      }
    }

    private void BtnLargerFont_Click(object sender, EventArgs e)
    {
      // From the starting 8.25 the steps are 12.375, 18.5625 and 27.84375. At that size the test
      // fails, so three enlargements is the limit.
      if (this.rtfEditor.Font.Size < 24)
      {
        SetEditorFontSize(this.rtfEditor.Font.Size * 1.5f);
      }
    }

    private void BtnSmallerFont_Click(object sender, EventArgs e)
    {
      // Dividing by 1.5 retraces those exact sizes back to 8.25, where this test stops further
      // shrinking.
      if (this.rtfEditor.Font.Size > 8.250F)
        SetEditorFontSize(this.rtfEditor.Font.Size / 1.5f);
    }

    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Designer layout. WordWrap is off so each hard line is one control line, which keeps indexes
    /// from Lines in step with EM_LINEINDEX. Courier New 8.25 is the size the font buttons step
    /// from. Enter and Escape map to BtnOk and BtnCancel.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Draterio.Windows.Forms.v1.EntryLib.RichLabel.FrmELRichLabelTextEditor));
      this.kFormManager1 = new Draterio.Windows.Forms.v1.Common.KFormManager(this.components);
      this.kSimplePanel1 = new Draterio.Windows.Forms.v1.Common.Design.KSimplePanel();
      this.rtfEditor = new System.Windows.Forms.RichTextBox();
      this.BtnLargerFont = new System.Windows.Forms.Button();
      this.BtnSmallerFont = new System.Windows.Forms.Button();
      this.LblTop = new System.Windows.Forms.Label();
      this.BtnCancel = new System.Windows.Forms.Button();
      this.BtnOk = new System.Windows.Forms.Button();
      this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
      ((System.ComponentModel.ISupportInitialize)(this.kFormManager1)).BeginInit();
      this.kSimplePanel1.SuspendLayout();
      this.SuspendLayout();
      // 
      // kFormManager1
      // 
      this.kFormManager1.BackgroundImageStyle.Alpha = 100;
      this.kFormManager1.BackgroundImageStyle.Image = global::Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.Ziyaret128;
      this.kFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.Tile;
      this.kFormManager1.BackgroundImageStyle.ImageIndent = new System.Drawing.Point(5, 0);
      this.kFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded;
      this.kFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded;
      this.kFormManager1.MainContainer = this;
      // 
      // kSimplePanel1
      // 
      this.kSimplePanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
      this.kSimplePanel1.BackColor = System.Drawing.Color.Transparent;
      this.kSimplePanel1.Controls.Add(this.rtfEditor);
      this.kSimplePanel1.Controls.Add(this.BtnLargerFont);
      this.kSimplePanel1.Controls.Add(this.BtnSmallerFont);
      this.kSimplePanel1.Controls.Add(this.LblTop);
      this.kSimplePanel1.Location = new System.Drawing.Point(12, 12);
      this.kSimplePanel1.Name = "kSimplePanel1";
      this.kSimplePanel1.Size = new System.Drawing.Size(417, 267);
      this.kSimplePanel1.TabIndex = 1;
      // 
      // rtfEditor
      // 
      this.rtfEditor.AcceptsTab = true;
      this.rtfEditor.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
      this.rtfEditor.BorderStyle = System.Windows.Forms.BorderStyle.None;
      this.rtfEditor.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.rtfEditor.Location = new System.Drawing.Point(4, 28);
      this.rtfEditor.Name = "rtfEditor";
      this.rtfEditor.Size = new System.Drawing.Size(409, 235);
      this.rtfEditor.TabIndex = 21;
      this.rtfEditor.Text = "";
      this.rtfEditor.WordWrap = false;
      this.rtfEditor.TextChanged += new System.EventHandler(this.rtfEditor_TextChanged);
      // 
      // BtnLargerFont
      // 
      this.BtnLargerFont.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this.BtnLargerFont.Cursor = System.Windows.Forms.Cursors.Hand;
      this.BtnLargerFont.Image = global::Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.LargerText16;
      this.BtnLargerFont.Location = new System.Drawing.Point(373, 3);
      this.BtnLargerFont.Name = "BtnLargerFont";
      this.BtnLargerFont.Size = new System.Drawing.Size(19, 20);
      this.BtnLargerFont.TabIndex = 20;
      this.toolTip1.SetToolTip(this.BtnLargerFont, "Larger Font");
      this.BtnLargerFont.UseVisualStyleBackColor = true;
      this.BtnLargerFont.Click += new System.EventHandler(this.BtnLargerFont_Click);
      // 
      // BtnSmallerFont
      // 
      this.BtnSmallerFont.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this.BtnSmallerFont.Cursor = System.Windows.Forms.Cursors.Hand;
      this.BtnSmallerFont.Image = global::Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SmallerText16;
      this.BtnSmallerFont.Location = new System.Drawing.Point(393, 3);
      this.BtnSmallerFont.Name = "BtnSmallerFont";
      this.BtnSmallerFont.Size = new System.Drawing.Size(19, 20);
      this.BtnSmallerFont.TabIndex = 19;
      this.toolTip1.SetToolTip(this.BtnSmallerFont, "Smaller Font");
      this.BtnSmallerFont.UseVisualStyleBackColor = true;
      this.BtnSmallerFont.Click += new System.EventHandler(this.BtnSmallerFont_Click);
      // 
      // LblTop
      // 
      this.LblTop.AutoSize = true;
      this.LblTop.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
      this.LblTop.ForeColor = System.Drawing.Color.Navy;
      this.LblTop.Location = new System.Drawing.Point(10, 6);
      this.LblTop.Name = "LblTop";
      this.LblTop.Size = new System.Drawing.Size(164, 13);
      this.LblTop.TabIndex = 18;
      this.LblTop.Text = "ELRichLabel Content Editor";
      // 
      // BtnCancel
      // 
      this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.BtnCancel.Location = new System.Drawing.Point(354, 285);
      this.BtnCancel.Name = "BtnCancel";
      this.BtnCancel.Size = new System.Drawing.Size(75, 23);
      this.BtnCancel.TabIndex = 4;
      this.BtnCancel.Text = "Cancel";
      this.BtnCancel.UseVisualStyleBackColor = true;
      // 
      // BtnOk
      // 
      this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.BtnOk.Location = new System.Drawing.Point(273, 285);
      this.BtnOk.Name = "BtnOk";
      this.BtnOk.Size = new System.Drawing.Size(75, 23);
      this.BtnOk.TabIndex = 3;
      this.BtnOk.Text = "Ok";
      this.BtnOk.UseVisualStyleBackColor = true;
      this.BtnOk.Click += new System.EventHandler(this.btnOK_Click);
      // 
      // FrmELRichLabelTextEditor
      // 
      this.AcceptButton = this.BtnOk;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.CancelButton = this.BtnCancel;
      this.ClientSize = new System.Drawing.Size(575, 320);
      this.Controls.Add(this.BtnCancel);
      this.Controls.Add(this.BtnOk);
      this.Controls.Add(this.kSimplePanel1);
      this.DoubleBuffered = true;
      this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.Name = "FrmELRichLabelTextEditor";
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
      this.Text = "ELRichLabel Content Editor";
      ((System.ComponentModel.ISupportInitialize)(this.kFormManager1)).EndInit();
      this.kSimplePanel1.ResumeLayout(false);
      this.kSimplePanel1.PerformLayout();
      this.ResumeLayout(false);

    }
    #endregion

  }
}
