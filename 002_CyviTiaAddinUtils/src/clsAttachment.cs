/*
 * Plain data holder for one attachment's names, path, embedding flag and identifiers, with
 * automatic properties and an empty constructor.
 */
namespace CyviTia.AddinUtils {
    public class clsAttachment {
        public string DisplayName { get; set; }
        public string FilePath { get; set; }
        public string FileExtension { get; set; }
        public bool IsNotEmbedded { get; set; }
        public string TempFolderID { get; set; }
        public string CID { get; set; }

        public clsAttachment() {
        }
    }
}
