using System.Data;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>Held by ACalData.ViewModel; nothing reads it yet.</summary>
    public class ACalViewModel : DataSet {
    }
}
