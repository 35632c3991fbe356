// Stand-in for ComponentOne's C1DockingTab and C1DockingTabPage (not served by any registry here),
// built on WinForms' TabControl. Only the members the program calls.
namespace C1.Win.C1Command
{
    using System.Windows.Forms;

    // TabPages.Add/Remove are TabControl's own.
    public class C1DockingTab : TabControl { }

    public class C1DockingTabPage : TabPage
    {
        // Brings the page to the front of its docking tab.
        public new void Show()
        {
            TabControl tab = Parent as TabControl;
            if (tab != null) tab.SelectedTab = this;
        }
    }
}
