// Stand-in for ComponentOne's C1DockingTab and C1DockingTabPage (not served by any registry here),
// built on WinForms' TabControl. Only the members the program calls.
namespace C1.Win.C1Command
{
    using System.Windows.Forms;

    // TabPages.Add/Remove are TabControl's own. A screen removes its own page from a button on it
    // (modScreens.ShowScreen with bDisposeScreen); Mono's TabControl then makes itself the form's
    // active control while its selected index still names the removed page and throws, so the
    // active control leaves the page first.
    public class C1DockingTab : TabControl
    {
        protected override Control.ControlCollection CreateControlsInstance()
        {
            return new PageCollection(this);
        }

        private class PageCollection : TabControl.ControlCollection
        {
            private readonly TabControl owner;

            public PageCollection(TabControl owner) : base(owner)
            {
                this.owner = owner;
            }

            public override void Remove(Control value)
            {
                ContainerControl form = owner.GetContainerControl() as ContainerControl;
                if (value != null && form != null && form.ActiveControl != null && (form.ActiveControl == value || value.Contains(form.ActiveControl)))
                    form.ActiveControl = owner;
                base.Remove(value);
            }
        }
    }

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
