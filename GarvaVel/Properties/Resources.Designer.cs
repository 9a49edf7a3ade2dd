namespace GarvaVel.Properties
{
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Resources()
        {
        }

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    resourceMan = new global::System.Resources.ResourceManager("GarvaVel.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static string dev => ResourceManager.GetString("dev", resourceCulture);

        // A relative path is taken from the folder this assembly was loaded from.
        internal static string PathConfiAutoSaveDEV => global::System.IO.Path.Combine(Folder, ResourceManager.GetString("PathConfiAutoSaveDEV", resourceCulture));

        internal static string PathConfiAutoSavePRD => global::System.IO.Path.Combine(Folder, ResourceManager.GetString("PathConfiAutoSavePRD", resourceCulture));

        private static string Folder => global::System.IO.Path.GetDirectoryName(typeof(Resources).Assembly.Location);
    }
}
