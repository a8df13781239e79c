/*
 * Builds one form holding a calendar, a calculator and a three-button radio group, and rewrites
 * the bottom label from every change event those controls raise.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;

namespace EntryLib.Example
{
    /// <summary>
    /// Shows the part's controls that no program of the project uses: the calendar, the calculator
    /// and the container with a radio group. The label at the bottom shows what they hold.
    /// </summary>
    public class ExampleForm : Form
    {
        [STAThread]
        public static void Main()
        {
            // Visual styles have to be turned on before the first control is created, which is why
            // this comes before the form is constructed.
            Application.EnableVisualStyles();
            Application.Run(new ExampleForm());
        }

        private readonly ELCalendar calendar = new ELCalendar();
        private readonly ELCalculator calculator = new ELCalculator();
        private readonly ELContainer container = new ELContainer();
        private readonly Label result = new Label();

        public ExampleForm()
        {
            Text = "EntryLib controls";
            ClientSize = new Size(640, 340);
            calendar.SetBounds(10, 10, 220, 200);
            calendar.SelectionChanged += delegate { ShowValues(); };
            calculator.SetBounds(240, 10, 250, 260);
            calculator.OkButtonClick += delegate { ShowValues(); };
            // Cancel sets Value to 0, which clears the calculator's tape and pending operation
            // before the label is refreshed.
            calculator.CancelButtonClick += delegate { calculator.Value = 0; ShowValues(); };
            container.SetBounds(500, 10, 130, 110);
            string[] sizes = { "Small", "Medium", "Large" };
            for (int i = 0; i < sizes.Length; i++)
            {
                ELRadioButton radio = new ELRadioButton();
                radio.Text = sizes[i];
                // Each radio's CheckedValue is its own caption; the radios stack 30 pixels apart,
                // at y 10, 40 and 70 inside the container.
                radio.CheckedValue = sizes[i];
                radio.SetBounds(10, 10 + 30 * i, 100, 24);
                radio.CheckedChanged += delegate { ShowValues(); };
                container.Controls.Add(radio);
            }
            result.SetBounds(10, 290, 620, 40);
            Controls.AddRange(new Control[] { calendar, calculator, container, result });
            // Called once here so the label shows the starting values before any event fires.
            ShowValues();
        }

        private void ShowValues()
        {
            result.Text = "Date: " + calendar.Value + "    Calculator: " + calculator.Value + "    Size: " + container.RadioGroupValue;
        }
    }
}
