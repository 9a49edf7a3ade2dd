using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json;
using System.IO;
using Prj_Setup_Project.dtos;
using System.Runtime.CompilerServices;

namespace Prj_Setup_Project.Helpers
{
    public static class FolderManagement
    {
        /// <summary>
        /// copy Directory with al its content
        /// </summary>
        /// <param name="sourceDir"></param>
        /// <param name="destinationDir"></param>
        public static void CopyDirectory(string sourceDir, string destinationDir)
        {
            // Create destination directory if it doesn't exist
            if (!Directory.Exists(destinationDir))
            {
                Directory.CreateDirectory(destinationDir);
            }

            // Copy all files
            foreach (string file in Directory.GetFiles(sourceDir))
            {
                string fileName = Path.GetFileName(file);
                string destinationFile = Path.Combine(destinationDir, fileName);
                File.Copy(file, destinationFile, overwrite: true);
            }

            // Recursively copy all subdirectories
            foreach (string subDir in Directory.GetDirectories(sourceDir))
            {
                string dirName = Path.GetFileName(subDir);
                string destinationSubDir = Path.Combine(destinationDir, dirName);
                CopyDirectory(subDir, destinationSubDir); // Recursion
            }
        }

        /// <summary>
        ///reading the config of the project like the templates folder, designs folder, workspace, present path ect
        /// </summary>
        /// <param name="path">is the path for all the project structure</param>
        /// <returns></returns>
        public static List<TreeNodeModel> readConfig_project_structure(string path)
        {
            try
            {
                string json = "";
                using (StreamReader reader = new StreamReader(path))
                {
                    json = reader.ReadToEnd();
                }

                var field = JsonConvert.DeserializeObject<List<TreeNodeModel>>(json);

                return field;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// used to get all the structures file from json files form the folder selected
        /// </summary>
        /// <param name="folderPath">the path of the folder</param>
        /// <returns></returns>
        /// <exception cref="DirectoryNotFoundException"></exception>
        public static List<string> get_structure_files(string folderPath)
        {
            if (!Directory.Exists(folderPath))
                throw new DirectoryNotFoundException($"The directory '{folderPath}' does not exist.");

            return Directory.GetFiles(folderPath, "str_*.json", SearchOption.TopDirectoryOnly)
                            .Select(file => Path.GetFileNameWithoutExtension(file))
                            .Select(name => name.StartsWith("str_") ? name.Substring(4) : name) // Remove "str_" prefix
                            .ToList();
        }
    }
}
