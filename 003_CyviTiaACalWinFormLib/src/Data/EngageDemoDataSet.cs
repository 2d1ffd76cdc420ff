using System.Data;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>Made for the Engage MIS login step (frmManageMultipleCalendars); nothing reads it yet.</summary>
    public class EngageDemoDataSet : DataSet {
    }
}
