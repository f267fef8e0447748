using System.Drawing;
using System.Windows.Forms;

namespace Lib1
{
    /// <summary>A captioned amount of a document's totals (sub-total, discount, VAT, WHT, net); its text box is T_1.</summary>
    public class AmountBox : UserControl
    {
        public Label L_1 = new Label { Dock = DockStyle.Left, Width = 90, TextAlign = ContentAlignment.MiddleLeft };
        public TextBox T_1 = new TextBox { Dock = DockStyle.Fill, TextAlign = HorizontalAlignment.Right, Text = "0" };

        public AmountBox(string caption)
        {
            L_1.Text = caption;
            Controls.Add(T_1);
            Controls.Add(L_1);
            Size = new Size(240, 23);
        }
    }
}
