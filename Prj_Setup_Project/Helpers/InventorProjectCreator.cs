/*
 * Creates and saves an Inventor design project through the application's DesignProjectManager. A
 * single-user project is added with a name and workspace. Its templates, presets, design data,
 * Content Center and workspace paths are then set before Save writes it.
 */
using System;

using Inventor;


namespace Prj_Setup_Project.Helpers
{
    class InventorProjectCreator
    {
        #region Variables

        private Inventor.Application _inventorApp = null;

        #endregion

        public InventorProjectCreator(Inventor.Application inventorApp)
        {
            _inventorApp = inventorApp;
        }

        // Method to create the project
        public void CreateProject(string projectName, string workspaceFolder, string templates_path, string designs_path, string presets_path, string contencenter_path)
        {
            try
            {
                // Set the project information
                DesignProject newProject = _inventorApp.DesignProjectManager.DesignProjects.Add(
                 MultiUserModeEnum.kSingleUserMode,
                 projectName,         // Project name
                 workspaceFolder      // Workspace path
             );

                newProject.TemplatesPath = templates_path;
                newProject.PresetsPath = presets_path;
                newProject.DesignDataPath = designs_path;
                newProject.ContentCenterPath = contencenter_path;
                newProject.WorkspacePath = workspaceFolder;

                // Save the project
                newProject.Save();

            }
            catch (Exception ex)
            {
                // Any failure is rethrown as a plain Exception carrying only the inner message, so
                // the original exception type and stack trace are not kept.
                throw new Exception("Error creating project: " + ex.Message);
            }
        }
    }
}
