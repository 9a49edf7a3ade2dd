/*
 * Opens the add-in's configuration form and starts or stops two timed save services from the
 * stored autosave configuration. oButton_OnExecute keeps one static form, building it again only
 * when there is none or it was disposed. It also assigns Global.app, which launch_autoSave reads.
 * launch_autoSave reads the configuration and checks the save locations. It then collects the open
 * documents whose type is checked and hands them to the singleton services in a FileManager.
 * Configuration[0] drives the regular timer and Configuration[1] the long-term one.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Inventor;
using GarvaVel.Dtos;
using GarvaVel.Helpers;
using Prj_Common;

namespace GarvaVel
{
    public static class AutoSave
    {
        /// <summary>
        /// Shared across button presses, so repeated clicks reuse one window instead of opening
        /// several.
        /// </summary>
        private static FrmConfig frm;

        [DllImport("user32.dll", SetLastError = true)]
        private static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);

        public static void oButton_OnExecute(Inventor.Application app)
        {
            try
            {
                if (frm == null || frm.IsDisposed)
                {
                    // The form gets the active document of the Inventor instance found through
                    // COM; the app parameter is only stored in Global.app.
                    var currentInvApp = Marshal2.GetActiveObject("Inventor.Application") as Inventor.Application;
                    var currentDoc = currentInvApp.ActiveDocument;
                    Root data = Helper.readConfigAutosave();
                    Global.app = app;
                    frm = new FrmConfig(data, currentDoc);
                    // Showing the form with Inventor's main window as owner keeps it above that
                    // window.
                    frm.Show(new InventorMainFrame(currentInvApp.MainFrameHWND));
                }
                else
                {
                    // The form is still open, so it is raised and focused instead of being
                    // rebuilt.
                    frm.BringToFront();
                    frm.Focus();
                }
            }
            catch (Exception e)
            {
                throw (e);
            }
        }

        private static void frm_FormClosed(object sender, FormClosedEventArgs e)
        {
            frm = null;
        }

        public static void launch_autoSave()
        {
            AutoSaveService _autosave;
            AutoSaveServiceLongTime _autosaveLongTime;

            var lstDocumentsTypeActives = new List<Document>();
            var lstActiveDocuments = new List<Document>();
            try
            {
                DocumentTypeEnum _type;

                Root docConfig = Helper.readConfigAutosave();
                if (docConfig.EnableAutosave)
                {
                    // The workspace check is skipped when DocLocation is set. Otherwise a Location
                    // outside the workspace returns before any timer is touched, so timers already
                    // running keep their earlier settings.
                    if (!docConfig.Configuration[0].DocLocation && !Helper.validpathOnWorkspace(docConfig.Configuration[0].Location))
                    {
                        MessageBox.Show("The path to save the files is not in the workspace folder, the automatic saving process will be interrupted", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return;
                    }

                    // The long-term slot is checked only when it is enabled, and it follows the
                    // same rule.
                    if(docConfig.EnableLongTime && !docConfig.Configuration[1].DocLocation && !Helper.validpathOnWorkspace(docConfig.Configuration[1].Location))
                    {
                        MessageBox.Show("The path to save the files is not in the workspace folder, the automatic saving process will be interrupted", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return;
                    }


                    GarvaVel.Dtos.Configuration _config = docConfig.Configuration[0];
                    // ActivateDocument limits saving to the document active now; otherwise every
                    // document from Helper.getListDocuments is considered.
                    if (docConfig.ActivateDocument)
                    {
                        if (Global.app.ActiveDocument != null)
                        {
                            lstActiveDocuments.Add(Global.app.ActiveDocument);
                        }
                    }
                    else
                    {
                        lstActiveDocuments = Helper.getListDocuments();
                    }

                    foreach (Document doc in lstActiveDocuments)
                    {
                        foreach (DocType d in docConfig.DocType)
                        {
                            // If the parse fails, _type takes the enum's default value. The break
                            // adds each document at most once, even when several entries match its
                            // type.
                            Enum.TryParse(d.Type, out _type);
                            if ((doc.DocumentType == _type) && (d.Checked))
                            {
                                lstDocumentsTypeActives.Add(doc);
                                break;
                            }
                        }
                    }
                    Enum.TryParse(_config.Every.Unit, out Helpers.Every _every);

                    // The unit text is parsed into Helpers.Every so ConvertTime can turn Value
                    // into the millisecond interval the timer needs.
                    double timeInMilliseconds = Helper.ConvertTime(_config.Every.Value, _every);

                    // The document list is gathered once, here, so only documents open at launch
                    // are saved until launch_autoSave runs again.
                    FileManager fileManager = new FileManager(lstDocumentsTypeActives, _config);
                    _autosave = AutoSaveService.GetInstance();
                    // Start replaces any timer from an earlier launch, so a new call reconfigures
                    // the running service.
                    _autosave.Start(timeInMilliseconds, fileManager);

                    // Si está activada la función de guardado a largo plazo, se crea el timer correspondiente
                    if (docConfig.EnableLongTime)
                    {
                        GarvaVel.Dtos.Configuration _configLongTime = docConfig.Configuration[1];
                        Enum.TryParse(_configLongTime.Every.Unit, out _every);
                        double longTimeMilliseconds = Helper.ConvertTime(_configLongTime.Every.Value, _every);

                        // This uses the same document list as the regular timer but the second
                        // configuration. The immediate save means the first long-term copy does
                        // not wait a full interval.
                        FileManager fileManagerLongTime = new FileManager(lstDocumentsTypeActives, _configLongTime);
                        //Primer guardado manual de archivo
                        fileManagerLongTime.SaveDocuments();

                        _autosaveLongTime = AutoSaveServiceLongTime.GetInstance();
                        _autosaveLongTime.Start(longTimeMilliseconds, fileManagerLongTime);
                    }
                    else if (AutoSaveServiceLongTime.GetInstance().Timer != null)
                    {
                        AutoSaveServiceLongTime.GetInstance().Stop();
                    }
                }
                else
                {
                    // Autosave is disabled, so each service that has ever created a timer is
                    // stopped.
                    _autosave = AutoSaveService.GetInstance();
                    if (_autosave.Timer != null)
                    {
                        _autosave.Stop();
                    }
                    _autosaveLongTime = AutoSaveServiceLongTime.GetInstance();
                    if (_autosaveLongTime.Timer != null)
                    {
                        _autosaveLongTime.Stop();
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
    }
}
