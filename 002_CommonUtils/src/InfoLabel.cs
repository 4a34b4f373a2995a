using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CommonUtils
{
    /// <summary>
    /// A caption followed by an information glyph whose TipText shows as a tooltip. It takes no
    /// focus and accepts a transparent back colour.
    /// </summary>
    public class InfoLabel : UserControl
    {
        private readonly Label label = new Label { AutoSize = true, Dock = DockStyle.Left, TextAlign = ContentAlignment.MiddleLeft, BackColor = Color.Transparent };
        private readonly InfoItem info = new InfoItem { Dock = DockStyle.Left, BackColor = Color.Transparent };

        public InfoLabel()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            SetStyle(ControlStyles.Selectable, false);
            TabStop = false;
            Controls.Add(info);
            Controls.Add(label);
        }

        [Category("Appearance"), DefaultValue(""), Description("The caption.")]
        public string LabelText
        {
            get { return label.Text; }
            set { label.Text = value; }
        }

        [Category("Appearance"), DefaultValue(""), Description("The text shown as a tooltip.")]
        public string TipText
        {
            get { return info.TipText; }
            set
            {
                info.TipText = value;
                info.ToolTip.SetToolTip(label, info.TipText);
            }
        }
    }
}
