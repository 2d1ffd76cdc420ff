// Stand-in for the Add-in Express command-bar components (AddinExpress.MSO): the Office 2007 context menu with
// its button, as the add-in's designer sets them. Outlook 2010 and later (the stand-in's version) shows the
// ribbon context menus instead, so these keep their settings for the add-in to read and change.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AddinExpress.MSO
{
    [Flags]
    public enum ADXOfficeHostApp
    {
        ohaNone = 0, ohaExcel = 1, ohaWord = 2, ohaOutlook = 4, ohaPowerPoint = 8, ohaAccess = 16, ohaProject = 32
    }

    public enum ADXMsoButtonStyle
    {
        adxMsoButtonAutomatic = 0, adxMsoButtonIcon = 1, adxMsoButtonCaption = 2, adxMsoButtonIconAndCaption = 3
    }

    public class ADXBaseControlCollection : List<ADXCommandBarControl> { }

    public class ADXCommandBar : Component
    {
        public ADXCommandBar(IContainer container) { container?.Add(this); }
        public string CommandBarName { get; set; } = "";
        public string CommandBarTag { get; set; } = "";
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }
        public ADXOfficeHostApp SupportedApps { get; set; }
        public ADXBaseControlCollection Controls { get; } = new ADXBaseControlCollection();
    }

    public class ADXContextMenu : ADXCommandBar
    {
        public ADXContextMenu(IContainer container) : base(container) { }
        public ADXOfficeHostApp SupportedApp { get; set; }
    }

    public class ADXCommandBarControl : Component
    {
        public ADXCommandBarControl(IContainer container) { container?.Add(this); }
        public string Caption { get; set; } = "";
        public string ControlTag { get; set; } = "";
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
    }

    public class ADXCommandBarButton : ADXCommandBarControl
    {
        public ADXCommandBarButton(IContainer container) : base(container) { }
        public int Image { get; set; } = -1;
        public ImageList ImageList { get; set; }
        public Color ImageTransparentColor { get; set; }
        public ADXMsoButtonStyle Style { get; set; }
    }
}
