/*
 * Helpers the autosave builds on. They load the JSON settings and fill in blank save folders, turn
 * retention settings into milliseconds, find a document's saved copies by matching file names,
 * pick the oldest copy by last write time, delete files, and check that a folder lies inside the
 * active Inventor project's workspace. The copy-matching methods share one rule. With DocLocation
 * set they look for name.NNNN.ext in an OldVersions folder beside the document; otherwise they
 * look in the given location for the name_date-time.ext shape that FileManager writes.
 */
using Inventor;
using GarvaVel.Dtos;
using Newtonsoft.Json;
using System.IO;
using System;
using static System.Net.Mime.MediaTypeNames;
using System.Runtime.InteropServices;
using System.Linq;
using System.Collections.Generic;
using System.Windows.Forms;
using static GarvaVel.Dtos.Root;
using System.Threading.Tasks;
using System.Text.RegularExpressions;
using Prj_Common;
using Path = System.IO.Path;
using File = System.IO.File;

namespace GarvaVel.Helpers
{
    /// <summary>
    /// Values start at 1, so the zero that Enum.TryParse leaves on failure falls to ConvertTime's
    /// default case.
    /// </summary>
    public enum Every
    {
        /* Enumeration representing time intervals. */
        Minutes = 1,
        Hours = 2
    }

    public static class Helper
    {
        /// <summary>
        /// Returns milliseconds: 5 Minutes gives 300,000, 2 Hours gives 7,200,000, and any other
        /// value gives 0. The multiplication is done in int, so results are exact only up to 35,791
        /// minutes or 596 hours.
        /// </summary>
        public static double ConvertTime(int value, Every every)
        {
            switch (every)
            {
                case Every.Minutes:
                    return value * 60000;

                case Every.Hours:
                    return value * 60 * 60 * 1000;

                default:
                    return 0;
            }
        }
        /// <summary>
        /// Positive when dateTime2 is later than dateTime1, so passing (lastWrite, now) yields a
        /// file's age.
        /// </summary>
        public static double GetTimeDifferenceInMilliseconds(DateTime dateTime1, DateTime dateTime2)
        {
            return (dateTime2 - dateTime1).TotalMilliseconds;
        }

        /// <summary>
        /// Builds MyDocuments\Inventor\AutoSave and adds a LongTime subfolder when longTime is
        /// true; nothing is created here.
        /// </summary>
        public static string DefaultAutoSaveLocation(bool longTime)
        {
            string documents = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments);
            string baseFolder = Path.Combine(documents, "Inventor", "AutoSave");
            return longTime ? Path.Combine(baseFolder, "LongTime") : baseFolder;
        }

        /// <summary>
        /// Only blank Location entries are changed. The entry at index 0 gets the AutoSave folder
        /// and every later entry gets its LongTime subfolder. The folder is created at once, and
        /// any failure to create it is ignored, so Location is still set.
        /// </summary>
        private static void ApplyDefaultLocations(Root root)
        {
            // A null root or a null Configuration list leaves nothing to fill.
            if (root?.Configuration == null) return;
            for (int i = 0; i < root.Configuration.Count; i++)
            {
                if (string.IsNullOrWhiteSpace(root.Configuration[i].Location))
                {
                    string location = DefaultAutoSaveLocation(i > 0);
                    root.Configuration[i].Location = location;
                    try { Directory.CreateDirectory(location); } catch { }
                }
            }
        }

