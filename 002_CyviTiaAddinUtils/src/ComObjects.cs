using System.Runtime.InteropServices;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Releases COM objects as Marshal.ReleaseComObject does, and leaves any other object alone
    /// (Marshal.ReleaseComObject throws for an object that is not a COM object).
    /// </summary>
    public static class ComObjects
    {
        public static int ReleaseComObject(object o)
        {
            return o != null && Marshal.IsComObject(o) ? Marshal.ReleaseComObject(o) : 0;
        }
    }
}
