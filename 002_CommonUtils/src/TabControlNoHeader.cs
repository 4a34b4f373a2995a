using System.Drawing;
using System.Windows.Forms;

namespace CommonUtils
{
    /// <summary>
    /// A TabControl whose pages are chosen in code: at run time its pages fill the whole control
    /// and the tab strip is not shown. The designer still shows the tabs.
    /// </summary>
    public class TabControlNoHeader : TabControl
    {
        public override Rectangle DisplayRectangle
        {
            get { return DesignMode ? base.DisplayRectangle : new Rectangle(0, 0, Width, Height); }
        }
    }
}
