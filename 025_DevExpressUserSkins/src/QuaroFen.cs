/*
 * Supplies two fixed strings through a read-only property.
 */
namespace DevExpress.UserSkins {
    public class QuaroFen {
        public QuaroFen() {
        }
        public string[] SkinInfo1 {
           get {
                // Built fresh on each read, so a caller's changes never reach later reads.
                string[] info = new string[2];
                info[0] = "QuaroFen";
                info[1] = "quarofen.";
                return info;
            }
        } 
    }
}
