/*
 * Switches the thread's culture and loads the matching resource set, whose base name for "es" ends
 * in "language.es". GetString reads from that set, so ChangeLanguage must run first because _rm is
 * only assigned there.
 */
using System.Globalization;
using System.Resources;
using System.Reflection;
using Prj_Make_Thread.forms;

namespace Prj_Make_Thread.helpers
{
    public static class LangHelper
    {
        static ResourceManager _rm;

        static LangHelper()
        {
        }

        public static string GetString(string name)
        {
            return _rm.GetString(name);
        }

        public static void ChangeLanguage(string language)
        {
            var culture = new CultureInfo(language);
            CultureInfo.CurrentCulture = culture;
            CultureInfo.CurrentUICulture = culture;

            _rm = new ResourceManager("Prj_Make_Thread.App_LocalResources.language." + language, Assembly.GetExecutingAssembly());
        }
    }
}
