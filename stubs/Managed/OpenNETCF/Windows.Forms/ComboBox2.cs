// Stand-in for OpenNETCF.Windows.Forms.ComboBox2: the standard combo box, made by the designers with their components container.
using System.ComponentModel;

namespace OpenNETCF.Windows.Forms
{
    public class ComboBox2 : System.Windows.Forms.ComboBox
    {
        public ComboBox2()
        {
        }

        public ComboBox2(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }
    }
}
