// Stand-in for the Add-in Express ribbon components (AddinExpress.MSO): tabs, groups, buttons, check boxes,
// labels, menus and context menus as the add-in's designer builds them, the IRibbonControl/IRibbonUI that the
// handlers receive, and PerformClick for the host that plays Outlook's ribbon.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AddinExpress.MSO
{
    [Flags]
    public enum ADXRibbons
    {
        msrNone = 0, msrOutlookMailRead = 1, msrOutlookMailCompose = 2, msrOutlookAppointment = 4,
        msrOutlookExplorer = 0x100000
    }

    public enum ADXRibbonXControlSize { Regular = 0, Large = 1 }

    /// <summary>What a ribbon callback hands the handler: the control's Id, its Tag and the window it sits in.</summary>
    public interface IRibbonControl
    {
        string Id { get; }
        string Tag { get; }
        object Context { get; }
    }

    /// <summary>The loaded ribbon; invalidating makes the host redraw the add-in's controls.</summary>
    public interface IRibbonUI
    {
        void Invalidate();
        void InvalidateControl(string controlId);
    }

    internal sealed class RibbonControlContext : IRibbonControl
    {
        public RibbonControlContext(string id, string tag, object context) { Id = id; Tag = tag; Context = context; }
        public string Id { get; }
        public string Tag { get; }
        public object Context { get; }
    }

    internal sealed class RibbonUI : IRibbonUI
    {
        private readonly ADXAddinModule module;
        public RibbonUI(ADXAddinModule module) { this.module = module; }
        public void Invalidate() => module.OnRibbonChanged(null);
        public void InvalidateControl(string controlId) => module.OnRibbonChanged(controlId);
    }

    public delegate void ADXRibbonOnAction_EventHandler(object sender, IRibbonControl control, bool pressed);

    /// <summary>The child controls of a tab, group, menu or context menu, in designer order.</summary>
    public class ADXRibbonControls : List<ADXRibbonComponent>
    {
        private readonly ADXRibbonComponent owner;
        internal ADXRibbonControls(ADXRibbonComponent owner) { this.owner = owner; }
        public new void Add(ADXRibbonComponent control) { control.Parent = owner; base.Add(control); }
    }

    /// <summary>What every ribbon component shares: the properties the designer sets, and change notice to the host.</summary>
    public abstract class ADXRibbonComponent : Component
    {
        private string caption = "";
        private bool visible = true, enabled = true, pressed;
        private readonly IContainer container;

        protected ADXRibbonComponent(IContainer container)
        {
            this.container = container;
            container?.Add(this);
            Controls = new ADXRibbonControls(this);
        }

        public ADXRibbonControls Controls { get; }
        public ADXRibbonComponent Parent { get; internal set; }
        public string Id { get; set; } = "";
        public string IdMso { get; set; } = "";
        public string Tag { get; set; } = "";
        public string ImageMso { get; set; } = "";
        public int Image { get; set; } = -1;
        public ImageList ImageList { get; set; }
        public Color ImageTransparentColor { get; set; }
        public string KeyTip { get; set; } = "";
        public string SuperTip { get; set; } = "";
        public string ScreenTip { get; set; } = "";
        public ADXRibbons Ribbons { get; set; }
        public ADXRibbonXControlSize Size { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool ToggleButton { get; set; }
        public string InsertBeforeIdMso { get; set; } = "";
        public string InsertAfterIdMso { get; set; } = "";
        public string Caption { get => caption; set { caption = value ?? ""; Changed(); } }
        public bool Visible { get => visible; set { visible = value; Changed(); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed(); } }
        public bool Pressed { get => pressed; set { pressed = value; Changed(); } }

        /// <summary>The image the host draws: from the image list when Image is set, else none.</summary>
        public Image GetImage() =>
            ImageList != null && Image >= 0 && Image < ImageList.Images.Count ? ImageList.Images[Image] : null;

        /// <summary>The module whose container holds this component (the add-in that built it).</summary>
        public ADXAddinModule Module => ADXAddinModule.FindOwner(container);

        private void Changed() => Module?.OnRibbonChanged(Id);
    }

    public class ADXRibbonTab : ADXRibbonComponent { public ADXRibbonTab(IContainer container) : base(container) { } public ADXRibbonTab() : this(null) { } }
    public class ADXRibbonGroup : ADXRibbonComponent { public ADXRibbonGroup(IContainer container) : base(container) { } public ADXRibbonGroup() : this(null) { } }
    public class ADXRibbonLabel : ADXRibbonComponent { public ADXRibbonLabel(IContainer container) : base(container) { } public ADXRibbonLabel() : this(null) { } }
    public class ADXRibbonMenu : ADXRibbonComponent { public ADXRibbonMenu(IContainer container) : base(container) { } public ADXRibbonMenu() : this(null) { } }
    public class ADXRibbonMenuSeparator : ADXRibbonComponent { public ADXRibbonMenuSeparator(IContainer container) : base(container) { } public ADXRibbonMenuSeparator() : this(null) { } }

    /// <summary>A context menu of the ribbon, shown by Office for the context menus it names.</summary>
    public class ADXRibbonContextMenu : ADXRibbonComponent
    {
        public ADXRibbonContextMenu(IContainer container) : base(container) { }
        public ADXRibbonContextMenu() : this(null) { }
        public StringCollection ContextMenuNames { get; } = new StringCollection();
    }

    /// <summary>A clickable ribbon control: a click raises OnClick with the control and, for toggles, the new state.</summary>
    public abstract class ADXRibbonClickable : ADXRibbonComponent
    {
        protected ADXRibbonClickable(IContainer container) : base(container) { }
        public event ADXRibbonOnAction_EventHandler OnClick;

        /// <summary>What Office does when the user clicks the control in a window (context: the explorer or inspector).</summary>
        public void PerformClick(object context = null)
        {
            if (!Visible || !Enabled) return;
            if (IsToggle) Pressed = !Pressed;
            var control = new RibbonControlContext(Id, Tag, context);
            var module = Module;
            if (module == null) { OnClick?.Invoke(this, control, Pressed); return; }
            module.RunHandler(() => OnClick?.Invoke(this, control, Pressed));
        }

        protected virtual bool IsToggle => ToggleButton;
    }

    public class ADXRibbonButton : ADXRibbonClickable { public ADXRibbonButton(IContainer container) : base(container) { } public ADXRibbonButton() : this(null) { } }

    public class ADXRibbonCheckBox : ADXRibbonClickable
    {
        public ADXRibbonCheckBox(IContainer container) : base(container) { }
        public ADXRibbonCheckBox() : this(null) { }
        protected override bool IsToggle => true;
    }

    public class ADXRibbonBeforeLoadEventArgs : EventArgs
    {
        public ADXRibbonBeforeLoadEventArgs(string ribbonId) { RibbonID = ribbonId; }
        public string RibbonID { get; }
    }

    public delegate void ADXRibbonBeforeLoad_EventHandler(object sender, ADXRibbonBeforeLoadEventArgs e);
    public delegate void ADXRibbonLoaded_EventHandler(object sender, IRibbonUI ribbon);
}
