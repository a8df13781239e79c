/*
 * Draws an on-screen keyboard made of switchable key sets and turns mouse presses into keystrokes
 * sent with SendKeys. Keys get positions on a logical grid once, in SetKeyBoardBounds, and every
 * paint scales them to the control's size and stores each key's pixel bounds. HitTest uses those
 * stored bounds, so a click maps to what was last painted. A press marks the key, raises the
 * cancellable KeyDown and sends text unless the key switches sets. The release clears the press,
 * applies a set switch or ends a one-shot shift, then raises KeyUp. The shift state is stored on
 * each KeySet, so every set keeps its own.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Threading;

namespace SYSALIN.Controls.Grid.Input
{
    /// <summary>
    /// On-screen keyboard sending the pressed keys to the focused control.
    /// </summary>
    public class Keyboard : Control
    {
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Index into keySets of the displayed set. The CurrentKeySet setter ignores out-of-range
        /// values, so only the constructor default and valid indexes are ever stored here.
        /// </summary>
        private int currentKeySet = 0;
        /// <summary>
        /// Backing delegates for the KeyUp and KeyDown events, changed only through lock-free
        /// compare-and-swap loops in the event accessors.
        /// </summary>
        private EventHandler<KeyEventArgs> KeyUpEventHandler;
        private EventHandler<KeyCancelEventArgs> KeyDownEventHandler;
        /// <summary>
        /// Ordered key sets. A key's KeySet value is a position in this list; for example, 1 is the
        /// numeric set added second.
        /// </summary>
        List<KeySet> keySets = new List<KeySet>();
        Color keyBackColor = Color.FromArgb(45, 45, 60);
        Color keyBackColorPressed = Color.White;
        Color foreColorPressed = Color.Black;
        /// <summary>
        /// Pixel margin kept free on each side; OnPaint subtracts twice each value from Width and
        /// Height.
        /// </summary>
        private int offSetX = 5;
        private int offSetY = 5;
        /// <summary>
        /// Key hit by the last mouse press. OnMouseUp releases this key rather than hit testing
        /// again, so the release reaches the same key even if the pointer moved.
        /// </summary>
        Key currentKey;

        public Keyboard()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

            // Prevent flicker
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);

            // Set color;
            this.BackColor = Color.Black;
            this.ForeColor = Color.White;
            this.Font = new Font(this.Font.FontFamily, 10, FontStyle.Bold);

            // The sets must exist before SetKeyBoardBounds runs, because it only lays out keys
            // already in keySets.
            AddDefaultKeySets();
            SetKeyBoardBounds();
        }

        /// <summary>
        /// Clauclate the boundaries of each key. Must be done if new set is added.
        /// </summary>
        private void SetKeyBoardBounds()
        {
            // Logical layout: every set starts at 0,0, each key starts one unit after the previous
            // key's right edge, and each row sits 13 units below the last. For example, two keys
            // of width 12 get X 0 and 13. OnPaint scales these units to pixels.
            for (int i = 0; i < keySets.Count; i++)
            {
                KeySet keySet = keySets[i];

                int currentX = 0;
                int currentY = 0;

                foreach (KeyRow keyRow in keySet.Rows)
                {
                    currentX = 0;
                    foreach (Key key in keyRow.Keys)
                    {
                        key.Y = currentY;
                        key.X = currentX;
                        currentX += key.Width + 1;
                    }
                    currentY += 13;
                }
            }
        }

        /// <summary>
        /// Add the default keyboard
        /// </summary>
        private void AddDefaultKeySets()
        {
            // The lighter colour marks digit keys. The darker one marks keys with a special role:
            // shift, backspace, the set switches, enter and TAB.
            Color keyBackColorSpecial = Color.FromArgb(70, 70, 80);
            Color shiftKeyBackColorSpecial = Color.FromArgb(25, 25, 33);

            // Add basic layout
            KeySet set1 = new KeySet();
            KeyRow row1 = new KeyRow();
            row1.Add(new Key("q", "Q"));
            row1.Add(new Key("w", "W"));
            row1.Add(new Key("e", "E"));
            row1.Add(new Key("r", "R"));
            row1.Add(new Key("t", "T"));
            row1.Add(new Key("z", "Z"));
            row1.Add(new Key("u", "U"));
            row1.Add(new Key("i", "I"));
            row1.Add(new Key("o", "O"));
            row1.Add(new Key("p", "P"));
            set1.Rows.Add(row1);

            KeyRow row2 = new KeyRow();
            // A width-6 gap shifts the second letter row to the right.
            row2.Add(new EmptyKey(6));
            row2.Add(new Key("a", "A"));
            row2.Add(new Key("s", "S"));
            row2.Add(new Key("d", "D"));
            row2.Add(new Key("f", "F"));
            row2.Add(new Key("g", "G"));
            row2.Add(new Key("h", "H"));
            row2.Add(new Key("j", "J"));
            row2.Add(new Key("k", "K"));
            row2.Add(new Key("l", "L"));
            set1.Rows.Add(row2);

            KeyRow row3 = new KeyRow();
            row3.Add(new ShiftKey(19,shiftKeyBackColorSpecial));
            row3.Add(new Key("y", "Y"));
            row3.Add(new Key("x", "X"));
            row3.Add(new Key("c", "C"));
            row3.Add(new Key("v", "V"));
            row3.Add(new Key("b", "B"));
            row3.Add(new Key("n", "N"));
            row3.Add(new Key("m", "M"));
            row3.Add(new BackspaceKey(12, shiftKeyBackColorSpecial));
            set1.Rows.Add(row3);

            KeyRow row4 = new KeyRow();
            // KeySet = 1 makes this a set-switch key: pressing it sends nothing, and releasing it
            // shows the numeric set at index 1.
            row4.Add(new Key(19) { Text ="?123",KeySet = 1,BackColor = shiftKeyBackColorSpecial});
            row4.Add(new SpaceKey(51));
            row4.Add(new Key(",", ";"));
            row4.Add(new Key(".", ":"));
            row4.Add(new Key("?", "!"));
            row4.Add(new EnterKey(12, shiftKeyBackColorSpecial));
            set1.Rows.Add(row4);

            keySets.Add(set1);

            // Add numeric layout
            KeySet set2 = new KeySet();
            KeyRow row5 = new KeyRow();
            row5.Add(new Key("#", ""));
            row5.Add(new Key("@", ""));
            row5.Add(new Key("$", ""));
            row5.Add(new Key("&", ""));
            row5.Add(new Key("'", "","'"));
            // Braced strings such as {(} are SendKeys escape notation, needed because SendKeys
            // gives parentheses, braces, brackets, plus, caret, percent and tilde a special
            // meaning.
            row5.Add(new Key("(", "","{(}"));
            row5.Add(new Key(")", "", "{)}"));
            // Width-20 gaps separate the symbol block from the digit block in every row of this
            // set.
            row5.Add(new EmptyKey(20));
            row5.Add(new Key("7", "",keyBackColorSpecial));
            row5.Add(new Key("8", "",keyBackColorSpecial));
            row5.Add(new Key("9", "",keyBackColorSpecial));
            // {ADD}, {SUBTRACT}, {MULTIPLY} and {DIVIDE} are the SendKeys names for numeric keypad
            // keys, so these keys send keypad keystrokes.
            row5.Add(new Key("+", "","{ADD}"));

            KeyRow row6 = new KeyRow();
            row6.Add(new Key("\"", ""));
            row6.Add(new Key("~", "","{~}"));
            row6.Add(new Key("´", "","{´}"));
            row6.Add(new Key("`", "","{`}"));
            row6.Add(new Key("\"", ""));
            row6.Add(new Key("{", "","{{}"));
            row6.Add(new Key("}", "","{}}"));
            row6.Add(new EmptyKey(20));
            row6.Add(new Key("4", "",keyBackColorSpecial));
            row6.Add(new Key("5", "",keyBackColorSpecial));
            row6.Add(new Key("6", "",keyBackColorSpecial));
            row6.Add(new Key("-", "","{SUBTRACT}"));

            KeyRow row7 = new KeyRow();
            row7.Add(new Key("|", ""));
            row7.Add(new Key("_", ""));
            row7.Add(new Key(",", ""));
            row7.Add(new Key("=", "","{=}"));
            row7.Add(new Key("?", ""));
            row7.Add(new Key("[", "","{[}"));
            row7.Add(new Key("]", "","{]}"));
            row7.Add(new EmptyKey(20));
            row7.Add(new Key("1", "",keyBackColorSpecial));
            row7.Add(new Key("2", "",keyBackColorSpecial));
            row7.Add(new Key("3", "",keyBackColorSpecial));
            row7.Add(new Key("*", "","{MULTIPLY}"));

            KeyRow row8 = new KeyRow();        
            // KeySet = 0 returns to the letter set when the key is released.
            row8.Add(new Key("...", "") { KeySet = 0, BackColor = shiftKeyBackColorSpecial });
            row8.Add(new Key("TAB", "","{TAB}", shiftKeyBackColorSpecial));
            row8.Add(new BackspaceKey(12, shiftKeyBackColorSpecial));
            row8.Add(new SpaceKey(25));
            row8.Add(new Key("<", ""));
            row8.Add(new Key(">", ""));
            row8.Add(new EmptyKey(20));
            row8.Add(new Key("0", "", keyBackColorSpecial));
            row8.Add(new Key(".", ""));
            row8.Add(new EnterKey(12));
            row8.Add(new Key("/", "","{DIVIDE}"));
            

            // The order of adding is the top-to-bottom order of the rows.
            set2.Rows.Add(row5);
            set2.Rows.Add(row6);
            set2.Rows.Add(row7);
            set2.Rows.Add(row8);

            keySets.Add(set2);


        }

        /// <summary>
        /// Standard initialization
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        /// <summary>
        /// Change to upper in current set 
        /// </summary>
        public void SetNextUpperState()
        {
            SetNextUpperState(GetCurrentKeySet());
        }

        /// <summary>
        /// Change to upper in given set
        /// </summary>
        /// <param name="keySet"></param>
        public void SetNextUpperState(KeySet keySet)
        {
            // Cycles None, Upper, UpperPermanent, then back to None. Upper is one-shot and
            // OnMouseUp clears it after the next non-shift key. UpperPermanent stays until it is
            // cycled or reset.
            if (keySet.Uppered == UpperState.None)
            {
                keySet.Uppered = UpperState.Upper;
            }
            else if (keySet.Uppered == UpperState.Upper)
            {
                keySet.Uppered = UpperState.UpperPermanent;
            }
            else
            {
                keySet.Uppered = UpperState.None;
            }
            // Repaints because every key is drawn with the set's upper state.
            Invalidate();
        }
       
        /// <summary>
        /// Set state to None in current set
        /// </summary>
        public void ResetUpperState()
        {
            ResetUpperState(GetCurrentKeySet());
        }

        /// <summary>
        /// Set state to None in given set
        /// </summary>
        /// <param name="keySet"></param>
        public void ResetUpperState(KeySet keySet)
        {
            keySet.Uppered = UpperState.None;
            Invalidate();
        }

        /// <summary>
        /// Find the key pointed by the location.
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public Key HitTest(Point p)
        {
            // Tests against the pixel bounds stored by the last OnPaint. The first key containing
            // the point wins, and null means a gap or a margin was hit.
            KeySet currentKeySet = keySets[CurrentKeySet];

            foreach (KeyRow row in currentKeySet.Rows)
            {
                foreach (Key key in row.Keys)
                {
                    if (key.Bounds.Contains(p))
                    {
                        // Return key if mouse hit
                        return key;
                    }
                }
            }

            // No key pressed
            return null;
        }

        /// <summary>
        /// Backcolor for non pressed keys
        /// </summary>
        public Color KeyBackColor
        {
            get
            {
                return keyBackColor;
            }
            set
            {
                // Invalidates only on a real change, so setting the same colour causes no repaint.
                if (keyBackColor != value)
                {
                    keyBackColor = value;
                    Invalidate();
                }
            }
        }

        /// <summary> 
        /// Backcolor for pressed Keys
        /// </summary>
        public Color KeyBackColorPressed
        {
            get
            {
                return keyBackColorPressed;
            }
            set
            {
                // If color has changed, refresh!
                if (keyBackColorPressed != value)
                {
                    keyBackColorPressed = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Forecolor for pressed keys
        /// </summary>
        public Color ForeColorPressed
        {
            get
            {
                return foreColorPressed;
            }
            set
            {
                // If Forecolor has changed ,  refresh!
                if (foreColorPressed != value)
                {
                    foreColorPressed = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Display a set of keys based on the current index in KeySets collecion.
        /// </summary>
        public int CurrentKeySet
        {
            get { return currentKeySet; }
            set
            {
                // Out-of-range values are ignored without error; with two sets, setting 5 keeps
                // the old index and the old display.
                if (value < 0 || value >= keySets.Count)
                {
                    // Index out of bounds return now!
                    return;
                }
                currentKeySet = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Event is fired if a key is released
        /// </summary>
        public event EventHandler<KeyEventArgs> KeyUp
        {
            add
            {
                EventHandler<KeyEventArgs> current = KeyUpEventHandler, previous;
                do
                {
                    // Combine delegates, save refernece befor combined do an interlocked compare
                    // if not changed we are done.
                    previous = current;
                    EventHandler<KeyEventArgs> combined = (EventHandler<KeyEventArgs>)Delegate.Combine(previous, value);
                    current = Interlocked.CompareExchange(ref KeyUpEventHandler, combined, previous);
                } while (current != previous);
            }
            // Same retry loop as add, using Delegate.Remove; removing a handler that was never
            // added leaves the list unchanged.
            remove
            {
                EventHandler<KeyEventArgs> current = KeyUpEventHandler, previous;
                do
                {
                    previous = current;
                    EventHandler<KeyEventArgs> removed = (EventHandler<KeyEventArgs>)Delegate.Remove(previous, value);
                    current = Interlocked.CompareExchange(ref KeyUpEventHandler, removed, previous);
                } while (current != previous);
            }
        }

        /// <summary>
        /// Fire event KeyUp to all subscribers
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="key"></param>
        protected virtual void OnKeyUp(object sender, Key key)
        {
            if (KeyUpEventHandler != null)
            {
                KeyUpEventHandler(this, new KeyEventArgs(key));
            }
        }

        /// <summary>
        /// Event is fired if a key is pressed
        /// </summary>
        public event EventHandler<KeyCancelEventArgs> KeyDown
        {
            add
            {
                EventHandler<KeyCancelEventArgs> current = KeyDownEventHandler, previous;
                do
                {
                    previous = current;
                    EventHandler<KeyCancelEventArgs> combined = (EventHandler<KeyCancelEventArgs>)Delegate.Combine(previous, value);
                    current = Interlocked.CompareExchange(ref KeyDownEventHandler, combined, previous);
                } while (current != previous);
            }
            remove
            {
                EventHandler<KeyCancelEventArgs> current = KeyDownEventHandler, previous;
                do
                {
                    previous = current;
                    EventHandler<KeyCancelEventArgs> removed = (EventHandler<KeyCancelEventArgs>)Delegate.Remove(previous, value);
                    current = Interlocked.CompareExchange(ref KeyDownEventHandler, removed, previous);
                } while (current != previous);
            }
        }

        /// <summary>
        /// Fire event KeyDown to all subscribers
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="key"></param>
        /// <returns>False if subscriber decided to cancel sending/processing the key</returns>
        protected virtual bool OnKeyDown(object sender, Key key)
        {
            // All subscribers share one args object, so the last handler to set Cancel decides.
            // With no subscribers this returns true.
            if (KeyDownEventHandler != null)
            {
                KeyCancelEventArgs keyEventArgs = new KeyCancelEventArgs(key);
                KeyDownEventHandler(this, keyEventArgs);
                return !keyEventArgs.Cancel;
            }

            return true;
        }

        /// <summary>
        /// Add a set to keyboard collection
        /// </summary>
        /// <param name="keySet"></param>
        public void AddKeySet(KeySet keySet)
        {
            // Recomputes the layout of every set, not only the new one.
            keySets.Add(keySet);
            SetKeyBoardBounds();
        }

        /// <summary>
        /// Return the current set
        /// </summary>
        public KeySet GetCurrentKeySet()
        {
            return keySets[CurrentKeySet];
        }

        /// <summary>
        /// Remove all sets
        /// </summary>
        public void ClearKeySets()
        {
            // After clearing, a set must be added before the next paint, hit test or
            // GetCurrentKeySet. All of these index keySets with the unchanged currentKeySet.
            keySets.Clear();
        }

        /// <summary>
        /// Get the set for the given index. If index is invalid the current set is returned.
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public KeySet GetkeySet(int index)
        {
            // A bad index falls back to the current set instead of throwing.
            if (index < 0 || index >= keySets.Count)
            {
                return GetCurrentKeySet();
            }
            else
            {
                return keySets[index];
            }
        }


        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
        }

        /// <summary>
        /// Logical width of a row: each key's width plus one gap unit, one extra unit for keys
        /// wider than 12, minus the trailing gap. For example, widths 12, 12 and 19 give 13 + 13 +
        /// 21 - 1 = 46. An empty row gives 0.
        /// </summary>
        int GetWidth(KeyRow row)
        {
            int sum = 0;
            foreach (Key key in row.Keys)
            {
                sum += key.Width;
                if (key.Width > 12)
                {
                    sum += 1;
                }
                sum += 1;
            }
            if (sum > 0)
            {
                sum -= 1;
            }
            return sum;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            currentKey = HitTest(e.Location);
            if (currentKey != null)
            {
                currentKey.Pressed = true;
                Invalidate();
                // KeyDown fires and the key's own OnKeyDown runs even when the event is cancelled;
                // cancelling only stops the text from being sent.
                bool send = OnKeyDown(this,currentKey);
                currentKey.OnKeyDown(this);
                // A key with a KeySet other than -1 never sends text. The switch itself happens on
                // mouse up.
                if(currentKey.KeySet !=-1)
                {
                    send = false;
                }
                if (send)
                {
                    // SendKeys.Send sends the keystrokes to the active application, where its
                    // focused control receives them.
                    SendKeys.Send(GetSendText(currentKey));
                }
            }
        }

        string GetSendText(Key key)
        {
            // A non-empty KeyCode wins over the captions. Otherwise Upper and UpperPermanent both
            // send UpperText, and None sends Text.
            if (key.KeyCode != "")
            {
                return key.KeyCode;
            }
            UpperState uppered = keySets[CurrentKeySet].Uppered;
            if (uppered == UpperState.None)
            {
                return key.Text;
            }
            else
            {
                return key.UpperText;
            }

        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (currentKey != null)
            {
                currentKey.Pressed = false;
                // The set switch happens on release. For other keys a one-shot Upper ends after
                // any non-shift key: after Upper, 'a' sends 'A' and the next key is lower case
                // again. UpperPermanent is left as it is.
                if (currentKey.KeySet != -1)
                {
                    CurrentKeySet = currentKey.KeySet;
                }
                else if (!(currentKey is ShiftKey) && GetCurrentKeySet().Uppered == UpperState.Upper)
                {
                    GetCurrentKeySet().Uppered = UpperState.None;
                }

                // KeyUp is raised after the press flag is cleared and any set switch is applied,
                // so handlers already see the new current set.
                Invalidate();
                OnKeyUp(this, currentKey);
                currentKey.OnKeyUp(this);
            }
        }
     
        protected override void OnPaint(PaintEventArgs e)
        {
            KeySet currentKeySet = keySets[CurrentKeySet];
            // Drawable area left after removing the margins on both sides.
            int clientWidth = Width - 2 * offSetX;
            int clientHeight = Height - 2 * offSetY;

            // Compute resized width
            float factorWidth = ((float) clientWidth) / GetWidth(currentKeySet.Rows[0]);

            // The horizontal scale comes from the first row only. For example, Width 300 gives a
            // client width of 290, and a first row of logical width 145 gives a factor of 2, so a
            // key at X 13 starts at 5 + 26 = 31 pixels.
            float factorHeight;

            foreach (KeyRow row in currentKeySet.Rows)
            {
                // The vertical scale fits all rows at 13 units each; for example, 4 rows in a
                // client height of 104 give a factor of 2.
                factorHeight = (float)clientHeight / (13 * currentKeySet.Rows.Count);
                foreach (Key key in row.Keys)
                {
                    // HitTest later uses the bounds stored here, so they follow the control's size
                    // once it repaints; ResizeRedraw triggers that repaint after a resize.
                    key.SetBounds(new Rectangle(offSetX + (int)(key.X * factorWidth), offSetY + (int)(key.Y * factorHeight), (int)(key.Width * factorWidth), (int)(key.Height * factorHeight)));
                    key.OnPaint(e.Graphics, currentKeySet.Uppered, KeyBackColor, KeyBackColorPressed, ForeColor, ForeColorPressed,Font);
                }
            }
        }
    }
}
