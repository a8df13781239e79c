/*
 * Tests that an ExComboBox keeps its drop-down list hosted in a DropDownForm. One case sets the
 * list after the handle exists; the other sets it before and then recreates the handle.
 * RecreatableComboBox exposes the protected RecreateHandle for that second case.
 */
using System.Windows.Forms;
using SYSALIN.Controls.Grid.DropDown;
using Xunit;

namespace SYSALINControls.Tests
{
    internal class RecreatableComboBox : ExComboBox
    {
        public void Recreate()
        {
            RecreateHandle();
        }
    }

    public class ExComboBoxTests
    {
        [Fact]
        public void DropDownListSetAfterTheHandleIsCreatedIsHostedInTheDropDown()
        {
            using (Form form = new Form())
            {
                ExComboBox combo = new ExComboBox();
                form.Controls.Add(combo);
                form.Show();
                DropDownList list = new DropDownList();
                // The handle already exists here, because the form was shown before the list was
                // set.
                combo.SetDropDownControl(list);
                Assert.IsType<DropDownForm>(list.Parent);
            }
        }

        [Fact]
        public void DropDownListSurvivesARecreatedHandle()
        {
            using (Form form = new Form())
            {
                RecreatableComboBox combo = new RecreatableComboBox();
                // Here the list is set before the combo has a handle, the reverse of the first
                // test.
                combo.SetDropDownControl(new DropDownList());
                form.Controls.Add(combo);
                form.Show();
                combo.Recreate();
                Control list = (Control)combo.GetDropDownList();
                // After RecreateHandle, the same list must be neither disposed nor moved out of
                // its DropDownForm.
                Assert.False(list.IsDisposed);
                Assert.IsType<DropDownForm>(list.Parent);
            }
        }
    }
}
