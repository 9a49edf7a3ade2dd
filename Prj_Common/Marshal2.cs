using System;
using System.Runtime.InteropServices;

namespace Prj_Common
{
    /// <summary>Marshal.GetActiveObject for every runtime the tools run on.</summary>
    public static class Marshal2
    {
        /// <summary>
        /// The running object registered under progId: COM's running-object table where the runtime
        /// has one, else the object the host registered in the process (Mono has no such table).
        /// </summary>
        public static object GetActiveObject(string progId)
        {
            try
            {
                return Marshal.GetActiveObject(progId);
            }
            catch (Exception) when (AppDomain.CurrentDomain.GetData(progId) is object running)
            {
                return running;
            }
        }
    }
}