        public static Root readConfigAutosave()
        { /* Reads and deserializes the autosave configuration from a JSON file. */
            try
            {
                var json = "";
                var path = Global.PathJsonConfig;
                using (var reader = new StreamReader(Global.PathJsonConfig))
                {
                    json = reader.ReadToEnd();
                }

                Root Data = JsonConvert.DeserializeObject<Root>(json);
                ApplyDefaultLocations(Data);
                return Data;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        public static List<Document> getListDocuments()
        {
            List<Document> list = new List<Document>();

            foreach (Document doc in Global.app.Documents)
            {
                list.Add(doc);
            }

            return list;
        }

        /// <summary>
        /// Counts saved copies of doc. For C:\Proj\Bracket.ipt with DocLocation true, it looks in
        /// C:\Proj\OldVersions for ^Bracket\.\d{4}\.ipt$, which matches Bracket.0003.ipt. With
        /// DocLocation false, it looks in location for ^Bracket_\d{4}-\d{2}-\d{2}T\d{6}\.ipt$.
        /// Names are escaped so dots in them match literally, and a missing folder gives 0.
        /// </summary>
        public static int getNumberFiles(Document doc, bool DocLocation, string location)
        {
            string path;
            int result = 0;
            string nameFile = Path.GetFileNameWithoutExtension(doc.FullFileName);
            if (DocLocation)
            {
                path = Path.GetDirectoryName(doc.FullFileName) + "\\OldVersions";

            }
            else
            {
                path = location;
            }

            if (Directory.Exists(path))
            {
                var files = Directory.GetFiles(path);
                string versionPattern = "^" + Regex.Escape(nameFile) + (DocLocation ? "\\.\\d{4}" : "_\\d{4}-\\d{2}-\\d{2}T\\d{6}") + Regex.Escape(Path.GetExtension(doc.FullFileName)) + "$";

                result = files.Count(file => Regex.IsMatch(Path.GetFileName(file), versionPattern));
                return result;
            }
            else
            {
                result = 0;
            }

            return result;
        }

        /// <summary>
        /// Uses the same match as getNumberFiles but returns full paths. The result is null when
        /// the folder does not exist, and an empty array when it exists but nothing matches.
        /// </summary>
        public static string[] getlistFiles_of_document(Document doc, bool DocLocation, string location)
        {
            string path;
            string nameFile = Path.GetFileNameWithoutExtension(doc.FullFileName);
            string[] result = null;
            if (DocLocation)
            {
                path = Path.GetDirectoryName(doc.FullFileName) + "\\OldVersions";
            }
            else
            {
                path = location;
            }

            if (Directory.Exists(path))
            {
                var files = Directory.GetFiles(path);
                string versionPattern = "^" + Regex.Escape(nameFile) + (DocLocation ? "\\.\\d{4}" : "_\\d{4}-\\d{2}-\\d{2}T\\d{6}") + Regex.Escape(Path.GetExtension(doc.FullFileName)) + "$";
                result = files.Where(file => Regex.IsMatch(Path.GetFileName(file), versionPattern)).ToArray();
            }
            return result;
        }

        /// <summary>
        /// Does the same lookup on a thread-pool task so the folder scan does not block the caller;
        /// a missing folder still yields null.
        /// </summary>
        public static async Task<string[]> getlistFilesOfDocumentAsync(Document doc, bool DocLocation, string location)
        {
            try
            {                
                return await Task.Run(() =>
                {
                    string versionPattern;
                    string path;
                    string fileName = Regex.Escape(Path.GetFileNameWithoutExtension(doc.FullFileName));
                    string fileExtension = Regex.Escape(Path.GetExtension(doc.FullFileName));
                    string[] result = null;
                    if (DocLocation)
                    {
                        versionPattern = "^" + fileName + "\\.\\d{4}" + fileExtension + "$";
                        path = Path.GetDirectoryName(doc.FullFileName) + "\\OldVersions";
                    }
                    else
                    {
                        versionPattern = "^" + fileName + "_\\d{4}-\\d{2}-\\d{2}T\\d{6}" + fileExtension + "$";
                        path = location;
                    }

                    if (Directory.Exists(path))
                    {
                        var files = Directory.GetFiles(path);
                        result = files.Where(file => Regex.IsMatch(Path.GetFileName(file), versionPattern)).ToArray();
                    }
                    return result;
                });
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Expects at least one path, because files[0] seeds the search. A later file replaces the
        /// pick only when strictly older, so on equal times the earlier entry wins.
        /// File.GetLastWriteTime returns a fixed earliest time for a path that no longer exists
        /// instead of throwing, so such a path is chosen as oldest.
        /// </summary>
        public static async Task<string> getOldestFileAsync(string[] files)
        {
            try
            {
                return await Task.Run(() =>
                {
                    string oldestFile = files[0];
                    DateTime oldestDate = File.GetLastWriteTime(oldestFile);

                    foreach (string file in files)
                    {
                        DateTime date = File.GetLastWriteTime(file);
                        if (date < oldestDate)
                        {
                            oldestFile = file;
                            oldestDate = date;
                        }
                    }

                    return oldestFile;
                });
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Access and IO errors are rethrown as a plain Exception carrying the path or message, so
        /// callers cannot catch them by their original type. File.Delete raises no error when the
        /// file is already gone.
        /// </summary>
        public static async Task deleteFileAsync(string path)
        {
            try
            {
                await Task.Run(() =>
                {
                    File.Delete(path);
                });
            }
            catch (UnauthorizedAccessException ex)
            {
                // Handle access denied
                throw new Exception($"Access denied to file: {path}. Error: {ex.Message}");
            }
            catch (IOException ex)
            {
                // Handle IO exception
                throw new Exception($"IO error: {ex.Message}");
            }
            catch (Exception ex)
            {
                // Handle other exceptions
                throw ex;
            }
        }

        /// <summary>
        /// Synchronous twin of getOldestFileAsync, with the same seeding, tie and missing-file
        /// behaviour.
        /// </summary>
        public static string getOldestFile(string[] files)
        {
            string oldestFile = files[0];
            DateTime oldestDate = File.GetLastWriteTime(oldestFile);

            foreach (string file in files)
            {
                DateTime date = File.GetLastWriteTime(file);
                if (date < oldestDate)
                {
                    oldestFile = file;
                    oldestDate = date;
                }
            }

            return oldestFile;
        }

        /// <summary>
        /// Returns whether path lies under the active project's workspace, and throws
        /// DirectoryNotFoundException when either folder does not exist.
        /// </summary>
        public static bool validpathOnWorkspace(string path)
        {
            try
            {
                DesignProject oDesignProject = Global.app.DesignProjectManager.ActiveDesignProject;
                string workspace = oDesignProject.WorkspacePath;

                // An empty workspace setting falls back to the folder that holds the project file.
                // If both are empty, workspace stays empty and the DirectoryInfo below throws.
                if (string.IsNullOrEmpty(workspace))
                {
                    string projectFile = oDesignProject.FullFileName;
                    if (!string.IsNullOrEmpty(projectFile))
                    {
                        workspace = Path.GetDirectoryName(projectFile);
                    }
                }
                DirectoryInfo workspaceInfo = new DirectoryInfo(workspace);
                if (!workspaceInfo.Exists)
                {
                    throw new DirectoryNotFoundException($"The path of the workspace not found or is invalid: {workspaceInfo.FullName}");
                }
                DirectoryInfo locationInfo = new DirectoryInfo(path);

                if (!locationInfo.Exists)
                {
                    throw new DirectoryNotFoundException($"The path location not found or is invalid: {locationInfo.FullName}");
                }

                // Ensure workspacePath ends with a directory separator
                string normalizedWorkspacePath = workspaceInfo.FullName.EndsWith(Path.DirectorySeparatorChar.ToString())
                    ? workspaceInfo.FullName
                    : workspaceInfo.FullName + Path.DirectorySeparatorChar;


                // The trailing separator added above makes Uri.IsBaseOf treat the workspace as a
                // folder. With workspace C:\Proj, C:\Proj\Saves is accepted while a sibling such
                // as C:\ProjOld is not.
                var normalizedWorkspaceUri = new Uri(normalizedWorkspacePath);
                var locationUri = new Uri(locationInfo.FullName);

                // Check if locationUri is under workspaceUri
                return normalizedWorkspaceUri.IsBaseOf(locationUri);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
