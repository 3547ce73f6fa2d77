// Stand-in for the vbWindowsUI library: its flat combo box, check box and radio button over the
// standard controls, and VSNetMenuProvider, which keeps the image index given to each menu item
// (the program gives it no image list, so nothing is drawn).
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace vbWindowsUI
{
    public class FlatComboBox : ComboBox
    {
        public FlatComboBox()
        {
            FlatStyle = FlatStyle.Flat;
        }
    }

    public class FlatCheckBox : CheckBox
    {
        public FlatCheckBox()
        {
            FlatStyle = FlatStyle.Flat;
        }

        public Color BorderColor
        {
            get { return FlatAppearance.BorderColor; }
            set { if (value != Color.Transparent) FlatAppearance.BorderColor = value; }
        }
    }

    public class FlatRadioButton : RadioButton
    {
        public FlatRadioButton()
        {
            FlatStyle = FlatStyle.Flat;
        }
    }

    public class VSNetMenuProvider : Component
    {
        private readonly Dictionary<MenuItem, int> indices = new Dictionary<MenuItem, int>();

        public VSNetMenuProvider()
        {
        }

        public VSNetMenuProvider(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }

        public void SetImageIndex(MenuItem menuItem, int index)
        {
            indices[menuItem] = index;
        }
    }
}
