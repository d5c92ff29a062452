using System.Drawing.Design;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// Property grid editor named on ShapeKinds. Design time only; it keeps UITypeEditor's
    /// default behaviour.
    /// </summary>
    public class ShapeEditor : UITypeEditor {
    }
}
