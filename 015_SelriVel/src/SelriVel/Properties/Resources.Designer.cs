namespace SelriVel.Search.FastSearch.Properties
{
    /// <summary>
    /// Images of the fast search panel (Properties/Resources.resx; blank placeholders).
    /// </summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager s_objResourceManager;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (s_objResourceManager == null)
                    s_objResourceManager = new global::System.Resources.ResourceManager("SelriVel.Search.FastSearch.Properties.Resources", typeof(Resources).Assembly);
                return s_objResourceManager;
            }
        }

        internal static global::System.Drawing.Bitmap DELETE
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DELETE"); }
        }

        internal static global::System.Drawing.Bitmap Mail_Open
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("Mail_Open"); }
        }

        internal static global::System.Drawing.Bitmap search_criteria
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("search_criteria"); }
        }
    }
}
