using System.ComponentModel;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Editor
{
    /// <summary>
    /// Provides a cell editor of type DropDown which restricts the possible values a cell can contain.
    /// </summary>
    [ToolboxItem(false)]
    public class TreeListDropDownEditor : ComboBox, ITreeListEditor
    {
        private EditorController controller;
        private List<KeyValuePair<string, object>> data = new List<KeyValuePair<string, object>>();

        /// <summary>
        /// Constructor to create a complete functional Dropdown Editor instance.
        /// </summary>
        public TreeListDropDownEditor()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
        }

        /// <summary>
        /// Overrides ProcessCmdKey to remove ability for drop-down use - switching with keyboard
        /// </summary>
        /// <param name="msg"></param>
        /// <param name="keyData"></param>
        /// <returns></returns>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // The key is read from the message's WParam rather than keyData, so modifier keys do
            // not stop arrow keys from being caught here.
            Keys keyCode = (Keys)(int)msg.WParam;
            if (keyCode == Keys.Down || keyCode == Keys.Up || keyCode == Keys.Left || keyCode == Keys.Right)
            {
                // Returning false leaves arrow keys unhandled at this stage, so the grid can move
                // between cells instead of the list changing its selection.
                return false;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// Gets or sets the value of the selected item
        /// </summary>
        public object Data
        {
            get
            {
                // With no selection the shown text is returned, which in DropDownList style is
                // normally empty.
                if (SelectedIndex == -1 || data == null)
                {
                    return this.Text;
                }

                // Items and data are filled in the same order by InitDropDownList, so
                // SelectedIndex also indexes data.
                return data[SelectedIndex].Value;
            }
            set
            {
                this.Text = FindTextByValue(value);
            }
        }

        /// <summary>
        /// Resolves the text by value.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        private string FindTextByValue(object value)
        {
            if(data == null || data.Count == 0)
            {
                return string.Empty;
            }

            foreach(KeyValuePair<string, object> pair in data)
            {
                // The first pair whose value equals the given one wins; an unknown value gives
                // empty text and so clears the selection. A null value stored in the list would
                // throw here.
                if(pair.Value.Equals(value))
                    return pair.Key;
            }

            return string.Empty;
        }
        
        /// <summary>
        /// Initializes the specified controller.
        /// </summary>
        /// <param name="controller">The controller.</param>
        public void Initialize(EditorController controller)
        {
            this.controller = controller;
            this.Font = this.controller.TreeListView.Font;
            EditorHost host = controller.Host;
            Rectangle hostBounds = host.Bounds;
            // Centres the text height in the host; e.g. a host 30 high with text height 14 gives
            // top = 15 - 7 = 8, so the bounds run from 4 to 22.
            int top = (int)((hostBounds.Height / 2d) - (controller.TreeListView.TextHeight / 2d));
            this.Bounds = Rectangle.FromLTRB(0, top - 4, host.Bounds.Width, host.Bounds.Height - top);
        }

        public void InitDropDownList(List<KeyValuePair<string, object>> listData)
        {
            Items.Clear();

            // The list is kept by reference, so later changes to it by the caller affect Data
            // without updating Items.
            data = listData;

            foreach(KeyValuePair<string, object> pair in listData)
            {
                Items.Add(pair.Key);
            }

        }

        /// <summary>
        /// Finishes the editing session and applies edit results to the data cell.
        /// </summary>
        public void ApplyEdit()
        {
            controller.Cell.Value = Data;
        }

        /// <summary>
        /// Starts the edit session with editor.
        /// </summary>
        public void BeginEdit()
        {}

        /// <summary>
        /// Cancels the editing session and discards changes.
        /// </summary>
        public void CancelEdit()
        {}

        /// <summary>
        /// Gets the associated cell.
        /// </summary>
        public TreeListCell Cell
        {
            get { return controller.Cell; }
        }

        /// <summary>
        /// Raises the <see cref="Control.KeyDown"/> event.
        /// </summary>
        /// <param name="e">A <see cref="KeyEventArgs"/> that contains the event data.</param>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // The grid sees the key before the combo box handles it, so navigation keys can end or
            // move the edit first.
            controller.TreeListView.OnEditorKeyDown(this, e);
            base.OnKeyDown(e);
        }

        /// <summary>
        /// Raises the <see cref="Control.KeyUp"/> event.
        /// </summary>
        /// <param name="e">A <see cref="KeyEventArgs"/> that contains the event data.</param>
        protected override void OnKeyUp(KeyEventArgs e)
        {
            controller.TreeListView.OnEditorKeyUp(this, e);
            base.OnKeyUp(e);
        }
    }
}
