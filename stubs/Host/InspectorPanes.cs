// Host stand-in for Outlook placing an add-in's panes (ADXOlForm) into the item windows (inspectors) that the Outlook
// stand-in shows, when Outlook runs without the host's explorer window (ExplorerWindow does the same in its own run).
using System.Linq;
using System.Windows.Forms;
using AddinExpress.OL;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ACalHost
{
    public class InspectorPanes : IADXOlFormHost
    {
        /// <summary>Docks the form in the inspector's window, widening the window by a right-hand pane; explorer panes are not placed.</summary>
        public void PlaceForm(object outlookWindow, ADXOlForm form, DockStyle dock)
        {
            if (!(outlookWindow is Outlook.Inspector i) || i.Window == null) return;
            form.TopLevel = false;
            form.FormBorderStyle = FormBorderStyle.None;
            form.Dock = dock;
            i.Window.Controls.Add(form);
            if (dock == DockStyle.Right) i.Window.Width += form.Width;
            foreach (var c in i.Window.Controls.Cast<Control>().Where(c => c.Dock == DockStyle.Fill).ToList()) c.BringToFront();
        }

        public void RemoveForm(ADXOlForm form) => form.Parent?.Controls.Remove(form);
    }
}
