/*
 * Provides a Panel holding a 3×4 grid of twelve buttons, where each click edits the TextBox in
 * Target. Static helpers apply the shared dialog styling to panels, labels, buttons, grids and
 * forms; OpeningBalance's designer calls them while it builds its controls. Target is public and
 * is not set here, so the owner must assign it before any key is clicked.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// The touch keypad of the amount and quantity dialogs: digits, dot and Clear (backspace)
    /// type into Target.
    /// </summary>
    public class Numpad : Panel
    {
        public TextBox Target;

        public Numpad()
        {
            // Keys are laid out row by row: 7 8 9 on top, then 4 5 6 and 1 2 3, with Clear, 0 and
            // the dot at the bottom.
            string[] keys = { "7", "8", "9", "4", "5", "6", "1", "2", "3", "Clear", "0", "." };
            for (int i = 0; i < keys.Length; i++)
            {
                Button btn = new Button();
                btn.BackColor = SystemColors.ControlDarkDark;
                btn.FlatAppearance.BorderSize = 0;
                btn.FlatStyle = FlatStyle.Flat;
                btn.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
                btn.ForeColor = Color.White;
                // The column is i % 3 and the row is i / 3, with a 90 px pitch (85 wide plus a 5
                // px gap) and a 56 px pitch (52 high plus 4). For example, Clear (i=9) sits at
                // (3,171) and the dot (i=11) at (183,171).
                btn.Location = new Point(3 + (i % 3) * 90, 3 + (i / 3) * 56);
                // Names are "btn" plus the key text, and btnclick relies on this to recognise
                // "btnClear".
                btn.Name = "btn" + keys[i];
                btn.Size = new Size(85, 52);
                btn.Text = keys[i];
                btn.UseVisualStyleBackColor = false;
                btn.Click += new EventHandler(this.btnclick);
                this.Controls.Add(btn);
            }
            // The last button ends at x 268 and y 223, so 276×230 leaves a small margin.
            this.Size = new Size(276, 230);
        }

        /// <summary>
        /// The dialogs' look, set up from their designers: a SteelBlue title bar across the top,
        /// flat coloured buttons and bold labels.
        /// </summary>
        public static void Header(Panel panel, Label lblhead, string text, int width)
        {
            panel.BackColor = Color.SteelBlue;
            panel.Controls.Add(lblhead);
            panel.Location = new Point(0, 0);
            panel.Name = "panel1";
            panel.Size = new Size(width, 37);
            lblhead.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            lblhead.ForeColor = Color.White;
            // The label spans the full width from x=0, so MiddleCenter centres the title across
            // the bar. Both names are fixed whatever the caller passes.
            lblhead.Location = new Point(0, 6);
            lblhead.Name = "lblhead";
            lblhead.Size = new Size(width, 24);
            lblhead.Text = text;
            lblhead.TextAlign = ContentAlignment.MiddleCenter;
        }

        /// <summary>
        /// Styles a flat, borderless button with the given back colour and bold 11.25 pt text. The
        /// caller wires Click itself.
        /// </summary>
        public static void Key(Button btn, string name, Color back, string text, Point location, Size size, int tabIndex)
        {
            btn.BackColor = back;
            btn.FlatAppearance.BorderSize = 0;
            btn.FlatStyle = FlatStyle.Flat;
            btn.Font = new Font("Microsoft Sans Serif", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            btn.ForeColor = SystemColors.ButtonHighlight;
            btn.Location = location;
            btn.Name = name;
            btn.Size = size;
            btn.TabIndex = tabIndex;
            btn.Text = text;
            btn.UseVisualStyleBackColor = false;
        }

        /// <summary>
        /// Takes any Control, such as a Label or TextBox, and gives it bold Microsoft Sans Serif at
        /// the caller's size.
        /// </summary>
        public static void Caption(Control ctl, string name, string text, Point location, Size size, float fontsize)
        {
            ctl.Font = new Font("Microsoft Sans Serif", fontsize, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            ctl.Location = location;
            ctl.Name = name;
            ctl.Size = size;
            ctl.Text = text;
        }

        /// <summary>
        /// Makes a read-only, single-row selection list whose columns fill the width.
        /// </summary>
        public static void Grid(DataGridView grid, string name, Point location, Size size, int tabIndex)
        {
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            grid.BackgroundColor = Color.White;
            grid.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue;
            grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.White;
            // Without this, visual styles would override the SteelBlue header colours set above.
            grid.EnableHeadersVisualStyles = false;
            grid.Font = new Font("Microsoft Sans Serif", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            grid.Location = location;
            grid.MultiSelect = false;
            grid.Name = name;
            grid.ReadOnly = true;
            grid.RowHeadersVisible = false;
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            grid.Size = size;
            grid.TabIndex = tabIndex;
        }

        /// <summary>
        /// The form is borderless and centred, so a Header panel stands in for its caption.
        /// KeyPreview lets form-level key handlers see keys first.
        /// </summary>
        public static void Dialog(Form form, string name, Size size)
        {
            form.AutoScaleDimensions = new SizeF(6F, 13F);
            form.AutoScaleMode = AutoScaleMode.Font;
            form.BackColor = SystemColors.GradientActiveCaption;
            form.ClientSize = size;
            form.FormBorderStyle = FormBorderStyle.None;
            form.KeyPreview = true;
            form.Name = name;
            form.StartPosition = FormStartPosition.CenterScreen;
        }

        private void btnclick(object sender, EventArgs e)
        {
            Button btn = sender as Button;
            if (btn.Name == "btnClear")
            {
                // Clear deletes the last character and leaves empty text alone: "12." becomes
                // "12", while "" stays "".
                if (Target.Text != "")
                {
                    Target.Text = Target.Text.Remove(Target.Text.Length - 1);
                }
            }
            else
            {
                // Any other key appends its text, so "12" plus the dot gives "12.".
                Target.Text += btn.Text;
            }
            // Focus and the caret return to the end, so keyboard typing continues after what the
            // keypad entered.
            Target.Focus();
            Target.SelectionStart = Target.Text.Length;
        }
    }
}
