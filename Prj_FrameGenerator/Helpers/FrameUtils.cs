using Inventor;
using System;
using System.Linq;
using System.Windows.Forms;
using Application = Inventor.Application;
using ApplicationAddIn = Inventor.ApplicationAddIn;

namespace Prj_FrameGenerator.Helpers
{
    public static class FrameUtils
    {
        /// <summary>
        /// Trims the ends of frame members in the active assembly document, ensuring accurate
        /// alignment and connections between structural components.
        /// </summary>
        /// <remarks>This method invokes an external automation routine to adjust the ends of frame
        /// members. Ensure that the active document is an assembly before calling this method. If the frame
        /// generator add-in is unavailable, or if the active document is not an assembly, the method will display an
        /// appropriate error message and terminate without performing any operations.</remarks>
        /// <param name="app">The Inventor application instance that provides access to the active document and relevant add-ins.</param>
        public static void TrimFrameEnds(Application app)
        {
            try
            {
                var doc = app.ActiveDocument;

                if (doc is not AssemblyDocument)
                {
                    MessageBox.Show("Active document is not an assembly.");
                    return;
                }

                // Access your AddIn (via its automation object)
                ApplicationAddIn addIn = app.ApplicationAddIns
                    .Cast<ApplicationAddIn>()
                    .FirstOrDefault(a => a.DisplayName.Contains("Frame Generator"));

                // should have the AddIn
                if (addIn == null)
                {
                    MessageBox.Show("FrameManager is not available.");
                    return;
                }

                dynamic automation = addIn.Automation;

                automation.TrimFrameMembers();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Trimming failed: " + ex.Message);
            }
        }

    }
}
