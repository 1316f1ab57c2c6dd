/*
 * Attaches an integer SuppliedSize to any control as a Windows Forms extender provider; the values
 * live in a dictionary keyed by the control, and the Get/Set pair named after the ProvideProperty
 * attribute reads and writes it.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace ImageResizer
{
    /// <summary>
    /// Gives every control a SuppliedSize in pixels; the size presets carry theirs, all else 0.
    /// </summary>
    [ProvideProperty("SuppliedSize", typeof(Control))]
    public class SizeExtender : Component, IExtenderProvider
    {
        private readonly Dictionary<Control, int> m_sizes = new Dictionary<Control, int>();

        public SizeExtender(IContainer container)
        {
            container.Add(this);
        }

        public bool CanExtend(object extendee)
        {
            return extendee is Control;
        }

        public int GetSuppliedSize(Control control)
        {
            int size;
            // TryGetValue leaves size at 0 for a control that was never set, so reading an unset
            // control gives 0 instead of throwing.
            m_sizes.TryGetValue(control, out size);
            return size;
        }

        public void SetSuppliedSize(Control control, int size)
        {
            m_sizes[control] = size;
        }
    }
}
