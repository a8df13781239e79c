/*
 * Runs a calculator that keeps a running total and one pending operator. Digit keys build a text
 * entry, and each operator key folds that entry into the total with the operator before it. Clicks
 * and key presses both end in ProcessKey, which shares the state fields with the Value property
 * the host uses to read or reset the number. OnLayout places the display, the memory label and the
 * keys on a grid.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// The calculator behind ELCalculator: a tape display, a memory label, 27 keys and the OK and
    /// Cancel buttons. Operations run at once in the order entered (12 + 3 * 2 = gives 30).
    /// ButtonCaptions holds the 29 texts: the 27 keys in the order of the Key values, then OK and
    /// Cancel.
    /// </summary>
    internal class CalculatorControl : Control
    {
        /// <summary>
        /// The values double as indexes into keys, KeyPlaces and the captions, and D0 to D9 equal
        /// their digits, so this order must match those tables.
        /// </summary>
        private enum Key
        {
            D0, D1, D2, D3, D4, D5, D6, D7, D8, D9, Decimal, Add, Subtract, Multiply, Divide, Equals,
            Sign, Sqrt, Percent, Reciprocal, MC, MR, MS, MPlus, Back, CE, C
        }

        private const int KeyCount = 27;
        private static readonly string[] DefaultCaptions = {
            "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", ".", "+", "-", "*", "/", "=",
            "+/-", "sqrt", "%", "1/x", "MC", "MR", "MS", "M+", "Back", "CE", "C", "OK", "Cancel" };
        // Grid places (column, row, column span) of the keys below the display; row 0 holds the
        // memory label in column 0.
        private static readonly int[,] KeyPlaces = {
            { 0, 4, 1 }, { 0, 3, 1 }, { 1, 3, 1 }, { 2, 3, 1 }, { 0, 2, 1 }, { 1, 2, 1 }, { 2, 2, 1 },
            { 0, 1, 1 }, { 1, 1, 1 }, { 2, 1, 1 }, { 2, 4, 1 }, { 3, 4, 1 }, { 3, 3, 1 }, { 3, 2, 1 },
            { 3, 1, 1 }, { 4, 4, 2 }, { 1, 4, 1 }, { 4, 1, 1 }, { 4, 2, 1 }, { 4, 3, 1 }, { 5, 1, 1 },
            { 5, 2, 1 }, { 5, 3, 1 }, { 5, 0, 1 }, { 1, 0, 2 }, { 3, 0, 1 }, { 4, 0, 1 } };

        public CalculatorDisplay display1 = new CalculatorDisplay();
        public ELButton buttonOK = new ELButton();
        public ELButton buttonCancel = new ELButton();
        /// <summary>
        /// A clone, so this control's number format can be changed without touching the
        /// application's culture; parsing and formatting both use it.
        /// </summary>
        public NumberFormatInfo MyNfi = (NumberFormatInfo)Application.CurrentCulture.NumberFormat.Clone();
        public bool ScaleFont = true;

        private CalculatorMemory memory1 = new CalculatorMemory();
        private CalculatorButton[] keys = new CalculatorButton[KeyCount];
        private string[] PButtonCaptions = (string[])DefaultCaptions.Clone();
        private bool PShowOkCancel = true;

        /// <summary>
        /// The running total. pendingOperation is the operator still to be applied to it; Equals
        /// means none, since Apply then just returns the new operand.
        /// </summary>
        private double accumulator;
        private Key pendingOperation = Key.Equals;
        private double memory;
        // The number being typed, or null when the display shows a result; startNewLine means the
        // next typed number goes on a new tape line.
        private string entry;
        private double current;
        private bool startNewLine;

        public CalculatorControl()
        {
            SetStyle(ControlStyles.Selectable, true);
            Controls.Add(display1);
            Controls.Add(memory1);
            memory1.TextAlign = ContentAlignment.MiddleCenter;
            for (int i = 0; i < KeyCount; i++)
            {
                keys[i] = new CalculatorButton();
                keys[i].Tag = (Key)i;
                // Digits, the decimal point and sign are blue; Back, CE and C are red; the rest
                // are grey. Tag keeps the Key, so key_Click can map a click back to it.
                keys[i].BackColor = i <= (int)Key.Decimal || i == (int)Key.Sign ? Color.SteelBlue : i >= (int)Key.Back ? Color.IndianRed : Color.SlateGray;
                keys[i].Click += new EventHandler(key_Click);
                Controls.Add(keys[i]);
            }
            buttonOK.Click += new EventHandler(buttonOK_Click);
            Controls.Add(buttonOK);
            Controls.Add(buttonCancel);
            UpdateCaptions();
        }

        public bool ShowOkCancel
        {
            get { return PShowOkCancel; }
            set
            {
                PShowOkCancel = value;
                buttonOK.Visible = buttonCancel.Visible = value;
                PerformLayout();
            }
        }

        public string[] ButtonCaptions
        {
            get { return PButtonCaptions; }
            set
            {
                // The array must hold at least 29 texts, because UpdateCaptions reads indexes 0 to
                // 28.
                PButtonCaptions = value;
                UpdateCaptions();
            }
        }

        /// <summary>
        /// The number on show: the one being typed, else the last result. Setting it clears the
        /// tape and any pending operation.
        /// </summary>
        public double Value
        {
            // While a number is being typed its text is parsed, so an entry emptied by Back reads
            // as 0.
            get { return entry != null ? ParseEntry() : current; }
            set
            {
                accumulator = current = value;
                pendingOperation = Key.Equals;
                entry = null;
                startNewLine = false;
                display1.Clear();
                display1.UpdateString(Format(value));
            }
        }

        private void UpdateCaptions()
        {
            for (int i = 0; i < KeyCount; i++)
                keys[i].Text = PButtonCaptions[i];
            buttonOK.Text = PButtonCaptions[KeyCount];
            buttonCancel.Text = PButtonCaptions[KeyCount + 1];
        }

        private string Format(double value)
        {
            // Group separators and at most ten decimals, in MyNfi's symbols: 1234.5 shows as
            // 1,234.5 where those symbols are a comma and a point.
            return value.ToString("#,0.##########", MyNfi);
        }

        private double ParseEntry()
        {
            return entry.Length == 0 ? 0.0 : double.Parse(entry, NumberStyles.Float, MyNfi);
        }

        private void ShowEntry()
        {
            if (startNewLine)
                display1.Append(entry);
            else
                display1.UpdateString(entry);
            startNewLine = false;
        }

        private void ShowCurrent()
        {
            // Reuses ShowEntry's choice of line, then sets entry to null so that the next digit
            // starts a fresh number instead of extending the result.
            entry = Format(current);
            ShowEntry();
            entry = null;
        }

        private double Apply(double x, Key operation, double y)
        {
            switch (operation)
            {
                case Key.Add: return x + y;
                case Key.Subtract: return x - y;
                case Key.Multiply: return x * y;
                case Key.Divide: return x / y;
            }
            // Equals, or any other key, gives y; this is how a pending Equals hands the new
            // operand straight to the total.
            return y;
        }

        /// <summary>
        /// Runs one key, as a click on it or the matching key press does.
        /// </summary>
        private void ProcessKey(Key key)
        {
            // (int)key is the digit that gets appended. A result on show or a lone 0 is dropped
            // first, so pressing 0 and then 5 gives 5, not 05.
            if (key <= Key.D9)
            {
                if (entry == null || entry == "0")
                    entry = "";
                entry += (int)key;
                ShowEntry();
                return;
            }
            double x = Value;
            switch (key)
            {
                case Key.Decimal:
                    // A point pressed while a result is on show starts a fresh "0."; a second
                    // separator in the same number is ignored.
                    if (entry == null)
                        entry = "0";
                    if (entry.IndexOf(MyNfi.NumberDecimalSeparator) < 0)
                        entry += MyNfi.NumberDecimalSeparator;
                    ShowEntry();
                    break;
                // Traced with 12 + 3 * 2 =: the + folds 12 into the total 0 with Equals pending,
                // giving 12; the * applies the pending + to 3, giving 15; the = applies * to 2,
                // giving 30.
                case Key.Add:
                case Key.Subtract:
                case Key.Multiply:
                case Key.Divide:
                case Key.Equals:
                    // A second operator in a row only replaces the first one.
                    if (startNewLine && key != Key.Equals)
                        x = accumulator;
                    else
                        accumulator = Apply(accumulator, pendingOperation, x);
                    display1.UpdateString(Format(x) + " " + PButtonCaptions[(int)key]);
                    if (key == Key.Equals)
                    {
                        display1.AddLine();
                        display1.Append(Format(accumulator));
                    }
                    pendingOperation = key;
                    // After an operator, current keeps the operand, so MS or a second operator
                    // reads it; after = it holds the total, such as 30.
                    current = key == Key.Equals ? accumulator : x;
                    entry = null;
                    startNewLine = true;
                    break;
                case Key.Sign: current = -x; ShowCurrent(); break;
                case Key.Sqrt: current = Math.Sqrt(x); ShowCurrent(); break;
                // Percent is taken of the running total: 200 + 10 % shows 20, and = then gives
                // 220.
                case Key.Percent: current = accumulator * x / 100; ShowCurrent(); break;
                case Key.Reciprocal: current = 1 / x; ShowCurrent(); break;
                case Key.MC: memory = 0; break;
                case Key.MR: current = memory; ShowCurrent(); break;
                case Key.MS: memory = x; break;
                case Key.MPlus: memory += x; break;
                case Key.Back:
                    // Back only edits a number that is being typed; on a result it does nothing,
                    // and an emptied entry shows 0.
                    if (entry != null && entry.Length > 0)
                    {
                        entry = entry.Substring(0, entry.Length - 1);
                        display1.UpdateString(entry.Length == 0 ? "0" : entry);
                    }
                    break;
                // CE restarts the typed number at 0 but keeps the total and the pending operator.
                case Key.CE: entry = "0"; ShowEntry(); break;
                // C goes through the Value setter, which resets the total, the operator and the
                // tape; memory is kept.
                case Key.C: Value = 0; break;
            }
            memory1.Text = memory != 0 ? "M" : "";
        }

        private void key_Click(object sender, EventArgs e)
        {
            ProcessKey((Key)((Control)sender).Tag);
        }

        /// <summary>
        /// OK first finishes a pending operation, so the value handed on is its result.
        /// </summary>
        private void buttonOK_Click(object sender, EventArgs e)
        {
            if (pendingOperation != Key.Equals)
                ProcessKey(Key.Equals);
        }

        protected override bool IsInputKey(Keys keyData)
        {
            // Enter and Escape count as input keys, so they reach OnKeyPress as = and C instead of
            // being taken by the form as dialog keys.
            return keyData == Keys.Enter || keyData == Keys.Escape || base.IsInputKey(keyData);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            // The position in each string selects the Key. A digit's index is its Key value. In
            // the second string, Enter maps to =, backspace to Back, Escape to C and @ to Sqrt.
            // Comma and point both act as the decimal key, whatever the culture.
            int i = "0123456789".IndexOf(e.KeyChar);
            if (i >= 0)
                ProcessKey((Key)i);
            else if (e.KeyChar == '.' || e.KeyChar == ',' || MyNfi.NumberDecimalSeparator.IndexOf(e.KeyChar) >= 0)
                ProcessKey(Key.Decimal);
            else if ((i = "+-*/=\r%\b\x1b@".IndexOf(e.KeyChar)) >= 0)
                ProcessKey(new Key[] { Key.Add, Key.Subtract, Key.Multiply, Key.Divide, Key.Equals, Key.Equals, Key.Percent, Key.Back, Key.C, Key.Sqrt }[i]);
            else
                return;
            e.Handled = true;
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            // Delete produces no KeyPress character, so it is read here and runs CE.
            if (e.KeyCode == Keys.Delete)
                ProcessKey(Key.CE);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // Taking focus on a click lets key presses follow; the constructor makes the control
            // selectable.
            Select();
        }

        /// <summary>
        /// The display takes the top quarter, the keys a 6 x 5 grid below it, and OK and Cancel a
        /// last row when shown.
        /// </summary>
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            // At 250 x 260 pixels with OK shown, top is 65, each cell is 41 wide and 32 high, and
            // the font becomes 12.8.
            int rows = PShowOkCancel ? 6 : 5;
            int top = Height / 4;
            int cellWidth = Width / 6;
            int cellHeight = (Height - top) / rows;
            // Returns before any bounds are set while a cell would be empty, as at zero size,
            // where the widths and heights would come out negative.
            if (cellWidth <= 0 || cellHeight <= 0)
                return;
            display1.SetBounds(1, 1, Width - 2, top - 2);
            memory1.SetBounds(1, top + 1, cellWidth - 2, cellHeight - 2);
            for (int i = 0; i < KeyCount; i++)
                keys[i].SetBounds(KeyPlaces[i, 0] * cellWidth + 1, top + KeyPlaces[i, 1] * cellHeight + 1, KeyPlaces[i, 2] * cellWidth - 2, cellHeight - 2);
            // OK spans columns 0 to 2 and Cancel spans columns 3 to 5, in row 5, the extra row
            // counted when they are shown.
            buttonOK.SetBounds(1, top + 5 * cellHeight + 1, 3 * cellWidth - 2, cellHeight - 2);
            buttonCancel.SetBounds(3 * cellWidth + 1, top + 5 * cellHeight + 1, 3 * cellWidth - 2, cellHeight - 2);
            float fontSize = Math.Max(6f, cellHeight * 0.4f);
            // Comparing the size first keeps a new font from being built on every layout pass.
            if (ScaleFont && Font.Size != fontSize)
                Font = new Font(Font.FontFamily, fontSize);
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            PerformLayout();
        }
    }
}
