namespace JALVERIA.Properties {
    
    
    /// <summary>
    ///   The images of the plug-in (Resources.resx).
    /// </summary>
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("JALVERIA.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }
        
        internal static global::System.Drawing.Bitmap Settings_Edit32 {
            get {
                return ((global::System.Drawing.Bitmap)(ResourceManager.GetObject("Settings_Edit32")));
            }
        }
    }
}
