namespace Prj_ReplaceCopy.Properties
{
    /// <summary>The part's images, read from Resources.resx.</summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager =>
            resourceMan ?? (resourceMan = new global::System.Resources.ResourceManager("Prj_ReplaceCopy.Properties.Resources", typeof(Resources).Assembly));

        internal static global::System.Drawing.Bitmap loading2 => (global::System.Drawing.Bitmap)ResourceManager.GetObject("loading2");
    }
}
