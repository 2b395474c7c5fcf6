//------------------------------------------------------------------------------
// Strongly typed access to the images in Resources.resx (the connector icons).
//------------------------------------------------------------------------------

namespace SOLVEREX.Libraries.GenXConnectors.Properties {
    
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("SOLVEREX.Libraries.GenXConnectors.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }
        
        internal static System.Drawing.Bitmap clipboard => (System.Drawing.Bitmap)ResourceManager.GetObject("clipboard");
        
        internal static System.Drawing.Bitmap log => (System.Drawing.Bitmap)ResourceManager.GetObject("log");
    }
}
