/*
 * Runs a modal keypad dialog for a whole-number level. The constructor fills a grid: the entry box
 * and unit label on top, digit and minus keys below, and Back, ESC and Enter on the last row. Each
 * key inserts its text at the caret. Enter parses and checks the text, then either rewrites it or
 * stores Value and closes. ShowDialog turns the result into one yes/no answer.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace SaDisplayLib
{
    /// <summary>
    /// Level keypad, the twin of the frequency keypad FormFreq: a whole number in the display unit,
    /// kept within minimum..maximum. A value outside the range is clamped, shown with a notice,
    /// and the dialog stays open.
    /// </summary>
    public class FormLevel : Form
    {
        /// <summary>
        /// initial is kept so ShowDialog can tell whether the accepted value differs from the one
        /// passed in.
        /// </summary>
        private readonly int initial, minimum, maximum;
        private readonly TextBox txtValue = new TextBox { Dock = DockStyle.Fill, TextAlign = HorizontalAlignment.Right };
        private readonly Label lblOutRange = new Label { Text = "Out of range", ForeColor = Color.Red, AutoSize = true, Visible = false };

        public int Value { get; private set; }

        public FormLevel(int value, LevelUnitType unit, int minimum, int maximum, string title)
        {
            initial = Value = value;
            this.minimum = minimum;
            this.maximum = maximum;
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new Size(280, 260);
            var keys = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 4, RowCount = 6 };
            for (int i = 0; i < 4; i++) keys.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 25));
            // The top row takes 12 percent and the five key rows take 17.6 percent each, which
            // adds up to 100.
            for (int i = 0; i < 6; i++) keys.RowStyles.Add(new RowStyle(SizeType.Percent, i == 0 ? 12 : 17.6F));
            keys.Controls.Add(txtValue, 0, 0);
            keys.SetColumnSpan(txtValue, 3);
            keys.Controls.Add(new Label { Text = unit.ToString(), Anchor = AnchorStyles.Left, AutoSize = true }, 3, 0);
            // Entry i goes to column i % 3 and row 1 + i / 3. For example, "0" at index 9 lands at
            // column 0, row 4, and the empty entry leaves column 2 of row 4 blank.
            string[] layout = { "7", "8", "9", "4", "5", "6", "1", "2", "3", "0", "-", "" };
            for (int i = 0; i < layout.Length; i++)
            {
                if (layout[i] == "") continue;
                // This copy is declared inside the loop body, so each lambda captures its own key.
                // The shared i would be 12 by the time any button is clicked.
                var key = layout[i];
                // Setting SelectedText replaces the selection. Because the constructor selects
                // all, the first key pressed replaces the initial value.
                keys.Controls.Add(KeyButton(key, () => txtValue.SelectedText = key), i % 3, 1 + i / 3);
            }
            keys.Controls.Add(lblOutRange, 3, 1);
            keys.Controls.Add(KeyButton("Back", Back), 0, 5);
            var esc = KeyButton("ESC", () => DialogResult = DialogResult.Cancel);
            keys.Controls.Add(esc, 2, 5);
            var enter = KeyButton("Enter", Enter);
            keys.Controls.Add(enter, 3, 5);
            Controls.Add(keys);
            AcceptButton = enter;
            CancelButton = esc;
            txtValue.Text = value.ToString();
            txtValue.SelectAll();
        }

        private static Button KeyButton(string text, Action click)
        {
            var button = new Button { Text = text, Dock = DockStyle.Fill };
            button.Click += (s, e) => click();
            return button;
        }

        private void Back()
        {
            int start = txtValue.SelectionStart;
            // With nothing selected, the character before the caret is selected so the next line
            // deletes it. At position 0 nothing is removed.
            if (txtValue.SelectionLength == 0 && 0 < start) txtValue.Select(start - 1, 1);
            txtValue.SelectedText = "";
        }

        /// <summary>Takes the entry when it is a whole number within the range.</summary>
        public void Enter()
        {
            int value;
            // Text that does not parse, such as an empty entry or a lone "-", leaves the dialog
            // open with no notice.
            if (!int.TryParse(txtValue.Text, out value)) return;
            // For example, with a range of -100..20, an entry of 35 becomes 20. Pressing Enter
            // again then accepts 20.
            int clamped = Math.Min(Math.Max(value, minimum), maximum);
            if (clamped != value)
            {
                lblOutRange.Visible = true;
                txtValue.Text = clamped.ToString();
                txtValue.SelectAll();
                return;
            }
            Value = value;
            // Setting DialogResult closes the modal form.
            DialogResult = DialogResult.OK;
        }

        /// <summary>True when OK was chosen and the value changed.</summary>
        public new bool ShowDialog(IWin32Window owner)
        {
            // ESC, or accepting the same value as before, gives false.
            return base.ShowDialog(owner) == DialogResult.OK && Value != initial;
        }
    }
}
