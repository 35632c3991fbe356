// Stand-in for the JCS ToggleSwitch control (not served by any registry here), built on WinForms'
// CheckBox. Only the members the program calls. It is drawn in its plainest form: a button-style
// check box showing OnText in the renderer's left-side colour when on, OffText in its right-side
// colour when off. There is no animation to turn on or off.
namespace JCS
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    public class ToggleSwitch : CheckBox
    {
        private string onText = "ON";
        private string offText = "OFF";
        private Font onFont;
        private Font offFont;
        private Color onForeColor = Color.White;
        private Color offForeColor = Color.White;
        private ToggleSwitchIOS5Renderer renderer = new ToggleSwitchIOS5Renderer();

        public ToggleSwitch()
        {
            Appearance = Appearance.Button;
            FlatStyle = FlatStyle.Flat;
            TextAlign = ContentAlignment.MiddleCenter;
            ShowState();
        }

        public string OnText { get { return onText; } set { onText = value; ShowState(); } }

        public string OffText { get { return offText; } set { offText = value; ShowState(); } }

        public Font OnFont { get { return onFont ?? Font; } set { onFont = value; ShowState(); } }

        public Font OffFont { get { return offFont ?? Font; } set { offFont = value; ShowState(); } }

        public Color OnForeColor { get { return onForeColor; } set { onForeColor = value; ShowState(); } }

        public Color OffForeColor { get { return offForeColor; } set { offForeColor = value; ShowState(); } }

        public bool UseAnimation { get; set; }

        public void SetRenderer(ToggleSwitchIOS5Renderer renderer)
        {
            this.renderer = renderer;
            ShowState();
        }

        protected override void OnCheckedChanged(EventArgs e)
        {
            ShowState();
            base.OnCheckedChanged(e);
        }

        private void ShowState()
        {
            Text = Checked ? onText : offText;
            if ((Checked ? onFont : offFont) != null) Font = Checked ? onFont : offFont;
            ForeColor = Checked ? onForeColor : offForeColor;
            BackColor = Checked ? renderer.LeftSideUpperColor1 : renderer.RightSideUpperColor1;
            FlatAppearance.CheckedBackColor = renderer.LeftSideUpperColor1;
            FlatAppearance.BorderColor = Checked ? renderer.LeftSideLowerColor1 : renderer.RightSideLowerColor1;
        }
    }

    // Colours of the switch: the left side shows when it is on, the right side when it is off.
    public class ToggleSwitchIOS5Renderer
    {
        public Color LeftSideUpperColor1 { get; set; } = Color.SteelBlue;
        public Color LeftSideUpperColor2 { get; set; } = Color.SteelBlue;
        public Color LeftSideLowerColor1 { get; set; } = Color.SteelBlue;
        public Color LeftSideLowerColor2 { get; set; } = Color.SteelBlue;
        public Color RightSideUpperColor1 { get; set; } = Color.Gray;
        public Color RightSideUpperColor2 { get; set; } = Color.Gray;
        public Color RightSideLowerColor1 { get; set; } = Color.Gray;
        public Color RightSideLowerColor2 { get; set; } = Color.Gray;
    }
}
