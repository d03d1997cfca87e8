// Stand-in for Resco.Controls.Keyboard (CustomKeyboard, Layout, KeyDescriptor, GradientColor): an on-screen keyboard whose keys raise KeyboardKeyUp and then type into the focused text box.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Resco.Controls.Keyboard
{
    public enum FillDirection
    {
        ToRight,
        Vertical,
        VerticalDown
    }

    public enum Alignment
    {
        MiddleCenter
    }

    public enum SkinType
    {
        Simple,
        Buffer,
        All
    }

    public class GradientColor
    {
        public GradientColor(Color startColor, Color endColor, FillDirection fillDirection)
        {
            StartColor = startColor;
            EndColor = endColor;
            FillDirection = fillDirection;
        }

        public Color StartColor { get; set; }
        public Color EndColor { get; set; }
        public FillDirection FillDirection { get; set; }
    }

    /// <summary>One key: where it sits on its layout, what it shows, and what it types.</summary>
    public class KeyDescriptor
    {
        /// <summary>Where a key's typed value comes from: its KeyText, or its Keys code.</summary>
        public enum KeyDataSource
        {
            KeyText,
            Keycodes,
            Keys
        }

        public KeyDescriptor()
        {
            BorderWidth = 1f;
        }

        public string Name { get; set; }
        public string Text { get; set; }
        public string KeyText { get; set; }
        public KeyDataSource KeyValueSource { get; set; }
        public Keys Keys { get; set; }
        public Rectangle Bounds { get; set; }
        public Font Font { get; set; }
        public Color BorderColor { get; set; }
        public float BorderWidth { get; set; }
        public GradientColor GradientBackColor { get; set; }
        public GradientColor DisabledGradientBackColor { get; set; }
        public Alignment TextAlignment { get; set; }

        /// <summary>What the key types: KeyText, or for a Keys source the key's character.</summary>
        internal string Value
        {
            get
            {
                if (KeyValueSource == KeyDataSource.KeyText) return KeyText;
                if (Keys == Keys.Space) return " ";
                if ((Keys >= Keys.A && Keys <= Keys.Z) || (Keys >= Keys.D0 && Keys <= Keys.D9))
                    return ((char)Keys).ToString().ToLowerInvariant();
                return string.Empty;
            }
        }
    }

    public class Layout
    {
        private readonly List<KeyDescriptor> _keys = new List<KeyDescriptor>();

        public string Name { get; set; }
        public int Height { get; set; }
        public List<KeyDescriptor> KeyDescriptors { get { return _keys; } }
        public Bitmap Skin { get; set; }
        public Bitmap SkinSelected { get; set; }
        public SkinType UseSkin { get; set; }
    }

    public class KeyPressedEventArgs : EventArgs
    {
        public KeyPressedEventArgs(KeyDescriptor key) { Key = key; }
        public KeyDescriptor Key { get; private set; }
        public bool Handled { get; set; }
    }

    public delegate void KeyPressedEventHandler(object sender, KeyPressedEventArgs e);

    /// <summary>Shows the keys of the active layout as buttons named after their KeyDescriptor (e.g.
    /// "KDq"); they never take the focus, so a tap leaves it in the text box. A tap (or, from code,
    /// CType(key, IButtonControl).PerformClick()) raises KeyboardKeyUp; unless the handler sets Handled,
    /// the key's value (read after the handler, which may change KeyText) is typed at the caret of
    /// the focused TextBox on the keyboard's form.</summary>
    public class CustomKeyboard : Control
    {
        private readonly List<Layout> _layouts = new List<Layout>();
        private int _activeLayout = -1;

        public CustomKeyboard()
        {
            SetStyle(ControlStyles.Selectable, false);
            TabStop = false;
        }

        public event KeyPressedEventHandler KeyboardKeyUp;

        public List<Layout> KeyboardLayouts { get { return _layouts; } }
        public bool IsVgaDevice { get; set; }
        public bool StretchImage { get; set; }

        /// <summary>The layout shown, -1 for none; setting it lays out that layout's keys again.</summary>
        public int ActiveLayoutIndex
        {
            get { return _activeLayout; }
            set
            {
                _activeLayout = value;
                SuspendLayout();
                while (Controls.Count > 0) Controls[0].Dispose();
                if (value >= 0 && value < _layouts.Count)
                    foreach (KeyDescriptor key in _layouts[value].KeyDescriptors)
                        Controls.Add(new KeyButton(this, key));
                ResumeLayout();
            }
        }

        /// <summary>Hides the system's soft input panel for the form; this machine has none to hide.</summary>
        public void HideSipKeyboard(Form form)
        {
        }

        internal void Press(KeyDescriptor key)
        {
            KeyPressedEventArgs e = new KeyPressedEventArgs(key);
            KeyPressedEventHandler handler = KeyboardKeyUp;
            if (handler != null) handler(this, e);
            if (e.Handled) return;
            TextBox target = FocusedTextBox(FindForm());
            string value = key.Value;
            if (target != null && !string.IsNullOrEmpty(value)) target.SelectedText = value;
        }

        private static TextBox FocusedTextBox(Control parent)
        {
            if (parent == null) return null;
            foreach (Control c in parent.Controls)
            {
                TextBox tb = c as TextBox;
                if (tb != null && tb.Focused) return tb;
                TextBox inner = FocusedTextBox(c);
                if (inner != null) return inner;
            }
            return null;
        }

        private class KeyButton : Button, IButtonControl
        {
            private readonly CustomKeyboard _keyboard;
            private readonly KeyDescriptor _key;

            public KeyButton(CustomKeyboard keyboard, KeyDescriptor key)
            {
                _keyboard = keyboard;
                _key = key;
                SetStyle(ControlStyles.Selectable, false);
                TabStop = false;
                Name = key.Name;
                Text = key.Text;
                Bounds = key.Bounds;
                if (key.Font != null) Font = key.Font;
                if (key.GradientBackColor != null) BackColor = key.GradientBackColor.StartColor;
            }

            protected override void OnClick(EventArgs e)
            {
                base.OnClick(e);
                _keyboard.Press(_key);
            }

            /// <summary>Button.PerformClick needs a selectable button; a key is not one.</summary>
            void IButtonControl.PerformClick()
            {
                OnClick(EventArgs.Empty);
            }
        }
    }
}
